' Converts a Simul8 model file into an AutoMod model and reports the outcome through a shared
' error code. The Convert button takes both paths from the text boxes, checks that the source file
' and destination folder exist, and calls Convert2Amod, which hands the work to a BuildS8 object.
' Failures are shown in the message box, and most are also written to SIMUL8.err in the
' destination folder. The two paths are kept between runs in an XML file in the user's isolated
' storage, read on Load and written on Closed. CheckForErrors turns the last error code into the
' process exit code.
Option Strict On
Imports System.Xml
Imports System.IO
Imports System.IO.IsolatedStorage

Public Class frmS8
    ''' <summary>
    ''' The values convert to the integers 0 to 4 in declaration order, so None gives exit code 0.
    ''' </summary>
    Public Enum [Error]
        None
        Source
        Destination
        FileFormat
        Converting
    End Enum
    ''' <summary>
    ''' Shared by Convert2Amod, the Convert handler (through ErrorCode) and CheckForErrors.
    ''' Convert2Amod converts only while this is None, so it must be reset before each new attempt.
    ''' </summary>
    Private mErrorCode As [Error] = [Error].None
    Public ErrorMsg As String
    Private Const msSETTINGFILE As String = "Simul_2_AmodSettings.xml"
    ''' <summary>
    ''' Recreated for every conversion and given this form as its argument.
    ''' </summary>
    Private mobjBuildS8 As BuildS8

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Exe Code "
    ''' <summary>
    ''' Returns mErrorCode after the attempt. A failed read gives FileFormat and a failed build
    ''' gives Converting. If the code is already Source or Destination on entry, nothing runs and
    ''' that code comes back unchanged.
    ''' </summary>
    Public Function Convert2Amod(ByVal SourceFile As String, _
     ByVal DestinationPath As String, ByVal ModelName As String, _
     Optional ByVal Ext As String = "arc") As [Error]
        mobjBuildS8 = Nothing
        Select Case mErrorCode
            Case [Error].None
                mobjBuildS8 = New BuildS8(Me)
                If mobjBuildS8.ReadS8Xml(SourceFile) Then
                    If Not mobjBuildS8.BuildAmodModel(DestinationPath, _
                            ModelName, Ext) Then
                        mErrorCode = [Error].Converting
                    End If
                Else
                    mErrorCode = [Error].FileFormat
                End If
            Case [Error].Source
            Case [Error].Destination
        End Select
        Convert2Amod = mErrorCode
    End Function


    Public Property ErrorCode() As [Error]
        Get
            ErrorCode = mErrorCode
        End Get
        Set(ByVal Value As [Error])
            mErrorCode = Value
        End Set
    End Property
    Private Sub frmS8_Load(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles MyBase.Load
        ToolTiptxtSimul8.SetToolTip(txtSimul8, _
         "Path for Simul8 xml or xs8 file")
        ToolTiptxtAutoMod.SetToolTip(txtAutoMod, _
         "Destination for AutoMod model")

        ToolTipbtnSimul8.SetToolTip(btnSimul8, _
         "Select Simul8 xml or xs8 file")
        ToolTipbtnAutoMod.SetToolTip(btnAutoMod, _
         "Select destination for AutoMod model")

        ToolTipbtnConvert.SetToolTip(btnConvert, _
          "Convert from Simul8 to AutoMod model")
        ToolTipRtfMsg.SetToolTip(rtfMsg, "Conversion messages")
        ToolTipbtnExit.SetToolTip(btnExit, "Exit")

        GetSettings()
    End Sub
    ''' <summary>
    ''' Lists the store entries that match the settings file name. If the file is absent, the loop
    ''' does nothing and the text boxes keep their current text. Any exception is shown in a message
    ''' box rather than stopping Load.
    ''' </summary>
    Public Sub GetSettings()
        Try
            Dim isofile As IsolatedStorageFile = _
             IsolatedStorageFile.GetUserStoreForDomain
            Dim sfile As String
            Dim sFiles() As String = isofile.GetFileNames(msSETTINGFILE)
            For Each sfile In sFiles
                If sfile = msSETTINGFILE Then
                    Dim mysr As New StreamReader(New _
                     IsolatedStorageFileStream(msSETTINGFILE, _
                     FileMode.Open, isofile))
                    Dim mytr As XmlTextReader = New XmlTextReader(mysr)
                    Do While mytr.Read()
                        ' Every node is tested by name, and ReadString takes the text content of
                        ' the matching element.
                        Select Case mytr.Name
                            Case "Simul8File"
                                txtSimul8.Text = mytr.ReadString()
                            Case "AutoModFile"
                                txtAutoMod.Text = mytr.ReadString()
                        End Select
                    Loop
                    mytr.Close()
                    mysr.Close()
                End If
            Next
            isofile.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' FileMode.Create overwrites the previous file. The Settings element is never ended
    ''' explicitly, and XmlTextWriter.Close completes any open elements.
    ''' </summary>
    Public Sub SaveSettings()
        Try
            Dim isofile As IsolatedStorageFile = _
             IsolatedStorageFile.GetUserStoreForDomain
            Dim newsFS As New _
             IsolatedStorageFileStream(msSETTINGFILE, FileMode.Create, _
             isofile)
            Dim newXmlWriter As New XmlTextWriter(newsFS, System.Text.Encoding.UTF8)
            newXmlWriter.Formatting = Formatting.Indented
            newXmlWriter.WriteStartDocument()
            newXmlWriter.WriteStartElement("Settings")

            newXmlWriter.WriteStartElement("Simul8File")
            newXmlWriter.WriteString(txtSimul8.Text)
            newXmlWriter.WriteEndElement()

            newXmlWriter.WriteStartElement("AutoModFile")
            newXmlWriter.WriteString(txtAutoMod.Text)
            newXmlWriter.WriteEndElement()

            newXmlWriter.Flush()
            newXmlWriter.Close()
            newsFS.Close()
            isofile.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' For example, a Destination failure sets the exit code to 2.
    ''' </summary>
    Public Function CheckForErrors() As Integer
        System.Environment.ExitCode = mErrorCode
        CheckForErrors = CInt(mErrorCode)
    End Function
    ''' <summary>
    ''' Saving here lets the paths used in this session reappear in the text boxes on the next Load.
    ''' </summary>
    Public Sub frmS8_Closed(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles MyBase.Closed
        SaveSettings()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnSimul8_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles btnSimul8.Click
        rtfMsg.Text = ""
        OpenFileDialogSimul8.ShowDialog()
        ' The text box changes only when the dialog holds a non-empty file name.
        If OpenFileDialogSimul8.FileName.Length <> 0 Then
            txtSimul8.Text = OpenFileDialogSimul8.FileName
        End If
    End Sub

    Private Sub btnAutoMod_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles btnAutoMod.Click
        rtfMsg.Text = ""
        SaveFileDialogAutoMod.ShowDialog()
        If SaveFileDialogAutoMod.FileName.Length <> 0 Then
            txtAutoMod.Text = SaveFileDialogAutoMod.FileName
        End If
    End Sub

    ''' <summary>
    ''' Each menu item raises the matching button's Click, so the menu and the buttons share one
    ''' handler.
    ''' </summary>
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles mnuFileExit.Click
        btnExit.PerformClick()
    End Sub

    Private Sub mnuConvertConvert_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles mnuConvertConvert.Click
        btnConvert.PerformClick()
    End Sub

    Private Sub mnuOptionsSimul8_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles mnuOptionsSimul8.Click
        btnSimul8.PerformClick()
    End Sub

    Private Sub mnuOptionsAutoMod_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles mnuOptionsAutoMod.Click
        btnAutoMod.PerformClick()
    End Sub

    ''' <summary>
    ''' The destination text is split at its last backslash. For "C:\models\line1.arc", InStrRev
    ''' gives 10 (1-based). Substring(10) gives "line1.arc", and splitting at "." makes "line1" the
    ''' model name. Substring(0, 9) gives the folder "C:\models".
    ''' </summary>
    Private Sub btnConvert_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles btnConvert.Click
        Dim iDir As Integer
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim ModName() As String
            Dim FileName As String
            ' Clears any earlier failure so that Convert2Amod will run again.
            ErrorCode = [Error].None

            iDir = InStrRev(txtAutoMod.Text, "\")
            FileName = txtAutoMod.Text.Substring(iDir)
            ModName = FileName.Split(CChar("."))
            rtfMsg.Text = "Converting SIMUL8 model to AutoMod..."
            rtfMsg.Refresh()
            If Not File.Exists(txtSimul8.Text) Then
                ' Err.Raise only jumps to the Catch block, which picks its message from ErrorCode,
                ' so the code must be set before raising.
                ErrorCode = [Error].Source
                Err.Raise(10000)
            End If
            If Not Directory.Exists(txtAutoMod.Text.Substring(0, _
                    iDir - 1)) Then
                ErrorCode = [Error].Destination
                Err.Raise(10000)
            End If
            ' On Converting, "Complete" is appended to the progress text, and the Catch block then
            ' writes that text to the error file. FileFormat is detected through the ErrorCode
            ' property instead of the return value.
            If Convert2Amod(txtSimul8.Text, txtAutoMod.Text.Substring(0, _
                    iDir - 1), ModName(0), "arc") = [Error].Converting Then
                rtfMsg.Text = rtfMsg.Text & vbCrLf & "Complete"
                Err.Raise(10000)
            ElseIf ErrorCode = [Error].FileFormat Then
                Err.Raise(10000)
            Else
                rtfMsg.Text = "Complete"
            End If
        Catch ex As Exception
            ' None here means an exception the checks did not raise, and its own message is shown.
            ' Destination writes no error file because its target folder does not exist.
            Select Case ErrorCode
                Case [Error].None
                    rtfMsg.Text = ex.Message
                Case [Error].FileFormat
                    rtfMsg.Text = "Error reading SIMUL8 xml file"
                    WriteErrorFile(txtAutoMod.Text.Substring(0, _
                            iDir - 1) & "\SIMUL8.err", rtfMsg.Text)
                Case [Error].Converting
                    WriteErrorFile(txtAutoMod.Text.Substring(0, _
                            iDir - 1) & "\SIMUL8.err", rtfMsg.Text)
                Case [Error].Source
                    rtfMsg.Text = "Error with location of SIMUL8 " & _
                     "source file"
                    WriteErrorFile(txtAutoMod.Text.Substring(0, _
                            iDir - 1) & "\SIMUL8.err", rtfMsg.Text)
                Case [Error].Destination
                    rtfMsg.Text = "Error with location of AutoMod " & _
                     "destination folder"
            End Select
        End Try
        ' The cursor is restored after any exception, because the Catch block handles every
        ' Exception.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub HelpAbout_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) Handles HelpAbout.Click
        ' Shows the executing assembly's version number.
        MsgBox("Version: " & _
         System.Reflection.Assembly.GetExecutingAssembly.GetName.Version. _
         ToString, MsgBoxStyle.OkOnly, "SIMUL8 2 AutoMod Converter")
    End Sub

    ''' <summary>
    ''' Overwrites the file with the given text. On Error Resume Next ignores any failure to create
    ''' or write it, so the on-screen message still stands when the log can't be written.
    ''' </summary>
    Public Function WriteErrorFile(ByVal file As String, _
     ByRef data As String) As Boolean
        On Error Resume Next
        Dim sw As New StreamWriter(file)
        sw.Write(data)
        sw.Close()
    End Function
#End Region
End Class
