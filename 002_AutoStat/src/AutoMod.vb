Option Explicit On

Imports System.IO

''' <summary>
''' The AutoMod engine (amrun.exe or amrun64.exe in $ASI\bin): its version, architecture, the
''' model definition files it writes for AutoStat, and AutoStat's authorization for it.
''' </summary>
Public Class AutoMod
  Inherits SimApp

  ''' <summary>
  ''' Hands the engine path and the name "AutoMod" to SimApp; ExePath and the m_Version,
  ''' m_MinAMVersion and authorization fields used below come from SimApp.
  ''' </summary>
  Public Sub New(ByVal thePath As String)
    MyBase.New(thePath, "AutoMod")
  End Sub

  ''' <summary>The 64 bit engine is amrun64.exe.</summary>
  Public ReadOnly Property IsX64() As Boolean
    Get
      ' Only the file name without its extension is tested, so "amrun64" gives True and "amrun"
      ' gives False, whatever the folder is called.
      Return Path.GetFileNameWithoutExtension(ExePath).EndsWith("64")
    End Get
  End Property

  ''' <summary>A model built for 64 bit has its dll in the model's .dir folder.</summary>
  Public Shared Function IsModelX64(ByVal thePathInfo As ModelPathInfo) As Boolean
    ' Either the release or the debug 64 bit dll is enough; a model with neither counts as 32 bit.
    Return File.Exists(thePathInfo.ModelDllx64FileName) OrElse File.Exists(thePathInfo.ModelDllx64DebugFileName)
  End Function

  ''' <summary>The student authorization file in $ASI\lib.</summary>
  Public Shared ReadOnly Property ASIAuthFileName() As String
    Get
      ' Path.Combine is nested because it is called with two parts at a time, giving
      ' ASIEnvVar\lib\asiauth.dat.
      Return Path.Combine(Path.Combine(ASEnvironment.ASIEnvVar, "lib"), "asiauth.dat")
    End Get
  End Property

  Public Shared ReadOnly Property IsStudentAuthorizationDefined() As Boolean
    Get
      ' Only the file's existence is tested, not its contents.
      Return File.Exists(ASIAuthFileName)
    End Get
  End Property

  ''' <summary>
  ''' Has the model executable write its definition (.automodxml) and responses
  ''' (.automodresponse) into the .astat folder, unless both are newer than the executable.
  ''' </summary>
  Public Function GenerateModelXML(ByVal thePathInfo As ModelPathInfo) As Boolean
    ' Every file and process call sits inside this Try, so any exception is shown to the user and
    ' the function returns False.
    Try
      Dim exeTime As DateTime = File.GetLastWriteTime(thePathInfo.ModelExeFileName)
      ' Both files must exist and be at least as new as the executable to skip the run. If the
      ' executable is rebuilt later than either file, both files are written again.
      If File.Exists(thePathInfo.AMModelDefsXMLFileName) AndAlso File.Exists(thePathInfo.AMModelRespXMLFileName) AndAlso _
         File.GetLastWriteTime(thePathInfo.AMModelDefsXMLFileName) >= exeTime AndAlso _
         File.GetLastWriteTime(thePathInfo.AMModelRespXMLFileName) >= exeTime Then
        Return True
      End If
      ' Makes sure the .astat folder exists so the model can write into it; an existing folder is
      ' left as it is.
      Directory.CreateDirectory(thePathInfo.AStatPath)
      ' Both paths are quoted so that paths containing spaces arrive as single arguments.
      Dim psi As New ProcessStartInfo(thePathInfo.ModelExeFileName, String.Format("-autostatxml ""{0}"" ""{1}""", _
          thePathInfo.AMModelDefsXMLFileName, thePathInfo.AMModelRespXMLFileName))
      ' Starts the executable directly rather than through the shell, with the model's folder as
      ' its working directory.
      psi.UseShellExecute = False
      psi.WorkingDirectory = thePathInfo.DirPath
      Using p As Process = Process.Start(psi)
        ' Blocks with no timeout until the model exits. The exit code is not read; success is
        ' judged only by the files below.
        p.WaitForExit()
      End Using
      If File.Exists(thePathInfo.AMModelDefsXMLFileName) AndAlso File.Exists(thePathInfo.AMModelRespXMLFileName) Then Return True
      ' The message names the definition file even when only the response file is missing.
      ASEnvironment.Msg(ASConst.Messages.FileReadFailed(thePathInfo.AMModelDefsXMLFileName, "the model did not write its definition."), MsgBoxStyle.Critical, "Can't Read Model")
    Catch ex As Exception
      ASEnvironment.Msg(ASConst.Messages.FileReadFailed(thePathInfo.AMModelDefsXMLFileName, ex.Message), MsgBoxStyle.Critical, "Can't Read Model")
    End Try
    Return False
  End Function

  Public Overrides ReadOnly Property MinRequiredVersion() As System.Version
    Get
      Return m_MinAMVersion
    End Get
  End Property

  Public Overrides ReadOnly Property AuthVersion() As String
    Get
      ' Major and minor are joined with no separator, so version 12.6 gives "126".
      Return String.Format("{0}{1}", m_Version.Major.ToString, m_Version.Minor.ToString)
    End Get
  End Property

  ''' <summary>Asks the licence service, prompting the user again after each refusal.</summary>
  Public Overrides Function AuthorizeAutoStat(ByVal theMPI As ModelPathInfo) As Boolean
    ' Once authorized, later calls return at once without asking the licence service again.
    If m_Authorized Then Return True
    Try
      ' On each pass the version is set and authorization is requested. On failure the keys are
      ' released, and the user is prompted; another pass follows only if the prompt returns OK.
      Do
        Authorization.HyperspaceSetVersion(AuthVersion)
        If Authorization.HyperspaceAuthorize() = Authorization.AuthErrors.HYP_OK Then
          ' The flags are shared with RenewLicense, a timer handler, and with ReleaseLicense, so
          ' they change only under AuthMutex.
          SyncLock AuthMutex
            m_Authorized = True
            m_LicenseReleased = False
          End SyncLock
          Exit Do
        End If
        ASEnvironment.Msg("Authorization has failed. No key was found.", MsgBoxStyle.Exclamation, "Error")
        Authorization.HyperspaceDoneWithKeys()
        ' In script mode no dialog is shown, so a single failed attempt ends the loop.
        If ScriptManager.ScriptingActive Then Exit Do
      Loop While PromptUserForAuthorization(ASModel.ModelType.AutoMod, SecureKeyList) = DialogResult.OK
    Catch ex As Exception
      ' An exception ends the loop, and the result is whatever m_Authorized holds at that point.
      ASEnvironment.Msg("Error attempting to Authorize." & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Error")
    End Try
    Return m_Authorized
  End Function

  Public Overrides Sub RenewLicense(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
    ' Any nonzero renew result drops authorization, so the next AuthorizeAutoStat call asks the
    ' licence service again.
    If Authorization.HyperspaceRenew() <> 0 Then
      SyncLock AuthMutex
        m_Authorized = False
      End SyncLock
    End If
  End Sub

  Public Overrides Sub ReleaseLicense()
    SyncLock AuthMutex
      ' Return inside SyncLock still releases the lock. Repeated calls reach
      ' HyperspaceDoneWithKeys only once, until a successful authorization clears
      ' m_LicenseReleased.
      If m_LicenseReleased Then Return
      m_Authorized = False
      m_LicenseReleased = True
    End SyncLock
    Authorization.HyperspaceDoneWithKeys()
  End Sub

  Public Overrides Function GetOneTimePassword(ByVal StartSeconds As Integer, ByVal EndSeconds As Integer, ByVal Version As String, ByVal ASIDir As String) As String
    ' An empty version returns an empty password without calling the licence service.
    If Version = String.Empty Then Return String.Empty
    ' The unmanaged ANSI string is copied into a .NET string; a null pointer yields Nothing, which
    ' the next line turns into String.Empty.
    Dim s As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(Authorization.GenOneTimePassword("AS", Version, ASIDir, StartSeconds, EndSeconds))
    If IsNothing(s) Then Return String.Empty
    Return s
  End Function
End Class
