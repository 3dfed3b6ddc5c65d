' Writes factor values to a modification file before a run. DoFactors writes, in order, a header
' and version line, optional run-control lines, an optional seed line and one line per model
' factor. An IO failure is reported through the message system and DoFactors then returns False.
' The other overrides keep no state and always succeed.
Imports System.IO

Public Class AMFactorImplementor
  Inherits FactorImplementor

  Public Overrides Sub ClearAllRefs()
  End Sub

  Public Overloads Overrides Function DoFactors(ByVal fVals As FactorValuePairList) As Boolean
    ' Passing no run control and no seed means only the header and factor lines are written.
    Return DoFactors(fVals, Nothing, Nothing)
  End Function

  Public Overloads Overrides Function DoFactors(ByVal fvals As FactorValuePairList, ByVal rc As RunControl, ByVal randomseed As RandomSeed) As Boolean
    ' first write the modification file...

    Dim writer As StreamWriter = Nothing
    Try
      writer = New StreamWriter(ASModel.Model.PathInfo.ModelMffFileName)
      writer.WriteLine("*** Modification File")
      writer.WriteLine("Version " & ASModel.AutoModModel.ModifVersion)
      WriteRunControl(writer, rc)
      ' CType of Nothing gives Nothing, so a missing seed skips the seed line.
      WriteSeeds(writer, CType(randomseed, AMRandomSeed))
      WriteFactors(writer, fvals)
      writer.Close()

    Catch e As IOException
      ASConst.Messages.RaiseOnError("IO error writing modification file: " & e.Message, ASConst.MsgType.eERROR)
      Return False
    Finally
      ' Closing again after an IO error can fail the same way; that error was already raised.
      If writer IsNot Nothing Then
        Try
          writer.Close()
        Catch ex As IOException
        End Try
      End If
    End Try

    Return True

  End Function

  Public Overrides Function ResetFactors() As Boolean
    Return True
  End Function

  Public Overrides Function Valid() As Boolean
    Return True
  End Function

  Private Function WriteRunControl(ByVal sw As System.IO.StreamWriter, ByVal rc As RunControl) As Boolean
    If rc Is Nothing Then
      Return True
    End If
    sw.WriteLine("Run control init")
    ' Writes one line per snapshot, so a SnapCount of zero leaves only the init line.
    For indx As Integer = 0 To (rc.SnapCount - 1)
      sw.WriteLine("Run control " & rc.GetSnapLenOf(indx).ToString_enUS & " 1 17")
    Next
    Return True
  End Function

  Private Function WriteSeeds(ByVal outFile As System.IO.StreamWriter, ByVal seeds As AMRandomSeed) As Boolean
    ' The seed line is written only when the model uses the CMRG generator.
    If seeds IsNot Nothing AndAlso (ASModel.AutoModModel.RandomGeneratorType = RandNumGenType.CMRG_GEN) Then
      outFile.WriteLine("RNSet " & DirectCast(seeds, RandomSeed).Seed.ToString)
    End If
    Return True
  End Function

  Private Function WriteFactors(ByVal outfile As StreamWriter, ByVal vals As FactorValuePairList) As Boolean
    For indx As Integer = 0 To vals.Count - 1
      Dim aFact As FactorValuePair = vals.Item(indx)
      ' Pairs whose factor is not an AMFactor are skipped silently. Each kept pair becomes "system
      ' entity attribute value", with the value formatted as en-US so the decimal point does not
      ' follow local settings.
      Dim fa As AMFactor = TryCast(aFact.Factor, AMFactor)
      If fa IsNot Nothing Then
        Dim af As AMFactor = CType(aFact.Factor, AMFactor)
        outfile.WriteLine(af.System.Name & " " & af.Entity.Name & " " & af.Attribute.Value & " " & aFact.Value.ToString_enUS)
      End If
    Next
    Return True
  End Function
End Class
