Imports System
Imports System.IO

''' <summary>
''' Sets up run related file changes for a normal mode run.
''' </summary>
Public Class APFactorImplementor
    Inherits FactorImplementor
    Const FILEMOD As String = "FILEMOD"

    ''' <summary> Clears all pending factor changes </summary>
    Public Overrides Sub ClearAllRefs()
    End Sub

    ''' <summary> Implements the given factor list at runtime for the new and old style </summary>
    Public Overrides Function DoFactors(ByVal fvals As FactorValuePairList) As Boolean
        ' Passing Nothing still recreates both files, so astruncntrl.def ends up empty and
        ' autostat.def holds factors only.
        Return DoFactors(fvals, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' DoFactors overload that also writes the run control and seed settings.
    ''' </summary>

    Public Overrides Function DoFactors(ByVal fvals As FactorValuePairList, ByVal rc As RunControl, ByVal randomseed As RandomSeed) As Boolean

        ' Create a new autostat.def file
        Dim OutFile As StreamWriter = Nothing
        Dim RunCntrlFile As StreamWriter = Nothing
        Try
            ' False overwrites, so each run replaces the previous run's definitions.
            OutFile = New StreamWriter(Path.Combine(ASModel.Model.PathInfo.ASDPath, "autostat.def"), False)
            RunCntrlFile = New StreamWriter(Path.Combine(ASModel.Model.PathInfo.ASDPath, "astruncntrl.def"), False)

            If Not (rc Is Nothing) Then
                writeRunControl(RunCntrlFile, rc)
            End If

            ' Seeds are written before factors, so the STARTSEED line comes before the FILEMOD
            ' lines. A seed that is not an APRandomSeed fails the cast and the call returns False.
            If Not (randomseed Is Nothing) Then
                writeSeeds(OutFile, CType(randomseed, APRandomSeed))
            End If

            ' If there's a fvpl, add the factors
            If Not (fvals Is Nothing) Then
                WriteFactors(OutFile, fvals)
            End If
            OutFile.Close()
            RunCntrlFile.Close()

        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        Finally
            ' Closing again after an error can fail the same way; that error was already raised.
            Try
                If Not (OutFile Is Nothing) Then
                    OutFile.Dispose()
                End If
            Catch ex As IOException
            End Try
            Try
                If Not (RunCntrlFile Is Nothing) Then
                    RunCntrlFile.Dispose()
                End If
            Catch ex As IOException
            End Try
        End Try

        Return True
    End Function

    Private Function writeRunControl(ByVal sw As StreamWriter, ByVal rc As RunControl) As Boolean
        If rc Is Nothing Then
            Return True
        End If

        Dim x As Integer
        For x = 0 To rc.SnapCount() - 1
            ' One line per snap. Example: snap length 100 writes CONTROL, a tab, then "snaplen 100
            ' counts 1 autorep reset".
            sw.WriteLine("CONTROL" & vbTab.ToString() & "snaplen " & rc.GetSnapLenOf(x).ToString() & " counts 1 autorep reset")
        Next
        Return True
    End Function

    Private Function writeSeeds(ByVal sw As StreamWriter, ByVal seeds As APRandomSeed) As Boolean
        sw.WriteLine("STARTSEED" & vbTab.ToString() & seeds.GetLCGSeed.ToString() & vbTab.ToString() & seeds.GetCRNSeed.ToString())

        Return True

    End Function

    Private Function WriteFactors(ByVal OutFile As StreamWriter, ByVal theFVPL As FactorValuePairList) As Boolean
        Dim theFVP As FactorValuePair
        Dim currfact As APFactor

        For Each theFVP In theFVPL.List
            currfact = CType(theFVP.Factor, APFactor)
            ' Factors in any file whose name ends in options.def, in any case, are not written.
            If currfact.DataFile.FileName.ToLower.EndsWith("options.def") Then

            Else
                ' Tab-separated: FILEMOD, file name, row, field name, value.
                OutFile.WriteLine(FILEMOD & vbTab & currfact.DataFile.FileName & vbTab & currfact.Row.ToString & vbTab & currfact.FieldName & vbTab & theFVP.Value.ToString)
            End If
        Next

        Return True
    End Function

    ''' <summary> Implements the original factor list stored at run initialization </summary>
    Public Overrides Function ResetFactors() As Boolean
        Return True
    End Function

    ''' <summary> Indicates whether or not implementation is valid </summary>
    Public Overrides Function Valid() As Boolean
        Return True
    End Function
End Class
