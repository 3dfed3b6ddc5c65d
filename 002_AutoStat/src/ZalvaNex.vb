' Specializes SimApp for one model type. It decides which fields of a parsed configuration line
' define input or report files, resolves those file names to full paths, and manages the license
' lifecycle. AuthorizeAutoStat obtains a license and starts a timer whose Elapsed event drives
' RenewLicense. ReleaseLicense stops that timer and sets a flag so that a renewal already in
' progress leaves the state alone. The authorization flags are read and written under AuthMutex,
' shared by the timer thread and the calling thread. The report keywords filled in by the shared
' constructor are rejected by both the input-line check and AllowedReportType.
Option Explicit On

Imports System
Imports System.Threading
Imports System.Timers

Imports System.IO
Imports System.Net

Imports System.Windows.Forms

Public Class ZalvaNex
  Inherits SimApp

  Private Shared m_SnapSeparator As String = ASConst.APKeywords.SNAP_SEPARATOR
  ''' <summary>
  ''' StringDictionary keys are case-insensitive, so a type keyword is rejected whatever its casing.
  ''' Each key is also its own value because only membership is ever checked.
  ''' </summary>
  Private Shared m_DisallowedFileTypes As New Collections.Specialized.StringDictionary

  Shared Sub New()
    m_DisallowedFileTypes.Add(ASConst.APKeywords.LOTREP_FILES, ASConst.APKeywords.LOTREP_FILES)
    m_DisallowedFileTypes.Add(ASConst.APKeywords.REMLOTREP_FILES, ASConst.APKeywords.REMLOTREP_FILES)
    m_DisallowedFileTypes.Add(ASConst.APKeywords.CONTREP_FILES, ASConst.APKeywords.CONTREP_FILES)
    m_DisallowedFileTypes.Add(ASConst.APKeywords.FIELD_TRANSLATION_FILES, ASConst.APKeywords.FIELD_TRANSLATION_FILES)
    m_DisallowedFileTypes.Add(ASConst.APKeywords.WEEKLY_STATUS_REP_FILES, ASConst.APKeywords.WEEKLY_STATUS_REP_FILES)
  End Sub

  Public Sub New(ByVal thePath As String)
    MyBase.New(thePath, "ZalvaNex AP")
  End Sub

  ''' <summary>
  ''' Gives Major.Minor.Build; for example, version 4.1.7 yields "4.1.7".
  ''' </summary>
  ReadOnly Property VersionForAuthForm() As String
    Get
      Return (m_Version.Major.ToString & "." & _
                      m_Version.Minor.ToString & "." & _
                      m_Version.Build.ToString)
    End Get
  End Property

  Public Shared ReadOnly Property SnapSeparator() As String
    Get
      Return m_SnapSeparator
    End Get
  End Property

  ''' <summary>
  ''' Expects theFlds(0) to exist, since it is read before the length check. A line qualifies when
  ''' its first field ends in the FILES keyword but not REP_FILES, is not commented out and is not a
  ''' disallowed type. The second field must also be the FILE keyword in any case, and the third
  ''' must name a file outside the protected locations.
  ''' </summary>
  Public Shared Function InputFileDefinedOnLine _
    (ByVal theFlds() As String, _
    ByVal theCommentChar As String) As Boolean
    If Not theFlds(0).EndsWith(ASConst.APKeywords.REP_FILES) AndAlso
        theFlds(0).EndsWith(ASConst.APKeywords.FILES) AndAlso
        Not theFlds(0).StartsWith(theCommentChar) AndAlso
        theFlds.Length > 2 AndAlso
        String.Compare(theFlds(1), ASConst.APKeywords.FILE, True) = 0 AndAlso
        Not m_DisallowedFileTypes.ContainsKey(theFlds(0)) AndAlso
        theFlds(2) <> String.Empty AndAlso
        Not IsProtectedInputFile(theFlds(2)) Then
      Return True
    End If
    Return False
  End Function

  Private Shared Function IsProtectedInputFile _
    (ByVal theFileName As String) As Boolean
    ' For a name starting with ASI, that prefix and the one separator character after it are
    ' skipped. The rest is lowercased and compared with the protected directory prefixes and
    ' "lib".
    If theFileName.StartsWith(ASConst.APKeywords.ASI) Then
      Dim tempFileName As String = theFileName.Substring(ASConst.APKeywords.ASI.Length + 1).ToLower
      If tempFileName.StartsWith(ASConst.Directories.USEREXT) OrElse _
          tempFileName.StartsWith(ASConst.Directories.ASIEXT) OrElse _
          tempFileName.StartsWith("lib") Then
        Return True
      End If
    End If
    Return False
  End Function

  Public Shared Function AllowedReportType _
    (ByVal theReportType As String) As Boolean
    Return Not m_DisallowedFileTypes.ContainsKey(theReportType)
  End Function

  ''' <summary>
  ''' Accepts a non-commented REP_FILES line whose second field is FILE. It must either name an
  ''' output file (fourth field OUTFILE, fifth field non-empty) or, failing that, have a non-empty
  ''' third field naming the report definition.
  ''' </summary>
  Public Shared Function ReportFileDefinedOnLine _
    (ByVal theFlds() As String, _
    ByVal theCommentChar As String) As Boolean
    If theFlds(0).EndsWith(ASConst.APKeywords.REP_FILES) AndAlso _
        Not theFlds(0).StartsWith(theCommentChar) AndAlso _
        theFlds.Length > 4 AndAlso _
        String.Compare(theFlds(1), ASConst.APKeywords.FILE, True) = 0 AndAlso _
        String.Compare(theFlds(3), ASConst.APKeywords.OUTFILE, True) = 0 AndAlso _
        theFlds(4) <> String.Empty Then
      Return True
    ElseIf theFlds(0).EndsWith(ASConst.APKeywords.REP_FILES) AndAlso _
            Not theFlds(0).StartsWith(theCommentChar) AndAlso _
            theFlds.Length > 2 AndAlso _
            String.Compare(theFlds(1), ASConst.APKeywords.FILE, True) = 0 Then
      If theFlds.Length > 4 Then
        If String.Compare(theFlds(3), ASConst.APKeywords.OUTFILE, True) = 0 AndAlso _
          theFlds(4) <> String.Empty Then
          Return True
        End If
      End If
      Return (theFlds(2) <> String.Empty)
    End If
    Return False
  End Function

  ''' <summary>
  ''' Prefers an explicit output name and otherwise derives one from the definition file. For
  ''' example, a third field of "reports\daily.cfg" gives "daily.rep", since both the directory and
  ''' the extension are dropped.
  ''' </summary>
  Public Shared Function GetReportFileName _
    (ByVal theFlds() As String) As String
    If theFlds.Length > 4 AndAlso _
            theFlds(4) <> String.Empty AndAlso _
            String.Compare(theFlds(3), ASConst.APKeywords.OUTFILE, True) = 0 Then
      Return theFlds(4)
    ElseIf theFlds.Length > 2 AndAlso _
            theFlds(2) <> String.Empty Then
      Return IO.Path.GetFileNameWithoutExtension(theFlds(2)) & ".rep"
    End If
    Return String.Empty
  End Function

  Public Shared Function GetReportFileDefinitionName _
    (ByVal theFlds() As String) As String
    If theFlds.Length > 2 Then
      Return theFlds(2)
    End If
    Return String.Empty
  End Function

  Public Shared Function GetAPInputFullFileName _
    (ByVal theFileName As String) As String
    Dim theFullFileName As String = theFileName
    ' An ASI-prefixed name is resolved through the environment value. Every other name is taken
    ' relative to the model's ASD path, and Path.Combine returns it unchanged if it is already
    ' rooted.
    If theFileName.StartsWith(ASConst.APKeywords.ASI) Then
      theFullFileName = theFileName.Replace( _
          ASConst.APKeywords.ASI, _
          ASEnvironment.ASIEnvVar)
    Else
      theFullFileName = IO.Path.Combine _
          (ASModel.Model.PathInfo.ASDPath, theFileName)
    End If
    Return theFullFileName
  End Function

  ''' <summary>
  ''' Searches the model base path first, then each finished run's report path in collection order.
  ''' It returns the first file that exists, or String.Empty when none is found.
  ''' </summary>
  Public Shared Function GetAPReportFullFileName _
      (ByVal theFileName As String) As String
    Dim theFullFileName As String = IO.Path.Combine _
          (ASModel.Model.PathInfo.BasePath, theFileName)
    If IO.File.Exists(theFullFileName) Then
      Return theFullFileName
    End If
    For Each r As Run In RunContainer.DoneRuns
      theFullFileName = IO.Path.Combine(r.ReportPath, theFileName)
      If IO.File.Exists(theFullFileName) Then
        Return theFullFileName
      End If
    Next
    Return String.Empty
  End Function

  Public Overrides ReadOnly Property MinRequiredVersion() As System.Version
    Get
      Return m_MinAPVersion
    End Get
  End Property

  ''' <summary>
  ''' Joins the major and minor numbers with no separator; for example, version 3.2 gives "32".
  ''' </summary>
  Public Overrides ReadOnly Property AuthVersion() As String
    Get
      Return String.Format("{0}{1}", m_Version.Major.ToString, m_Version.Minor.ToString)
    End Get
  End Property

  ''' <summary>
  ''' Returns at once if already licensed. Each failed attempt shows a message and releases the
  ''' keys; unless a script is running, it then prompts the user and retries while the dialog
  ''' returns OK. An unrecognised result code is thrown as NotSupportedException, which ends the
  ''' loop and is reported by the first Catch.
  ''' </summary>
  Public Overrides Function AuthorizeAutoStat(ByVal theMPI As ModelPathInfo) As Boolean
    If m_Authorized Then Return True
    Dim theAuthResult As Integer
    Try
      Do
        Authorization.HyperspaceSetVersion(ZalvaNex.AuthVersion)
        theAuthResult = Authorization.HyperspaceAuthorize()
        Select Case theAuthResult
          Case Authorization.AuthErrors.HYP_OK
            SyncLock AuthMutex
              m_Authorized = True
              m_LicenseReleased = False
            End SyncLock
            ' Renewal fires every 299985 ms, just under five minutes. RenewLicense shortens this
            ' to 60 s while renewal keeps failing.
            m_RenewAuthTimer = New Timers.Timer(299985)
            AddHandler m_RenewAuthTimer.Elapsed, AddressOf RenewLicense
            m_RenewAuthTimer.Start()
            Exit Do
          Case Authorization.AuthErrors.HYP_BAD_KEY_MESSAGE, Authorization.AuthErrors.HYP_BAD_PROTOCOL
            ASEnvironment.Msg("No AutoStat license is available at this time.", MsgBoxStyle.Exclamation, "Error")
          Case Authorization.AuthErrors.HYP_KEY_CORRUPTED
            ASEnvironment.Msg("The AutoStat password file is corrupted.", MsgBoxStyle.Exclamation, "Error")
          Case Authorization.AuthErrors.HYP_CANNOT_CONNECT, Authorization.AuthErrors.HYP_NO_SERVICE
            ASEnvironment.Msg("AutoStat couldn't connect to license server.", MsgBoxStyle.Exclamation, "Error")
          Case Authorization.AuthErrors.HYP_NOT_AUTHORIZED_BY_SERVER
            ASEnvironment.Msg("AutoStat has not been authorized.", MsgBoxStyle.Exclamation, "Error")
          Case Authorization.AuthErrors.HYP_NO_KEY
            ASEnvironment.Msg("Authorization has failed. No key was found.", MsgBoxStyle.Exclamation, "Error")
          Case Authorization.AuthErrors.HYP_NOT_SUPPORTED_BY_SERVER
            ASEnvironment.Msg("The license server is not authorized for AutoStat.", MsgBoxStyle.Exclamation, "Error")
          Case Authorization.AuthErrors.HYP_GENERIC_ERROR, Authorization.AuthErrors.HYP_INTERNAL_ERROR
            ASEnvironment.Msg("Could not license AutoStat.", MsgBoxStyle.Exclamation, "Error")
          Case Else
            Throw New NotSupportedException("Unknown error occurred when attempting to Authorize AutoStat " & _
                "(Error Code: " & theAuthResult.ToString & ").")
        End Select
        ' Reached only after a failure, because the success case leaves the loop before this call.
        Authorization.HyperspaceDoneWithKeys()
        If ScriptManager.ScriptingActive Then Exit Do
      Loop While PromptUserForAuthorization _
          (ASModel.ModelType.ZalvaNexAP, SecureKeyList) = DialogResult.OK
    Catch ex As NotSupportedException
      ASEnvironment.Msg(ex.Message, MsgBoxStyle.Critical, "Error")
    Catch ex As Exception
      ASEnvironment.Msg("Error attempting to Authorize." & vbNewLine & vbNewLine & _
          ex.Message, MsgBoxStyle.Critical, "Error")
    End Try
    Return m_Authorized
  End Function

  ''' <summary>
  ''' Timers.Timer raises Elapsed on a pool thread and can do so again before this handler finishes,
  ''' so the static flag makes an overlapping tick return at once.
  ''' </summary>
  Public Overrides Sub RenewLicense(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
    Static local_in_renew_timer_event As Boolean = False
    If local_in_renew_timer_event Then Exit Sub
    local_in_renew_timer_event = True
    ' Called outside the lock. A result of 0 is treated as success and anything else as failure.
    Dim theAuthResult As Integer = Authorization.HyperspaceRenew
    SyncLock AuthMutex
      ' If ReleaseLicense has released the license meanwhile, this tick ignores the renewal
      ' result.
      If Not m_LicenseReleased Then
        If theAuthResult <> 0 Then
          ' m_CPInTrouble makes the failure handling run once per outage. The first failing tick
          ' revokes authorization, shortens the retry interval and reports an error; later failing
          ' ticks change nothing.
          If Not m_CPInTrouble Then
            m_Authorized = False
            m_CPInTrouble = True
            m_RenewAuthTimer.Interval = 60000 '60 seconds
            ASConst.Messages.RaiseOnError("AutoStat has failed to renew its license.  No runs can be made until the license is restored.", _
                    ASConst.MsgType.eERROR)
          End If
        Else
          ' Recovery acts only after an outage, and an ordinary successful renewal leaves the
          ' state untouched. Example: fail, fail, succeed gives one error message and then one
          ' info message. The interval goes back to 299985 ms and any runs waiting for
          ' authorization are resumed.
          If m_CPInTrouble Then
            m_Authorized = True
            m_CPInTrouble = False
            m_RenewAuthTimer.Interval = 299985

            ASConst.Messages.RaiseOnError("AutoStat has renewed its license.  Runs can now be made.", _
                    ASConst.MsgType.eINFO)
            If ASRunExecutionManager.WaitingForAuthorization Then
              ASRunExecutionManager.AuthorizationRenewedResumeRuns()
            End If
          End If
        End If
      End If
    End SyncLock
    local_in_renew_timer_event = False
  End Sub

  Public Overrides Sub ReleaseLicense()
    Dim isOK As Boolean = False
    ' Only a running timer means a license is held. A second call, or one made before
    ' authorization succeeded, does nothing.
    If Not IsNothing(m_RenewAuthTimer) AndAlso m_RenewAuthTimer.Enabled Then
      m_RenewAuthTimer.Stop()
      isOK = True
    End If
    If isOK Then
      SyncLock AuthMutex
        m_Authorized = False
        m_CPInTrouble = False
        m_LicenseReleased = True
      End SyncLock
      Try
        Authorization.HyperspaceDoneWithKeys()
      Catch ex As Exception
        ASEnvironment.Msg("Error attempting to release license." & vbNewLine & vbNewLine & _
            ex.Message, MsgBoxStyle.Critical, "Error")
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Returns String.Empty when Version is empty or when the native call fails. Otherwise the native
  ''' result is read as an ANSI string.
  ''' </summary>
  Public Overrides Function GetOneTimePassword(ByVal StartSeconds As Integer, ByVal EndSeconds As Integer, ByVal Version As String, ByVal ASIDir As String) As String
    Try
      If Version <> String.Empty Then
        Return Runtime.InteropServices.Marshal.PtrToStringAnsi(Authorization.GenOneTimePassword _
            ("90", Version, ASIDir, StartSeconds, EndSeconds))
      End If
    Catch ex As Exception
    End Try
    Return String.Empty
  End Function
End Class
