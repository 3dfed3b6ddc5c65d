Option Compare Text

Imports System.Windows.Forms
Imports System.IO

''' <Summary>
''' The HelpManager class summons the CHM viewer and shows the
''' correct help topic.
''' </Summary>
Public Class HelpManager
    ''' <summary>
    ''' Holds the single shared HelpManager; SetupHelp replaces it with a new instance or sets it to
    ''' Nothing when the directory or file base is empty, and both Show methods test it before use.
    ''' </summary>
    Private Shared theInstance As HelpManager

    Private m_Initialized As Boolean = False
    Private m_Directory As String = String.Empty
    Private m_FileBase As String = String.Empty
    Private m_Parent As Control = Nothing
    ''' <summary>
    ''' Maps the integer topic ids that callers pass to showHelp onto page paths inside the CHM;
    ''' readDesc fills it during lazy initialization and doit looks ids up here.
    ''' </summary>
    Private m_Topics As New Dictionary(Of Integer, String)

    Private m_HelpDir As String = String.Empty
    Private m_HelpAbsPath As String = String.Empty


    ''' <summary>
    ''' Opens one topic page; the id must be a key that readDesc added (1 or 2), otherwise doit
    ''' reports an unknown topic and shows nothing.
    ''' </summary>
    Public Shared Sub showHelp(ByVal topic As Integer)
        If HelpManager.Instance Is Nothing Then
            MessageBox.Show("The help system is not set up.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        HelpManager.Instance.doit(HelpNavigator.Topic, topic)
    End Sub

    Public Shared Sub ShowHelpContents()
        If HelpManager.Instance Is Nothing Then
            MessageBox.Show("The help system is not set up.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        HelpManager.Instance.doit(HelpNavigator.TableOfContents)
    End Sub


    ''' <summary>
    ''' An empty directory or file base turns help off by clearing the instance rather than
    ''' throwing. Each call builds a fresh instance, so the next help request repeats
    ''' initialization.
    ''' </summary>
    Public Shared Sub SetupHelp(ByVal parent As Control, ByVal directoryName As String, ByVal fileBase As String)
        If parent Is Nothing Then
            Throw New ArgumentException("Parent can't be null")
        End If
        If ((directoryName.Length = 0) Or (fileBase.Length = 0)) Then
            theInstance = Nothing
        Else
            theInstance = New HelpManager(parent, directoryName, fileBase)
        End If
    End Sub


    Public Shared ReadOnly Property Instance() As HelpManager
        Get
            Return theInstance
        End Get
    End Property


    Private Sub New(ByVal theParent As Control, ByVal theDirectory As String, ByVal theFileBase As String)

        m_Directory = theDirectory
        m_FileBase = theFileBase
        m_Parent = theParent
    End Sub


    Private Property Initialized() As Boolean
        Get
            Initialized = m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

    ''' <summary>
    ''' Runs once per instance: the flag is set before any check, so a missing help file is reported
    ''' only on the first request. Later requests find m_HelpAbsPath empty and fail in doit.
    ''' </summary>
    Private Sub Initialize()
        If Initialized Then
            Return
        End If
        Initialized = True

        Dim asidir As String = System.Environment.GetEnvironmentVariable("ASI")
        ' If this is not set, we need to calculate it.
        If String.IsNullOrEmpty(asidir) Then
            ' Without the variable, the root is the parent of the executable's folder. For
            ' example, an executable at D:\Root\bin\app.exe gives D:\Root, and with directory
            ' "help" and base "ps" the candidate becomes D:\Root\help\ps.chm.
            asidir = Path.GetDirectoryName(Path.GetDirectoryName(Application.ExecutablePath))
        End If
        If (asidir.Length = 0) Then
            MessageBox.Show("The ASI environment variable is not set.  Help will not be available.")
            Return
        End If

        m_HelpDir = Path.Combine(asidir, m_Directory)

        Dim candHelpFile As String = Path.Combine(m_HelpDir, m_FileBase + ".chm")
        If (File.Exists(candHelpFile)) Then
            m_HelpAbsPath = candHelpFile

        Else
            MessageBox.Show("The help file " & candHelpFile & " could not be found.  It should be located in " & m_HelpDir)
            Return
        End If

        ' must be called AFTER m_HelpAbsPath has been set.
        readDesc(m_FileBase)
    End Sub

    ''' <summary>
    ''' Initializes lazily on the first help request. TableOfContents ignores TopicID, Topic
    ''' resolves it through m_Topics, and any other navigator value does nothing.
    ''' </summary>
    Private Sub doit(ByVal type As HelpNavigator, Optional ByVal TopicID As Integer = 0)
        Initialize()

        ' A fatal error must have occured in the Initialization phase.  May as well quit
        If (m_HelpAbsPath = String.Empty) Then
            MessageBox.Show("The help system is not set up.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If


        Select Case type
            Case HelpNavigator.TableOfContents
                Help.ShowHelp(m_Parent, m_HelpAbsPath, HelpNavigator.TableOfContents)
            Case HelpNavigator.Topic
                Dim theTopic As String = String.Empty
                If m_Topics.ContainsKey(TopicID) Then
                    theTopic = m_Topics(TopicID)
                Else
                    gotError("Unknown help topic " & TopicID.ToString())
                    Return
                End If
                Help.ShowHelp(m_Parent, m_HelpAbsPath, HelpNavigator.Topic, theTopic)
        End Select
    End Sub


    ''' <summary>
    ''' The topic table is fixed here and fileBase is not read. Clear runs first because
    ''' Dictionary.Add throws on a duplicate key if this runs again.
    ''' </summary>
    Private Sub readDesc(ByVal fileBase As String)
        m_Topics.Clear()

        m_Topics.Add(1, "Topics\IDH_Using_the_Process_Server_Setup_window.htm")
        m_Topics.Add(2, "Topics\Using_the_Process_Server_window.htm")
    End Sub

    Private Sub gotError(ByVal s As String)
        MessageBox.Show(s, "Internal Help Error: ", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
