' Locates a help file under a root folder and opens it at a topic or at the table of contents
' through Windows Forms help. SetupHelp must run first: it builds the single shared instance,
' whose constructor resolves and checks the file path once. ShowHelp and ShowHelpContents then go
' through doit, which shows nothing unless that check succeeded. Failures are reported to the user
' in message boxes rather than thrown.
Imports System.Windows.Forms
Imports System.IO
''' <summary>
''' HelpManager.vb bootstraps help from the main managed distribution location
''' </summary>
''' <summary>
''' Single shared help object. Instance stays Nothing until SetupHelp runs.
''' </summary>
Public Class HelpManager
    Private Shared m_Instance As HelpManager = Nothing
    Public Shared Sub SetupHelp(ByVal theParent As Control, ByVal theSubDir As String, ByVal theFileName As String)
        m_Instance = New HelpManager(theParent, theSubDir, theFileName)
    End Sub

    Public Shared ReadOnly Property Instance() As HelpManager
        Get
            Return m_Instance
        End Get
    End Property
    ''' <summary>
    ''' The fields must be set before Initialize runs, since it combines m_SubDir and m_FileName
    ''' into the path.
    ''' </summary>
    Private Sub New(ByVal theParent As Control, ByVal theSubDir As String, ByVal theFileName As String)
        m_SubDir = theSubDir
        m_FileName = theFileName
        m_Parent = theParent
        Initialize()
    End Sub

    Public Sub ShowHelp(ByVal theTopic As String)
        Instance.doit(HelpNavigator.TopicId, theTopic)
    End Sub

    Public Sub ShowHelpContents()
        Instance.doit(HelpNavigator.TableOfContents, Nothing)
    End Sub
    Private Sub Initialize()
        Dim asi As String = System.Environment.GetEnvironmentVariable("ASI")

        If IsNothing(asi) OrElse asi = String.Empty Then
            Try
                ' The fallback root is the parent of the executable's folder, e.g.
                ' C:\App\bin\Model.exe gives C:\App; any failure leaves the root empty.
                asi = Path.GetDirectoryName(Path.GetDirectoryName(Application.ExecutablePath))
            Catch ex As Exception
                asi = String.Empty
            End Try
        End If
        If asi = String.Empty Then
            MsgBox("The ASI environment variable is not set.  Help will not be available.", MsgBoxStyle.Exclamation)
            Return
        End If
        Dim helpLoc As String = Path.Combine(asi, m_SubDir)
        Dim helpFile As String = Path.Combine(helpLoc, m_FileName)
        'now, see if the help file
        ' is there
        If (IO.File.Exists(helpFile)) Then
            m_HelpAbsPath = Path.GetFullPath(helpFile)
            System.Console.Out.WriteLine("Found help directory " + helpLoc)
            m_Initialized = True
        Else
            MsgBox("The help file " + m_FileName + " could not be found.  It should be located in " + asi)
        End If
    End Sub

    Private Sub doit(ByVal type As HelpNavigator, ByVal topic As String)
        If Not m_Initialized Then
            MsgBox("The help system is not set up.", MsgBoxStyle.Exclamation, Constants.ERROR)
            Return
        End If
        ' A missing topic is passed as "0", which is what the table-of-contents call receives.
        Help.ShowHelp(m_Parent, m_HelpAbsPath, type, IIf(topic Is Nothing, "0", topic))
    End Sub

    Private Sub gotError(ByVal s As String)
        MessageBox.Show(s, "Internal Help Error: ", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub


    ''' <summary>
    ''' Set True only when the help file was found; doit checks it on every call.
    ''' </summary>
    Private m_Initialized As Boolean = False
    Private m_SubDir As String = String.Empty
    Private m_FileName As String = String.Empty
    Private m_Parent As Control = Nothing
    Private m_HelpAbsPath As String = String.Empty

End Class
