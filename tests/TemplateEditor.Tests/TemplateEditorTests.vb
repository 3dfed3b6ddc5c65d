''' <summary>
''' Drives the template editor as its user does: its main window opens hand-made .gtx files, and its
''' lists, buttons, spinners and menus edit and save them through Module1 and elem. The working
''' folder is a temp folder, since the preferences live in ./dtrace.def.
''' </summary>
Public Class TemplateEditorTests
    Implements IDisposable

    ''' <summary>
    ''' Opens a hand-written graphics template in the editor's main window and checks how its boxes
    ''' are read, laid out, edited and written back. Template holds one template, conv, with a solid
    ''' bed, curbing, rollers and legs, measured in Feet and Inches. Each test gets its own folder,
    ''' made the current directory in the constructor, and a fresh main window from Start. Dispose
    ''' drops the window through Finish and deletes the folder. Module state such as casted,
    ''' mycontrol, c_cbuttons and defs is shared by all tests, so Start resets the controls.
    ''' </summary>
    Private Const Template As String = _
        "<GRAPHICS_TEMPLATE_LIST><GRAPHICS_TEMPLATE name=""conv"">" & _
        "<SOLID name=""Bed""><COLOR value=""Yellow""/><HEIGHT value=""0.25"" unit=""Feet""/><CHANGE_WIDTH value=""0.5"" unit=""Feet""/></SOLID>" & _
        "<CURBING name=""Rails""><COLOR value=""LtGray""/><CURB_WIDTH value=""3"" unit=""Inches""/><CURB_HEIGHT value=""0.5"" unit=""Feet""/><START_CURB/><END_CURB/></CURBING>" & _
        "<ROLLER name=""Rollers""><COLOR value=""DkGray""/><RADIUS value=""0.1"" unit=""Feet""/><THICKNESS value=""0.2"" unit=""Feet""/><SPACING value=""0.5"" unit=""Feet""/><OFFSET_OBJECT/></ROLLER>" & _
        "<LEG name=""Legs""><COLOR value=""Blue""/><LEG_WIDTH value=""0.25"" unit=""Feet""/><LEG_THICKNESS value=""0.25"" unit=""Feet""/><SPACING value=""5"" unit=""Feet""/><SIDES value=""LEFT""/><TRANSPARENCY value=""3""/><TRANSLATE z=""0.5"" unit=""Feet""/></LEG>" & _
        "</GRAPHICS_TEMPLATE></GRAPHICS_TEMPLATE_LIST>"

    ''' <summary>
    ''' A new GUID per test instance keeps each test's files and dtrace.def apart.
    ''' </summary>
    Private ReadOnly m_Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "TemplateEditor.Tests", Guid.NewGuid.ToString("N"))
    Private m_Main As frm_main

    Public Sub New()
        Directory.CreateDirectory(m_Dir)
        Environment.CurrentDirectory = m_Dir
        Start()
    End Sub

    ' One main window per test, as at a start of the program; the module's controls go with it.
    Private Sub Start()
        ' The button list and the control panel live in a module and survive between tests, so
        ' they are emptied and replaced before the window is built.
        c_cbuttons.Clear()
        mycontrol = New UC_Control
        ' Reading the default instance builds a new frm_main once Finish has cleared the previous
        ' one.
        m_Main = My.MyProject.Forms.frm_main
        m_Main.Show()
        Application.DoEvents()
    End Sub

    Private Sub Finish()
        ' Assigning Nothing to a My.Forms default instance disposes that form, so the next Start
        ' builds a new one.
        My.MyProject.Forms.frm_main = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
        Directory.Delete(m_Dir, True)
    End Sub

    Private Function Open(ByVal name As String, ByVal text As String) As String
        Dim file As String = IO.Path.Combine(m_Dir, name)
        IO.File.WriteAllText(file, text)
        ' open_file is called directly, skipping the file dialog.
        m_Main.open_file(file)
        Application.DoEvents()
        Return file
    End Function

    Private Sub SelectRow(ByVal i As Integer)
        ' Clearing first leaves exactly one selected row, since setting Selected only adds to the
        ' selection.
        m_Main.ListView1.SelectedIndices.Clear()
        m_Main.ListView1.Items(i).Selected = True
        Application.DoEvents()
    End Sub

    ' The options of a box that the file keeps, in one comparable line.
    Private Shared Function Describe(ByVal b As elem.trace) As String
        ' Boxes are compared as single strings, so a failing assert shows every option side by
        ' side.
        Return String.Join("|", b.m_name, b.m_style, b.m_color, b.m_transparency, b.m_width, b.m_height, b.m_w_leg_curb, b.m_l_leg_roller, _
            b.m_h_roller_curb, b.m_interval, b.m_offsetw, b.m_moveh, b.m_sides, b.m_endcaps, b.m_offsetr, b.m_grounded, b.m_twodimension, b.m_floor_z_value)
    End Function

    <Fact>
    Public Sub OpenListsTheBoxesAndLaysThemOutOnThePath()
        Open("conv.gtx", Template)

        Assert.Equal("conv", m_Main.TabControl1.SelectedTab.Text)
        Assert.Equal(4, m_Main.ListView1.Items.Count)
        Assert.Equal("Rails", m_Main.ListView1.Items(1).Text)
        Dim boxes As elem.trace() = casted.m_template.bbox
        Assert.Equal(0.25, boxes(1).m_w_leg_curb, 9)      ' 3 Inches
        ' START_CURB and END_CURB together read as both end caps.
        Assert.Equal("both", boxes(1).m_endcaps)
        Assert.Equal(0.2, boxes(2).m_l_leg_roller, 9)     ' a radius of 0.1
        ' OFFSET_OBJECT sets m_offsetr.
        Assert.True(boxes(2).m_offsetr)
        ' Conveyor path 15 long: legs at 0, 5 and 10 plus the last one, on the left side only.
        Assert.Equal(4, boxes(3).m_count)
        Assert.Equal(2, boxes(1).m_count - 2)              ' two side curbs and two end caps
        ' The first paint fits the path into the window.
        Assert.False(m_Main.bFitnew)
    End Sub

    <Fact>
    Public Sub SavedTemplateReopensWithTheSameBoxes()
        Open("conv.gtx", Template)
        Dim before As New List(Of String)
        For Each b As elem.trace In casted.m_template.bbox
            before.Add(Describe(b))
        Next

        ' Writes copy.gtx into the test folder; the call takes the folder with a trailing
        ' separator and a bare name.
        write_gtx(m_Dir + IO.Path.DirectorySeparatorChar, "copy", False)
        m_Main.SaveDefaultToolStripMenuItem.PerformClick()
        Assert.True(IO.File.Exists(IO.Path.Combine(m_Dir, "default.gtx")))
        ' Reopening adds a second tab rather than replacing the first.
        m_Main.open_file(IO.Path.Combine(m_Dir, "copy.gtx"))

        Assert.Equal(2, m_Main.TabControl1.TabCount)
        Dim after As New List(Of String)
        For Each b As elem.trace In casted.m_template.bbox
            after.Add(Describe(b).Replace("|copy|", "|"))
        Next
        Assert.Equal(before, after)
    End Sub

    <Fact>
    Public Sub DuplicateAddsAnEqualBoxAndSelectsIt()
        Open("conv.gtx", Template)
        SelectRow(3)

        ' The duplicate is appended at the end and selected, and the tab title gets a star for the
        ' unsaved change.
        m_Main.btn_Duplicate.PerformClick()

        Assert.Equal(5, casted.m_template.count)
        Assert.Equal(Describe(casted.m_template.bbox(3)), Describe(casted.m_template.bbox(4)))
        Assert.Equal("Legs", m_Main.ListView1.Items(4).Text)
        Assert.True(m_Main.ListView1.Items(4).Selected)
        Assert.EndsWith("*", m_Main.TabControl1.SelectedTab.Text)
    End Sub

    <Fact>
    Public Sub ShadowAddsAFlatBlackGroundedCopyThatIsSavedAsAShadow()
        Open("conv.gtx", Template)
        SelectRow(0)

        ' The bed's shadow is appended as the fifth box.
        m_Main.btn_Shadow.PerformClick()

        Dim shadow As elem.trace = casted.m_template.bbox(4)
        Assert.Equal("Bed_shadow", shadow.m_name)
        Assert.Equal("solid_shadow", shadow.m_style)
        Assert.Equal("Black", shadow.m_color)
        Assert.Equal(8, shadow.m_transparency)
        Assert.True(shadow.m_grounded And shadow.m_twodimension)
        Assert.Equal(defs.def_cpp(e_style.conveyor).shadowdist, shadow.m_floor_z_value)
        ' The width offset of 0.5 comes from the bed's CHANGE_WIDTH.
        Assert.Equal(0.5, shadow.m_offsetw)

        write_gtx(m_Dir + IO.Path.DirectorySeparatorChar, "shadowed", False)
        Dim saved As New Xml.XmlDocument
        saved.Load(IO.Path.Combine(m_Dir, "shadowed.gtx"))
        ' The shadow is written as a SOLID_SHADOW element carrying FLATTEN and TWO_DIMENSION
        ' children.
        Dim node As Xml.XmlNode = saved.SelectSingleNode("//SOLID_SHADOW[@name='Bed_shadow']")
        Assert.NotNull(node.SelectSingleNode("FLATTEN"))
        Assert.NotNull(node.SelectSingleNode("TWO_DIMENSION"))
    End Sub

    <Fact>
    Public Sub SpinnersAndColourPickerEditTheSelectedBox()
        Open("conv.gtx", Template)
        SelectRow(0)
        ' The spinner starts at the bed's CHANGE_WIDTH of 0.5.
        Assert.Equal(0.5D, mycontrol.N3_1.Value)

        ' Row 3 of a solid is its width offset; the colour picker starts in colour mode.
        mycontrol.N3_1.Value = 2.5D
        ' Button5 sets the colour to Red.
        mycontrol.mycolorpicker.Button5.PerformClick()

        Assert.Equal(2.5, casted.m_template.bbox(0).m_offsetw)
        Assert.Equal("Red", casted.m_template.bbox(0).m_color)
        ' The list's fifth column shows the three offsets, each in brackets.
        Assert.Equal("[2.5] [0] [0]", m_Main.ListView1.Items(0).SubItems(4).Text)
        Assert.True(m_Main.ListView1.Items(0).Selected)
        Assert.True(m_Main.SaveToolStripMenuItem.Enabled)
        ' The boxes are laid out again: the bed is 2.5 wider than the 4 wide path.
        Assert.Equal(6.5, casted.m_template.bbox(0).squares(0).w(1), 9)
    End Sub

    <Fact>
    Public Sub SpinnerEditShowsAndStoresTheSameValueWhateverTheUnitSetting()
        Open("conv.gtx", Template)
        SelectRow(0)
        ' dtrUnits is a shared setting, so the Finally puts 1 back for later tests.
        My.MySettings.Default.dtrUnits = 2
        Try
            mycontrol.N3_1.Value = 2.5D
            ' Setting the second spinner also moves the first, and the box keeps the value as
            ' entered.
            mycontrol.N3_2.Value = 3.5D

            Assert.Equal(3.5, casted.m_template.bbox(0).m_offsetw)
            Assert.Equal(3.5D, mycontrol.N3_1.Value)
        Finally
            My.MySettings.Default.dtrUnits = 1
        End Try
    End Sub

    <Fact>
    Public Sub WidthOfALegIsReadAsItsOwnWidthBesideTheLegWidth()
        ' write_gtx writes a set width as WIDTH next to LEG_WIDTH.
        Open("conv.gtx", Template.Replace("<SIDES value=""LEFT""/>", "<WIDTH value=""6"" unit=""Feet""/><SIDES value=""LEFT""/>"))

        ' LEG_WIDTH stays in m_w_leg_curb, while WIDTH goes to m_width and sets m_wloose.
        Dim legs As elem.trace = casted.m_template.bbox(3)
        Assert.Equal(0.25, legs.m_w_leg_curb, 9)
        Assert.True(legs.m_wloose)
        Assert.Equal(6.0, legs.m_width)
    End Sub

    <Fact>
    Public Sub PathWidthAndPathStyleSetThePath()
        Open("conv.gtx", Template)

        ' The spinner writes the width into the first path segment and lays the boxes out again.
        m_Main.PathWidth.N1.Value = 6D
        Assert.Equal(6.0, casted.m_path.a(0).w)
        Assert.Equal(6.5, casted.m_template.bbox(0).squares(0).w(1), 9)   ' the bed is 0.5 wider

        ' The path mover style gives the path zero width and a purple line, and unchecks the
        ' conveyor item.
        m_Main.PathMoverToolStripMenuItem.PerformClick()
        Assert.Equal(CInt(e_style.pathmover), whichtemplate())
        Assert.Equal(0.0, casted.m_path.a(0).w)
        Assert.Equal(get_color(255, "Purple"), casted.m_path.a(0).linecolor)
        Assert.False(m_Main.ConveyorToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub FrameInTheViewSelectsTheBoxesItCrosses()
        Open("conv.gtx", Template)
        ' A rightward frame across the path's start in the top view.
        casted.m_banding = New Rectangle(casted.HScrollBar1.Value - 2, casted.VScrollBar1.Value - 2, 4, 4)

        ' find_elements selects the list rows of the boxes that the banding frame crosses.
        casted.find_elements()

        Assert.True(m_Main.ListView1.Items(0).Selected)       ' the bed covers the corner
        Assert.False(m_Main.ListView1.Items(2).Selected)      ' the first roller starts further in
    End Sub

    <Fact>
    Public Sub PreferencesSavedWithOkAreReadAtTheNextStart()
        Dim prefs As New frm_preferences
        prefs.Show()
        Application.DoEvents()
        ' 0.75 becomes the default solid height.
        prefs.SH_1.Value = 0.75D
        prefs.btn_oksave.PerformClick()
        prefs.Close()
        Assert.True(IO.File.Exists(IO.Path.Combine(m_Dir, "dtrace.def")))

        ' Replacing defs and restarting makes the value come from dtrace.def rather than from
        ' memory.
        defs = New Defaults
        Finish()
        Start()
        Assert.Equal(0.75, defs.defsolid.h)
    End Sub

    <Fact>
    Public Sub FloorOptionsSavedWithOkAreShownAgain()
        Dim prefs As New frm_preferences
        prefs.Show()
        Application.DoEvents()
        prefs.chk_drawfloor.Checked = True
        prefs.chk_loadlastfile.Checked = False
        prefs.btn_oksave.PerformClick()
        prefs.Close()

        ' A new preferences window reads the saved options back.
        prefs = New frm_preferences
        prefs.Show()
        Application.DoEvents()
        Assert.True(prefs.chk_drawfloor.Checked)
        Assert.False(prefs.chk_loadlastfile.Checked)
        Assert.True(defs.defform.drawfloor)
        prefs.Close()
    End Sub

    <Fact>
    Public Sub RestoreDefaultsShowsTheSelectedPathType()
        Dim prefs As New frm_preferences
        prefs.Show()
        Application.DoEvents()
        prefs.ComboBox1.SelectedItem = "Bridge Crane"

        ' Button8 restores the defaults of the chosen path type; its width of 10 shows both in the
        ' spinner and in def_cpp(4).
        prefs.Button8.PerformClick()

        Assert.Equal(10D, prefs.PathW_1.Value)
        Assert.Equal(10.0, defs.def_cpp(4).w)
        Assert.True(prefs.chk_loadlastfile.Checked)
        prefs.Close()
    End Sub
End Class
