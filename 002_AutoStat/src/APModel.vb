Option Explicit On

Imports System.IO

''' <summary>
''' A ZalvaNex AP model (a .asd folder holding options.def) opened in AutoStat: its report files,
''' executors, factor implementor and random seeds.
''' </summary>
Public Class APModel
  Inherits ASModel

  ''' <summary>
  ''' Created in InitAutoStatLegacyCoreObjects and returned by Executor. It is Nothing before that
  ''' and after ClearAllRefs.
  ''' </summary>
  Private _NormalExecutor As APNormalRunExecutor = Nothing
  ''' <summary>
  ''' One implementor serves random seeds, run control and factors alike, as the three getters below
  ''' show.
  ''' </summary>
  Private _Impl As FactorImplementor = Nothing

  Public Sub New(ByVal theModelPathInfo As ModelPathInfo, Optional ByVal theRunControl As RunControl = Nothing)
    MyBase.New(theModelPathInfo, theRunControl)
  End Sub

  Public ReadOnly Property NormalExecutor() As APNormalRunExecutor
    Get
      Return _NormalExecutor
    End Get
  End Property

  Public Overrides Function DoRead() As Boolean
    ' Only the file's existence is checked; its content isn't parsed here.
    If Not File.Exists(PathInfo.FullPath) Then
      ASEnvironment.Msg(ASConst.Messages.FileDoesntExist(PathInfo.FullPath), MsgBoxStyle.Critical, "Can't Read Model")
      Return False
    End If
    Return True
  End Function

  Protected Overrides Function InitAutoStatLegacyCoreObjects() As Boolean
    ' The base objects are set up first. Their result is not checked, and this always returns
    ' True.
    MyBase.InitAutoStatLegacyCoreObjects()
    _NormalExecutor = New APNormalRunExecutor()
    _Impl = New APFactorImplementor()
    Return True
  End Function

  ''' <summary>Records the last-write time of options.def, in seconds since 1970.</summary>
  Public Overrides Function GenerateCurrentLastChangedInfo() As Boolean
    ' Slot 1 is emptied on each call, so a missing options.def leaves it empty instead of keeping
    ' an old time. The key is the lower-case file name and the value is whole seconds from
    ' ASEnvironment.Jan1970, rounded by CLng: 90.7 seconds gives 91.
    m_LastChanged(1).Clear()
    If File.Exists(PathInfo.FullPath) Then
      m_LastChanged(1).Add(Path.GetFileName(PathInfo.FullPath).ToLower, _
          CLng((File.GetLastWriteTime(PathInfo.FullPath) - ASEnvironment.Jan1970).TotalSeconds))
    End If
    Return True
  End Function

  Public Overrides Sub Closed()
    ' Closing the model only switches off the shared change tracker.
    ASModel.ChangeTracker.Deactivate()
  End Sub

  Public Overrides Sub ClearAllRefs()
    ' Base references are cleared first. The implementor then drops its own references before this
    ' model lets go of it.
    ClearAllBaseRefs()
    If Not IsNothing(_Impl) Then
      _Impl.ClearAllRefs()
      _Impl = Nothing
    End If
    _NormalExecutor = Nothing
  End Sub

  Public Overrides ReadOnly Property StdOutputFiles() As List(Of String)
    Get
      Dim l As New List(Of String)
      ' The four standard files are listed in a fixed order: message, output, warning, print.
      l.Add(PathInfo.MessageFileName)
      l.Add(PathInfo.OutputFileName)
      l.Add(PathInfo.WarningFileName)
      l.Add(PathInfo.PrintFileName)
      Return l
    End Get
  End Property

  ''' <summary>The report files that options.def names, output names where given.</summary>
  Default Public Overrides ReadOnly Property ReportFileNames(ByVal theRun As Run) As String()
    Get
      Dim l As New List(Of String)
      If File.Exists(PathInfo.FullPath) Then
        For Each theLine As String In File.ReadAllLines(PathInfo.FullPath)
          ' Fields are split on spaces and tabs with empty ones dropped, so "a", a tab, a space
          ' and "b" give two fields. A line counts only when ZalvaNex accepts it as a report
          ' definition with "#" and accepts its first field as a report type. Empty and repeated
          ' names are dropped, first order is kept, and the list is the same for every run.
          Dim flds As String() = theLine.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
          If flds.Length > 0 AndAlso ZalvaNex.ReportFileDefinedOnLine(flds, "#") AndAlso _
             ZalvaNex.AllowedReportType(flds(0)) Then
            Dim f As String = ZalvaNex.GetReportFileName(flds)
            If f <> String.Empty AndAlso Not l.Contains(f) Then l.Add(f)
          End If
        Next
      End If
      Return l.ToArray
    End Get
  End Property

  Public Overrides Function Executor() As RunExecutor
    Return _NormalExecutor
  End Function

  Public Overrides Function GetRandomSeedImplementor() As FactorImplementor
    Return _Impl
  End Function

  Public Overrides Function GetRunControlImplementor() As FactorImplementor
    Return _Impl
  End Function

  Public Overrides Function GetFactorImplementor() As FactorImplementor
    Return _Impl
  End Function

  Public Overrides Function CreateRandomSeed(ByVal seedNumber As Integer) As RandomSeed
    Dim inc As Integer = ASConst.Defaults.SeedIncrement
    ' The model's own seed increment is used when its Properties exist; otherwise the default of 1
    ' is used.
    If Not IsNothing(Properties) Then inc = Properties.SeedIncrement
    Return New APRandomSeed(seedNumber, inc)
  End Function

  ''' <summary>Snaps of an AP run are combined into one report.</summary>
  Public Overrides Function CanCombineSnaps() As Boolean
    ' Always True for this model kind.
    Return True
  End Function
End Class
