' Locates, validates and holds the external simulation engines this tool drives, and gives derived
' engine classes a shared base for version checks and licensing. InitializeSimulationApplications
' reads the install root from the ASI environment variable and builds at most one engine of each
' kind from executables in its bin folder. It keeps each engine in a shared field only if that
' engine's constructor reported no error. SimulationApplication then picks one of those shared
' engines by the current model type. Each instance records its version and any setup error in its
' constructor, using the subclass's MinRequiredVersion. Authorization goes through an external
' license manager or a dialog, and through native entry points in a helper library.
Imports System.IO
Imports System.Runtime.InteropServices

Public MustInherit Class SimApp

#Region "Declarations"
    ''' <summary>
    ''' Shared by all instances and set only by InitializeSimulationApplications. It stays Nothing
    ''' when the executable is missing or its setup failed, and AutoModOK tests exactly that.
    ''' </summary>
    Private Shared m_AutoMod As AutoMod = Nothing
    Private Shared m_ZalvaNex As ZalvaNex = Nothing
    Private m_ExePath As String = String.Empty
    Private m_BinDir As String = String.Empty
    Private m_LibDir As String = String.Empty
    ''' <summary>
    ''' Authorized reads this under a lock on AuthMutex, so writes from other threads, such as a
    ''' renew-timer handler, need the same lock to be seen consistently.
    ''' </summary>
    Protected m_Authorized As Boolean = False
    Protected m_CPInTrouble As Boolean = False
    Protected m_LicenseReleased As Boolean = True
    Protected AuthMutex As New Object
    ''' <summary>
    ''' Shared, so one renewal timer serves all instances; RenewLicense has the matching Elapsed
    ''' handler signature.
    ''' </summary>
    Protected Shared m_RenewAuthTimer As System.Timers.Timer = Nothing
    ''' <summary>
    ''' An empty value means no error. InError derives from it, so any non-empty text makes
    ''' InitializeSimulationApplications discard the instance.
    ''' </summary>
    Protected m_ErrorMessage As String = String.Empty
    Protected m_Version As Version = Nothing

    Protected Shared m_MinAMVersion As New Version(12, 5, 0, 1)
    Protected Shared m_MinAPVersion As New Version(10, 0, 3, 0)

#End Region

#Region "Constructors"


    ''' <summary>
    ''' Derives the folders from the executable path. For C:\x\bin\amrun.exe, BinDirectory is
    ''' C:\x\bin and LibDirectory is C:\x\lib, the sibling of bin.
    ''' </summary>
    Public Sub New(ByVal thePath As String, ByVal theAppName As String)
        m_ExePath = thePath
        m_BinDir = Path.GetDirectoryName(thePath)
        m_LibDir = Path.Combine(Path.GetDirectoryName(m_BinDir), "lib")

        Try
            Dim ver As String = SimGuiVersion.GetApplicationVersion(thePath)
            m_Version = CreateVersionFromString(ver)
            ' MinRequiredVersion is overridable and is called here from the base constructor, so a
            ' derived override runs before the derived constructor body has set any of its fields.
            If Not IsVersionSupported(ver) Then m_ErrorMessage = ASConst.Messages.UnsupportedVersion(theAppName, MinRequiredVersion, ver)
        Catch ex As Exception
            m_Version = New Version(0, 0, 0, 0)
            m_ErrorMessage = ex.Message
        End Try

    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property ExePath() As String
        Get
            Return m_ExePath
        End Get
    End Property

    Public ReadOnly Property BinDirectory() As String
        Get
            Return m_BinDir
        End Get
    End Property

    Public ReadOnly Property LibDirectory() As String
        Get
            Return m_LibDir
        End Get
    End Property

    Public ReadOnly Property InError() As Boolean
        Get
            Return Not (m_ErrorMessage = String.Empty)
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_ErrorMessage
        End Get
    End Property

    Public ReadOnly Property Version() As Version
        Get
            Return m_Version
        End Get
    End Property

    Public ReadOnly Property VersionAsString() As String
        Get
            ' Build and Revision are -1 on a Version made from fewer than four parts and would
            ' print as -1; the versions this class creates always have four parts.
            Return String.Format("{0}.{1}.{2}.{3}", m_Version.Major.ToString, m_Version.Minor.ToString(), m_Version.Build.ToString, m_Version.Revision.ToString())
        End Get
    End Property

    Public ReadOnly Property Authorized() As Boolean
        Get
            SyncLock AuthMutex
                Return m_Authorized
            End SyncLock
        End Get
    End Property
#End Region

#Region "Shared Methods"


    ''' <summary>
    ''' This returns False only when $ASI is unset or missing, or when neither engine ends up
    ''' usable. An engine that fails setup is reported and then reset to Nothing, so AutoModOK and
    ''' ZalvaNexOK reflect usable engines only.
    ''' </summary>
    Public Shared Function InitializeSimulationApplications() As Boolean

        Dim exe As String

        '-----------------------------------------------
        ' Check $ASI environment variable
        '-----------------------------------------------
        Dim asi As String = ASEnvironment.ASIEnvVar

        ' An empty or absent ASI value stops initialization before any engine is looked for.
        If asi = String.Empty Then
            ASEnvironment.Msg("Unable to continue, the required 'ASI' environment variable is not set.", MsgBoxStyle.Critical, "AutoStat - $ASI Invalid")
            Return False
        End If

        If Not Directory.Exists(asi) Then
            ASEnvironment.Msg(ASConst.Messages.ASI_NOT_EXIST(asi), MsgBoxStyle.Critical, "AutoStat - $ASI Invalid")
            Return False
        End If

        '-----------------------------------------------
        ' Run Applications
        '-----------------------------------------------

        Dim theBin As String = Path.Combine(asi, "bin")
        ' amrun.exe takes priority. amrun64.exe is tried only when the first name is absent, not
        ' when it exists but fails setup.
        exe = Path.Combine(theBin, "amrun.exe")
        If File.Exists(exe) Then
            m_AutoMod = New AutoMod(exe)
            If m_AutoMod.InError Then
                ASEnvironment.Msg(ASConst.Messages.ApplicationSetupError("AutoMod", m_AutoMod.ErrorMessage), _
                                    MsgBoxStyle.Critical, ASConst.Prompts.InitializationError("AutoMod"))
                ' Dropping the failed instance keeps AutoModOK False, so the final check and
                ' SimulationApplication never see an engine that reported an error.
                m_AutoMod = Nothing
            End If
        Else
            exe = Path.Combine(theBin, "amrun64.exe")
            If File.Exists(exe) Then
                m_AutoMod = New AutoMod(exe)
                If m_AutoMod.InError Then
                    ASEnvironment.Msg(ASConst.Messages.ApplicationSetupError("AutoMod x64", m_AutoMod.ErrorMessage), _
                                        MsgBoxStyle.Critical, ASConst.Prompts.InitializationError("AutoMod"))
                    m_AutoMod = Nothing
                End If
            End If
        End If

        ' This engine is set up independently of the result above, so both, either or neither may
        ' end up usable.
        exe = Path.Combine(theBin, "asap.exe")
        If File.Exists(exe) Then
            m_ZalvaNex = New ZalvaNex(exe)
            If m_ZalvaNex.InError Then
                ASEnvironment.Msg(ASConst.Messages.ApplicationSetupError("ZalvaNex AP", m_ZalvaNex.ErrorMessage), _
                                    MsgBoxStyle.Critical, ASConst.Prompts.InitializationError("ZalvaNex AP"))
                m_ZalvaNex = Nothing
            End If
        End If

        ' Success needs only one usable engine; for example, a bin folder holding only asap.exe
        ' still returns True.
        If Not AutoModOK AndAlso Not ZalvaNexOK Then
            ASEnvironment.Msg(ASConst.Messages.NoSimApp(theBin), MsgBoxStyle.Critical, "Incomplete Installation")
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns Nothing for any other model type, or when the matching engine was not set up, so
    ''' callers must check the result before using it.
    ''' </summary>
    Public Shared ReadOnly Property SimulationApplication() As SimApp
        Get
            Select Case ASModel.Type
                Case ASModel.ModelType.AutoMod : Return m_AutoMod
                Case ASModel.ModelType.ZalvaNexAP : Return m_ZalvaNex
                Case Else
            End Select
            Return Nothing
        End Get
    End Property

    Public Shared ReadOnly Property AutoMod() As AutoMod
        Get
            Return m_AutoMod
        End Get
    End Property

    Public Shared ReadOnly Property AutoModOK() As Boolean
        Get
            Return Not IsNothing(m_AutoMod)
        End Get
    End Property

    Public Shared ReadOnly Property ZalvaNex() As ZalvaNex
        Get
            Return m_ZalvaNex
        End Get
    End Property

    Public Shared ReadOnly Property ZalvaNexOK() As Boolean
        Get
            Return Not IsNothing(m_ZalvaNex)
        End Get
    End Property

    Public Shared Function CreateVersionFromString(ByVal theVersion As String) As Version
        Dim strs() As String = theVersion.Split(".")
        If strs.Count < 3 Then Return New Version(0, 0, 0, 0)
        For Each str As String In strs
            If Not IsNumeric(str) Then Return New Version(0, 0, 0, 0)
        Next
        If strs.Count = 3 Then
            Return New Version(CInt(strs(0)), CInt(strs(1)), 0, CInt(strs(2)))
        Else
            Return New Version(CInt(strs(0)), CInt(strs(1)), CInt(strs(2)), CInt(strs(3)))
        End If
    End Function

    Public MustOverride ReadOnly Property MinRequiredVersion() As Version
    Public MustOverride ReadOnly Property AuthVersion() As String

    Public Overridable Function IsVersionSupported(ByVal theVersion As String) As Boolean
        Try
            Dim strs() As String = theVersion.Split(".")
            If strs.Count < 4 Then Return False
            Dim ver As New Version(CInt(strs(0)), CInt(strs(1)), CInt(strs(2)), CInt(strs(3)))
            If ver.Major > MinRequiredVersion.Major Then Return True
            If ver.Major = MinRequiredVersion.Major AndAlso ver.Minor > MinRequiredVersion.Minor Then Return True
            If ver.Major = MinRequiredVersion.Major AndAlso ver.Minor = MinRequiredVersion.Minor AndAlso ver.Build > MinRequiredVersion.Build Then Return True
            If ver.Major = MinRequiredVersion.Major AndAlso ver.Minor = MinRequiredVersion.Minor AndAlso ver.Build = MinRequiredVersion.Build AndAlso ver.Revision >= MinRequiredVersion.Revision Then Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Prefers SimLM.exe next to this program's executable and falls back to AuthorizationFrm only
    ''' when that file is absent. The call blocks until the external process exits. It returns OK
    ''' only for exit code 0, and None for any other exit code or a launch failure.
    ''' </summary>
    Public Shared Function PromptUserForAuthorization(ByVal theType As ASModel.ModelType, ByVal theMachineIDs As List(Of String)) As System.Windows.Forms.DialogResult

        Dim res As System.Windows.Forms.DialogResult = DialogResult.None

        ' Cleared before either path runs, whatever the outcome.
        ASEnvironment.IsStudent = False
        Dim ExePath As String = Path.Combine(path1:=Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), path2:="SimLM.exe")

        If File.Exists(ExePath) Then

            Try
                ' The arguments are the product code, then, only when machine IDs exist, the IDs
                ' joined by '|' and a version string. For example, IDs A and B for a ZalvaNexAP
                ' model give "AP A|B " followed by the version.
                Dim Args As String = IIf(theType = ASModel.ModelType.ZalvaNexAP, "AP", "AS").ToString()
                If theMachineIDs.Count > 0 Then
                    Args = String.Concat(Args, " ")
                    For Each aMachineID As String In theMachineIDs
                        Args = String.Concat(Args, aMachineID, "|".ToString())
                    Next
                    ' Removes the separator left after the last ID; TrimEnd also strips any '|'
                    ' that the last ID itself ends with.
                    Args = Args.TrimEnd(CChar("|"))

                    If theType = ASModel.ModelType.ZalvaNexAP Then
                        Args = String.Concat(Args, " ", ZalvaNex.VersionForAuthForm)
                    Else
                        Dim asVer, aLocalString As String
                        aLocalString = String.Empty : asVer = String.Empty
                        ' Only aLocalString is appended, and it stays empty unless
                        ' GetApplicationVersion writes to it.
                        SimGuiVersion.GetApplicationVersion(System.Windows.Forms.Application.ExecutablePath, aLocalString, asVer)
                        Args = String.Concat(Args, " ", aLocalString)
                    End If

                End If

                Dim psi As New System.Diagnostics.ProcessStartInfo(ExePath, Args)
                psi.WorkingDirectory = Path.GetDirectoryName(ExePath)
                Dim p As New Process
                p.StartInfo = psi
                p.Start()
                p.WaitForExit()
                If p.ExitCode = 0 Then
                    ' After a successful run for an AutoMod model, the student authorization file
                    ' is deleted if one is defined; a failed delete is ignored and does not change
                    ' the OK result.
                    If theType = ASModel.ModelType.AutoMod AndAlso AutoMod.IsStudentAuthorizationDefined Then
                        Try
                            File.Delete(AutoMod.ASIAuthFileName)
                        Catch ex As Exception
                        End Try
                    End If
                    res = Windows.Forms.DialogResult.OK
                End If

            Catch ex As Exception
                ASEnvironment.Msg("Unable to launch the License Manager.".ToString() & Environment.NewLine & Environment.NewLine & ex.Message, MsgBoxStyle.Critical, "AutoStat".ToString())
            End Try

        Else
            Dim frm As New AuthorizationFrm(theType, theMachineIDs)
            res = frm.ShowDialog
        End If

        Return res

    End Function

    ''' <summary>
    ''' Calls the native entry point repeatedly and adds each returned name. It stops when the call
    ''' returns a null pointer, which PtrToStringAnsi turns into Nothing, or the text "Unknown" in
    ''' any letter case; that final value is not added. The list can be empty, and the loop ends
    ''' only when the native side returns one of those two values.
    ''' </summary>
    Public Shared Function SecureKeyList() As List(Of String)

        Dim res As New List(Of String)

        Dim aMachineName As String = String.Empty
        Dim aLoop As Boolean = False
        Do
            aMachineName = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(Authorization.F4176B62E9CA447FC8CF31DFCE6A12C1())
            If IsNothing(aMachineName) = False AndAlso aMachineName.ToLower <> "Unknown".ToLower() Then : res.Add(aMachineName)
            Else : aLoop = True : End If
        Loop While aLoop = False

        Return res

    End Function

#End Region

#Region "MustOverride Methods"
    ''' <summary>
    ''' Each engine supplies its own licensing, and RenewLicense has the timer's Elapsed handler
    ''' signature so it can be attached to m_RenewAuthTimer.
    ''' </summary>
    Public MustOverride Function AuthorizeAutoStat(ByVal theMPI As ModelPathInfo) As Boolean
    Public MustOverride Sub RenewLicense(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
    Public MustOverride Sub ReleaseLicense()
    Public MustOverride Function GetOneTimePassword(ByVal StartSeconds As Integer, ByVal EndSeconds As Integer, ByVal Version As String, ByVal ASIDir As String) As String
#End Region

    ''' <summary>
    ''' Integer status codes: the failure codes are positive, while NONE is -1 and SUCCEDED is -100.
    ''' </summary>
    Protected NotInheritable Class CPCodes
        Public Const CANT_CONNECT As Integer = 1
        Public Const SERVER_DOESNT_HAVE As Integer = 2
        Public Const ALL_CHECKED_OUT As Integer = 2
        Public Const BAD_PASSWD As Integer = 10
        Public Const NO_KEY_FOUND As Integer = 15
        Public Const NO_PASSWD_FILE As Integer = 50
        Public Const USER_CANCELLED As Integer = 60
        Public Const MULTI_PROCID As Integer = 80
        Public Const OTHER As Integer = 100
        Public Const NONE As Integer = -1
        Public Const SUCCEDED As Integer = -100
    End Class

    ''' <summary>
    ''' P/Invoke declarations, all Cdecl with ANSI string marshalling. The empty bodies are replaced
    ''' at run time by calls into the DLL, which must be loadable on first use or a
    ''' DllNotFoundException is raised. Pointer results are read with Marshal.PtrToStringAnsi, as
    ''' SecureKeyList does.
    ''' </summary>
    Protected NotInheritable Class Authorization
        'Updates the system environment with a version number specified by the user in the Environment Variables Box.
        <DllImport("AutoStatDefs.dll", EntryPoint:="D7C7E7AA185D6487CBB2023DDD2BA693", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Sub D7C7E7AA185D6487CBB2023DDD2BA693(ByVal newversion As String)
        End Sub

        'Function returns the CPInTrouble value.
        <DllImport("AutoStatDefs.dll", EntryPoint:="C6BD64A6B3744549B3193AD26118258E", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Function C6BD64A6B3744549B3193AD26118258E() As Integer
        End Function

        'A function that also returns the cpinTrouble value
        <DllImport("AutoStatDefs.dll", EntryPoint:="A35AA33A08B04EA087A012A807D1F3C6", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Function A35AA33A08B04EA087A012A807D1F3C6() As Integer
        End Function

        'Releases the license
        <DllImport("AutoStatDefs.dll", EntryPoint:="E776E50FEF79749DD9DAF23C8B4A14EF", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Sub E776E50FEF79749DD9DAF23C8B4A14EF()
        End Sub

        'Returns the Computer name
        <DllImport("AutoStatDefs.dll", EntryPoint:="F4176B62E9CA447FC8CF31DFCE6A12C1", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Function F4176B62E9CA447FC8CF31DFCE6A12C1() As System.IntPtr
        End Function

        'Returns the Computer name and takes in parameters of product, version, ASI directory, begsecs and endsecs and returns the secure key and the time
        <DllImport("AutoStatDefs.dll", EntryPoint:="B2D53EFFC6D7498B995687B238717BFD", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Function B2D53EFFC6D7498B995687B238717BFD(ByVal product As String, ByVal version As String, ByVal asiDir As String, ByVal beg As Integer, ByVal [end] As Integer) As System.IntPtr
        End Function

        ''' <summary>
        ''' Takes a single ANSI string and returns nothing, with the same shape as the first
        ''' declaration in this class.
        ''' </summary>
        <DllImport("AutoStatDefs.dll", EntryPoint:="D15CE1F9561F408F99B214A3420AC1B6", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Sub D15CE1F9561F408F99B214A3420AC1B6(ByVal newversion As String)
        End Sub

        'Function returns the CPInTrouble value.
        <DllImport("AutoStatDefs.dll", EntryPoint:="A4027D7A67B85481082418081FA666AC", ExactSpelling:=True, CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Function A4027D7A67B85481082418081FA666AC() As Integer
        End Function
    End Class

End Class
