Imports System.IO

''' <summary>
''' The editor's main window. Each tab holds one template in a UC_Panel (top, right or front view);
''' casted points at the panel of the selected tab, and ListView1 lists its boxes, row i for bbox(i).
''' </summary>
Public Class frm_main
    ''' <summary>
    ''' Set when a template is opened; the panel's next paint fits the path into the window.
    ''' </summary>
    Public bFitnew As Boolean
    ''' <summary>
    ''' True while the rows are rebuilt, so the selection events of the rebuild are ignored.
    ''' </summary>
    Private bSkipSelect As Boolean

    Private Sub frm_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        read_dtrace_def()
        Me.Text = appname
        ComboBox2.SelectedIndex = 0
        add_template_tab()
    End Sub

    ''' <summary>
    ''' .gtx files given on the command line are opened once the controls are loaded.
    ''' </summary>
    Private Sub frm_main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        currentfile = My.Application.CommandLineArgs.ToArray
        For Each f As String In currentfile
            If f.ToLower.EndsWith(".gtx") Then open_file(IO.Path.GetFullPath(f))
        Next
    End Sub

    ''' <summary>
    ''' The preferences saved in dtrace.def, or the built-in ones when there is no such file.
    ''' </summary>
    Private Sub read_dtrace_def()
        If File.Exists("dtrace.def") Then
            defs = frm_preferences.read_defs("dtrace.def")
        Else
            defs = New Defaults
        End If
    End Sub

    ''' <summary>
    ''' Adds a tab with an empty template on a path of the checked style and makes it current.
    ''' </summary>
    Private Sub add_template_tab()
        Dim panel As New UC_Panel("top")
        panel.Dock = DockStyle.Fill
        c_mypanel.Add(panel)
        casted = panel
        Dim page As New TabPage("Untitled")
        page.Controls.Add(panel)
        TabControl1.TabPages.Add(page)
        TabControl1.SelectedTab = page
        set_path_style(whichtemplate())
    End Sub

    Public Sub open_file(ByVal _file As String)
        ' An empty, unchanged tab takes the template; otherwise it gets a tab of its own.
        If casted.m_template.count > 0 Or casted.m_template.changed Then add_template_tab()
        If read_gtx(_file) Then
            TabControl1.SelectedTab.Text = casted.m_template.name
            Me.Text = appname + " - '" + casted.m_template.name + "'"
            bFitnew = True
            casted.Refresh()
        End If
        show_selected()
    End Sub

    ''' <summary>
    ''' Rebuilds the rows of the current template from its boxes and keeps the selection.
    ''' </summary>
    Public Sub update_listview()
        Dim selected As New List(Of Integer)
        For Each i As Integer In ListView1.SelectedIndices
            selected.Add(i)
        Next
        bSkipSelect = True
        ListView1.Items.Clear()
        casted.m_arraylist.Clear()
        For i As Integer = 0 To casted.m_template.count - 1
            add_to_listview(i, True)
        Next
        For Each i As Integer In selected
            If i < ListView1.Items.Count Then ListView1.Items(i).Selected = True
        Next
        bSkipSelect = False
        show_selected()
    End Sub

    ''' <summary>
    ''' Shows the last selected box in the edit controls, or blanks them when none is selected.
    ''' </summary>
    Private Sub show_selected()
        Dim n As Integer = ListView1.SelectedIndices.Count
        btn_Duplicate.Enabled = n > 0
        btn_Delete.Enabled = n > 0
        If n = 0 Then
            btn_Shadow.Enabled = False
            mycontrol.show_hide_numeric(-1)
        Else
            Dim i As Integer = ListView1.SelectedIndices(n - 1)
            ' bSkip1 keeps the values shown from being written back into the selected boxes.
            bSkip1 = True
            mycontrol.show_hide_numeric(i)
            bSkip1 = False
            mycontrol.mycolorpicker.disable(False, i)
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If bSkipSelect Then Exit Sub
        show_selected()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab Is Nothing Then Exit Sub
        casted = TabControl1.SelectedTab.Controls(0)
        bSkipSelect = True
        ListView1.Items.Clear()
        ListView1.Items.AddRange(CType(casted.m_arraylist.ToArray(GetType(ListViewItem)), ListViewItem()))
        bSkipSelect = False
        show_selected()
        check_path_style(casted.m_path.a(0).style)
        ComboBox2.SelectedIndex = If(casted.m_template.arcfine, 1, 0)
        SaveToolStripMenuItem.Enabled = casted.m_template.changed
        Me.Text = appname + " - '" + TabControl1.SelectedTab.Text.TrimEnd("*"c) + "'"
        ' A tab shown again is fitted and drawn anew.
        bFitnew = True
        casted.Refresh()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If casted IsNot Nothing Then casted.m_template.arcfine = (ComboBox2.SelectedIndex = 1)
    End Sub

#Region "Path style"
    ''' <summary>
    ''' Checks the menu item of _style (an e_style value) alone, so that whichtemplate returns it.
    ''' </summary>
    Private Sub check_path_style(ByVal _style As Integer)
        ConveyorToolStripMenuItem.Checked = (_style = e_style.conveyor)
        PathMoverToolStripMenuItem.Checked = (_style = e_style.pathmover)
        ASRSToolStripMenuItem.Checked = (_style = e_style.asrs)
        PowerFreeToolStripMenuItem.Checked = (_style = e_style.powerandfree)
        BridgeCraneToolStripMenuItem.Checked = (_style = e_style.bridgecrane)
        PathWidth.N1.Value = CDec(casted.m_path.a(0).w)
    End Sub

    ''' <summary>
    ''' The outline colour name saved in the preferences for a path style.
    ''' </summary>
    Private Function style_color(ByVal _style As Integer) As String
        Select Case _style
            Case e_style.conveyor
                Return My.Settings.dtrConveyorColor
            Case e_style.pathmover
                Return My.Settings.dtrPathMoverColor
            Case e_style.asrs
                Return My.Settings.dtrASRSColor
            Case e_style.powerandfree
                Return My.Settings.dtrPowerandFreeColor
            Case Else
                Return My.Settings.dtrBridgeCraneColor
        End Select
    End Function

    ''' <summary>
    ''' Gives the current path the default size of _style and its outline colour, and lays the boxes
    ''' out again on it.
    ''' </summary>
    Private Sub set_path_style(ByVal _style As Integer)
        casted.m_path.a(0).style = _style
        casted.m_path.a(0).w = defs.def_cpp(_style).w
        casted.m_path.a(0).l = defs.def_cpp(_style).l
        casted.m_path.a(0).h = defs.def_cpp(_style).h
        casted.m_path.a(0).linecolor = get_color(255, style_color(_style))
        casted.TextBox1.Text = CStr(casted.m_path.a(0).w)
        casted.TextBox2.Text = CStr(casted.m_path.a(0).l)
        casted.TextBox3.Text = CStr(casted.m_path.a(0).h)
        check_path_style(_style)
        For i As Integer = 0 To casted.m_template.count - 1
            calc_draw_box(i)
        Next
        order_box()
        bFitnew = True
        casted.Refresh()
    End Sub

    Private Sub PathStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConveyorToolStripMenuItem.Click, PathMoverToolStripMenuItem.Click, PowerFreeToolStripMenuItem.Click, ASRSToolStripMenuItem.Click, BridgeCraneToolStripMenuItem.Click
        If sender Is ConveyorToolStripMenuItem Then
            set_path_style(e_style.conveyor)
        ElseIf sender Is PathMoverToolStripMenuItem Then
            set_path_style(e_style.pathmover)
        ElseIf sender Is PowerFreeToolStripMenuItem Then
            set_path_style(e_style.powerandfree)
        ElseIf sender Is ASRSToolStripMenuItem Then
            set_path_style(e_style.asrs)
        Else
            set_path_style(e_style.bridgecrane)
        End If
    End Sub
#End Region

#Region "Box commands"
    ''' <summary>
    ''' Duplicate and Shadow add a copy of each selected box at the end of the template.
    ''' </summary>
    Private Sub Duplicate_Shadow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Duplicate.Click, btn_Shadow.Click
        Dim selected As New List(Of Integer)
        For Each i As Integer In ListView1.SelectedIndices
            selected.Add(i)
        Next
        Dim first As Integer = casted.m_template.count
        For Each i As Integer In selected
            If sender Is btn_Shadow Then
                casted.m_template.bbox(i).toshadow()
            Else
                casted.m_template.bbox(i).duplicate()
            End If
            calc_draw_box(casted.m_template.count)
            add_to_listview(casted.m_template.count, True)
            casted.m_template.count += 1
        Next
        ' The new boxes end up selected, ready to be edited.
        For i As Integer = first To casted.m_template.count - 1
            ListView1.Items(i).Selected = True
        Next
        order_box()
        casted.Refresh()
    End Sub

    Private Sub btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Delete.Click
        Dim selected As New List(Of Integer)
        For Each i As Integer In ListView1.SelectedIndices
            selected.Add(i)
        Next
        ' From the last row up, so the rows still to go keep their index.
        selected.Sort()
        selected.Reverse()
        For Each i As Integer In selected
            remove_elem(i)
        Next
        ListView1.SelectedIndices.Clear()
        update_listview()
        casted.m_template.changed = True
        order_box()
        casted.Refresh()
    End Sub

    Private Sub frm_main_KeyDown_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, Me.KeyUp
        bKeyshift = e.Shift
        bKeycontrol = e.Control
        ' While Shift is held, a left drag in the view pans it.
        casted.Cursor = If(e.Shift, Cursors.SizeAll, Cursors.Default)
    End Sub
#End Region

#Region "File menu"
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim myopen As New OpenFileDialog
        myopen.Filter = "Graphic Templates(*.gtx)|*.gtx"
        myopen.InitialDirectory = My.Settings.dtrSaveDirectory
        If myopen.ShowDialog = Windows.Forms.DialogResult.OK Then open_file(myopen.FileName)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        savefile()
    End Sub

    ''' <summary>
    ''' Writes the current template as default.gtx into its own folder, else into the last save
    ''' folder, else into the working folder.
    ''' </summary>
    Private Sub SaveDefaultToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveDefaultToolStripMenuItem.Click
        Dim folder As String = casted.m_template.url
        If String.IsNullOrEmpty(folder) Then folder = My.Settings.dtrSaveDirectory
        If String.IsNullOrEmpty(folder) Then folder = CurDir()
        write_gtx(folder + IO.Path.DirectorySeparatorChar, casted.m_template.name, True)
    End Sub

    ''' <summary>
    ''' The preferences window writes dtrace.def when it is left with "Ok, Save"; otherwise the
    ''' preferences go back to what dtrace.def holds.
    ''' </summary>
    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
        Dim prefs As New frm_preferences
        If prefs.ShowDialog() <> Windows.Forms.DialogResult.OK Then read_dtrace_def()
        casted.m_path.a(0).linecolor = get_color(255, style_color(casted.m_path.a(0).style))
        casted.Refresh()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
#End Region

End Class
