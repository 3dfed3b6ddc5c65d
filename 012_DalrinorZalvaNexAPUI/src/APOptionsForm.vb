#Region " Imports "

Imports Dalrinor.ZalvaNexAP.Common

#End Region

Public Class APOptionsForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        cboOutFormat.Items.Add("UTF-8")
        cboOutFormat.Items.Add("UTF-16 Little Endian")
        lblNotice.Text = "UTF-16 Little Endian recommended for all Users." & vbCrLf & vbCrLf & "Note: Although UTF-8 does support wide characters, the ZalvaNex AP Report Viewer will not display wide characters properly from the UTF-8 format.  To display wide characters in the ZalvaNex AP Report Viewer, choose UTF-16 Little Endian."

        Dim t As TabPage
        For Each t In TabControl1.TabPages
            MyHiddenTabPages.Add(t)
        Next
        ' Every page is kept in MyHiddenTabPages and the control starts empty; SetVisibleTabs must
        ' run before showing or no tabs appear.
        TabControl1.TabPages.Clear()  'After Resource changed

    End Sub

#End Region

    Private itsAddServersList As New ArrayList()
    Private itsRemoveServersList As New ArrayList()

    Private MyHiddenTabPages As New ArrayList

    Public ReadOnly Property addServerList() As ArrayList
        Get
            Return itsAddServersList
        End Get
    End Property

    Public ReadOnly Property removeServersList() As ArrayList
        Get
            Return itsRemoveServersList
        End Get
    End Property

    Private Sub cmdProjBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProjBrowse.Click
        Dim selectedPath As String

        selectedPath = selectPath(txtProject.Text, True)
        If selectedPath <> String.Empty Then
            txtProject.Text = selectedPath
        End If

    End Sub


    Private Sub cmdModelBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAPModelBrowse.Click, cmdAMModelBrowse.Click
        Dim ctl As TextBox
        Dim selectedPath As String

        ctl = IIf(sender Is cmdAPModelBrowse, txtAPModel, txtAMModel)
        selectedPath = selectPath(ctl.Text, False)
        If selectedPath <> String.Empty Then
            ctl.Text = selectedPath
        End If
    End Sub


    Private Function selectPath(ByVal curPath As String, ByVal forProject As Boolean) As String
        If forProject Then
            FolderBrowserDialog1.Description = "Select Default Project Directory"
        Else
            FolderBrowserDialog1.Description = "Select Default Model Directory"
        End If
        FolderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer
        FolderBrowserDialog1.SelectedPath = curPath

        ' An empty string means the user cancelled; callers leave their text box unchanged in that
        ' case.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            selectPath = FolderBrowserDialog1.SelectedPath
        Else
            selectPath = String.Empty
        End If
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        AcceptOptionSelections()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The form instance is reused, so pending server changes must be dropped here or they
        ' would reappear next time.
        addServerList.Clear()
        removeServersList.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Add Server button click. Adds an APServer from options dialog
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdAddServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddServer.Click
        Dim theServer As APServer
        Dim iPort As Integer
        Dim strprt As String
        Dim strSvr As String

        strSvr = Trim(txtServer.Text)
        strprt = Trim(txtPortNumber.Text)

        ' The lookup key is server & "-" & port, e.g. "alpha" and "5000" give "alpha-5000".
        Dim svrName As String = strSvr & "-" + strprt
        ' Check if the entered server is already in the current servers list.
        ' This condition could occur if the user removes then readds an existing server. We check to see
        ' if the server in question is on the to delete list. If so we remove it from the remove list so that
        ' it doesn't get removed when we accept the option selection.
        theServer = APServer.getServer(svrName, ZalvaNexAP.servers)
        If Not IsNothing(theServer) Then
            ' Re-adding a pre-existing server that was removed this session cancels its pending
            ' removal instead of queuing a duplicate.
            If removeServersList.Contains(theServer) Then
                removeServersList.Remove(theServer)
            Else
                MsgBox("Server """ + theServer.nameAndPort + """ is already defined.", MsgBoxStyle.Information, "Unable to Add Server")
                Exit Sub
            End If
        Else
            'Check if entered server is already scheduled to be added to server list
            svrName = strSvr & "-" + strprt
            theServer = APServer.getServer(svrName, addServerList)
            If Not IsNothing(theServer) Then   'server exists in add list
                MsgBox("Server """ + theServer.nameAndPort + """ is already defined.", MsgBoxStyle.Information, "Can't Add Server")
                Exit Sub
            End If

            Try
                ' Port text that is not a number or exceeds the Int32 range ends up in the Catch.
                iPort = Convert.ToInt32(strprt)
                theServer = New APServer(strSvr, iPort)
            Catch ex As Exception
                MsgBox("Unable to convert: """ + strprt + """ to a number, please correct", MsgBoxStyle.Exclamation, "Can't Convert Number")
                Exit Sub
            End Try

            ' The server is only queued if pingProcessServer returns True, so unreachable servers
            ' never reach addServerList.
            If Not theServer.pingProcessServer(lblStatus) Then
                lblStatus.Text = ""
                Exit Sub
            End If
            ' Add Server To Add Servers List
            addServerList.Add(theServer)
        End If

        'add to Display list
        Dim lvi As ListViewItem

        lvi = lstServers.Items.Add(theServer.nameAndPort)
        lvi.SubItems.Add(theServer.version)
        lvi = Nothing

        'reset edit controls
        txtServer.Text = ""
        txtPortNumber.Text = ""
        AcceptButton = cmdOK

    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Dim clvi As System.Windows.Forms.ListViewItem
        Dim lvsic As System.Windows.Forms.ListView.SelectedIndexCollection
        Dim theServer As APServer
        Dim i As Integer

        If lstServers.SelectedItems.Count > 0 Then
            For Each clvi In lstServers.SelectedItems
                theServer = APServer.getServer(clvi.Text, ZalvaNexAP.servers)
                ' Do we have a pre-existing server? (not added this session)
                If IsNothing(theServer) Then  ' it is not in the pre-existing list
                    ' Exit For must follow the Remove; the ArrayList enumeration cannot continue
                    ' after the list changes.
                    For Each theServer In addServerList
                        If theServer.nameAndPort.ToUpper = clvi.Text.ToUpper Then
                            addServerList.Remove(theServer)
                            Exit For
                        End If
                    Next
                Else
                    ' Append it to the remove List until the user accepts the selections
                    removeServersList.Add(theServer)
                End If
            Next

            lvsic = lstServers.SelectedIndices
            ' Now remove items from the view
            For i = lvsic.Count - 1 To 0 Step -1
                lstServers.Items.RemoveAt(lvsic(i))
            Next
        End If

    End Sub

    ' Following Event fires on when either server name or port is changed
    ' MUST validate contents so either Port or server name is changed before adding
    Private Sub txtServerPort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtServer.TextChanged, txtPortNumber.TextChanged
        Dim sN As String
        Dim sPN As String

        sN = Trim(txtServer.Text)
        sPN = Trim(txtPortNumber.Text)

        ' Both fields filled makes Enter add the server, one filled makes Enter do nothing, both
        ' empty gives Enter back to OK.
        If Not (sN = String.Empty) And Not (sPN = String.Empty) Then  ' need both to accept
            cmdAddServer.Enabled = True
            AcceptButton = cmdAddServer
        ElseIf Not (sN = String.Empty) Or Not (sPN = String.Empty) Then  '
            cmdAddServer.Enabled = False
            AcceptButton = Nothing
        Else  ' Both nothing
            cmdAddServer.Enabled = False
            AcceptButton = cmdOK
        End If

    End Sub

    Private Sub lstServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstServers.SelectedIndexChanged

        If lstServers.SelectedItems.Count > 0 Then  ' need both to accept
            cmdRemove.Enabled = True
        Else
            cmdRemove.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Control AutoSave of projects
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AutoSaveProjects() As Boolean
        Get
            ' Inverted: checking "Always ask before saving" means AutoSaveProjects is False.
            Return Not (Me.chkAskToSaveProject.Checked)
        End Get
        Set(ByVal value As Boolean)
            Me.chkAskToSaveProject.Checked = Not value
        End Set
    End Property

    ''' <summary>
    ''' Selection of tabs caused change in which was visible
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        If TabControl1.SelectedTab IsNot Nothing AndAlso TabControl1.SelectedTab.Name = "tabServers" Then  ' set enter=add server
            txtServerPort_TextChanged(sender, e)
            txtServer.Focus()  'on server textbox
        Else
            AcceptButton = cmdOK
        End If

    End Sub

    Private Sub APOptionsForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Reapplies the Enter key rule for the current tab each time the form is activated.
        TabControl1_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Design AMOptionsForm and Set Current Values from AMEnvironment
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub ActivateOptionsDialog()
        Dim curOpt As APOptionsForm

        ' The same shared form instance is reused, so every field is reloaded here on each
        ' opening.
        curOpt = ZalvaNexAP.options

        curOpt.txtASI1.Text = APEnvironment.ASIEnvVar
        curOpt.txtASI2.Text = APEnvironment.ASIEnvVar
        curOpt.txtASI3.Text = APEnvironment.ASIEnvVar
        curOpt.txtProject.Text = APEnvironment.defaultProjectDirectory
        curOpt.txtAPModel.Text = APEnvironment.DefaultAPModelDirectory
        curOpt.txtAMModel.Text = AMEnvironment.DefaultAMModelDirectory
        curOpt.chkAMBackup.Checked = AMEnvironment.AutoModBackup
        ZalvaNexAP.refreshServerSettings()  'refresh servers string from the command line
        curOpt.cboOutFormat.SelectedItem = APEnvironment.EncodingFormat
        curOpt.AutoSaveProjects = APEnvironment.AutoSaveProjects

        curOpt.itsGraphOptions.RefreshSettings()
        curOpt.SetVisibleTabs()   'After Visual Resource Change

        curOpt.ShowDialog(ZalvaNexAP.mainForm)  'dialog is set modal with mainform as owner
        curOpt.addServerList.Clear()
        curOpt.removeServersList.Clear()
        curOpt = Nothing
    End Sub

    ''' <summary>
    ''' Each page's Tag is a bit mask: &amp;H1 shows it with ZalvaNex AP controls, &amp;H2 with
    ''' AutoMod controls. Pages go back in MyHiddenTabPages order, e.g. Tag "3" (Project Files)
    ''' shows in every mode, Tag "1" pages only when APControlsDisplayed.
    ''' </summary>
    Private Sub SetVisibleTabs()
        Dim t As TabPage

        TabControl1.TabPages.Clear()

        For Each t In MyHiddenTabPages
            If APEnvironment.APControlsDisplayed Then
                If ((CInt(t.Tag) And &H1) <> 0) Then
                    TabControl1.TabPages.Add(t)
                    ' Continue For keeps a page whose Tag has both bits from being added twice
                    ' when both modes are on.
                    Continue For
                End If
            End If
            If APEnvironment.AMControlsDisplayed Then
                If ((CInt(t.Tag) And &H2) <> 0) Then
                    TabControl1.TabPages.Add(t)
                    Continue For
                End If
            End If
            ' A page tagged &H3 is still shown when neither mode is on, so the dialog never comes
            ' up empty.
            If ((CInt(t.Tag) And &H3) = &H3) Then
                If Not APEnvironment.APControlsDisplayed _
                   AndAlso _
                   Not APEnvironment.AMControlsDisplayed Then
                    TabControl1.TabPages.Add(t)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Settings are stored as each one is checked; a missing directory keeps the form open, but
    ''' values and server changes already applied stay applied.
    ''' </summary>
    Private Sub AcceptOptionSelections()
        Dim accept As Boolean = True
        Dim anyChange As Boolean
        Dim theServer As APServer
        Dim theServerToRemove As APServer


        ' Project
        If Not IO.Directory.Exists(txtProject.Text) Then
            MsgBox("The selected Default Project directory does not exist.", MsgBoxStyle.Exclamation, "SimController")
            accept = False
        Else
            ' The project directory is stored through expandASIPathName; the model directories are
            ' stored exactly as typed.
            APEnvironment.defaultProjectDirectory = MiscGlobalConstAndMethods.expandASIPathName(txtProject.Text)
        End If
        APEnvironment.AutoSaveProjects = Me.AutoSaveProjects

        If APEnvironment.APControlsDisplayed Then
            ' Model
            If Not IO.Directory.Exists(txtAPModel.Text) Then
                MsgBox("The selected Default ZalvaNex AP Model directory does not exist.", MsgBoxStyle.Exclamation, "SimController")
                accept = False
            Else
                APEnvironment.DefaultAPModelDirectory = txtAPModel.Text
            End If

            anyChange = False   'assume no changes to server list
            ' Additions are applied before removals, and the pending lists are cleared so a later
            ' OK does not apply them again.
            If Me.addServerList.Count > 0 Then  'if we added servers
                anyChange = True
                For Each theServer In Me.addServerList
                    ZalvaNexAP.servers.Add(theServer)
                Next
                Me.addServerList.Clear()
            End If
            If Me.removeServersList.Count > 0 Then
                anyChange = True
                For Each theServerToRemove In Me.removeServersList
                    ZalvaNexAP.servers.Remove(theServerToRemove)
                Next
                Me.removeServersList.Clear()
            End If
            ' Sorting and refreshing the model forms happen only when the server list actually
            ' changed.
            If anyChange Then  ' A change has taken place
                ZalvaNexAP.servers.Sort() 'servers is an arraylist, this will put in Alpha/Port order
                ZalvaNexAP.refreshServersForAllModelForms()
            End If

            'Output
            APEnvironment.EncodingFormat = cboOutFormat.Text

            'Graphs
            Try
                ' Any exception from the graph options is swallowed, so graph settings are left as
                ' they were.
                Me.itsGraphOptions.Accept()
            Catch ex As Exception
                'dialog was not populated
            End Try

        End If

        If APEnvironment.AMControlsDisplayed Then
            ' Model
            If Not IO.Directory.Exists(txtAMModel.Text) Then
                MsgBox("The selected Default AutoMod Model directory does not exist.", MsgBoxStyle.Exclamation, "SimController")
                accept = False
            Else
                AMEnvironment.DefaultAMModelDirectory = txtAMModel.Text
            End If
            AMEnvironment.AutoModBackup = chkAMBackup.Checked

        End If

        ' The dialog closes only when every checked directory exists.
        If accept Then
            Me.Close()
        End If
    End Sub

End Class
