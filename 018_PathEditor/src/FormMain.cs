/*
 * A movement-file path editor window: OpenFile empties the static tables it shares with ClassPath,
 * UCPanel, CPointType and ControlPoint, reads the file through MvtSystem, and builds one
 * registered ClassPath per GuidePath before refilling the list views and zooming the canvas.
 * Selection runs in one direction: the paths list fills UCPanel.SSelectedPathCollection,
 * SelectPathsLvpoints selects the points of those paths by path name, and PointsFromLists copies
 * that into SSelectedPointCollection for the canvas to draw. Two BackgroundWorkers place or remove
 * added points, and both finish in Worker_RunWorkerCompleted, which refills the point lists and
 * redraws. Because the tables are static, each open must clear them before building again.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

namespace PathEditor
{
    /// <summary>
    /// The main window: lists of paths, points, user specs and point types beside the canvas
    /// (UCPanel), which draws one ClassPath for each GuidePath of the loaded movement file.
    /// </summary>
    public class FormMain : Form
    {
        /// <summary>
        /// The paths the next worker run acts on, keyed by ClassPath.mId.
        /// </summary>
        public static Hashtable WorkerHash = new Hashtable();

        /// <summary>
        /// Public fields set in InitializeComponent; each of the three check boxes redraws the
        /// canvas when toggled.
        /// </summary>
        public CheckBox CheckBoxArrows;
        public CheckBox CheckBoxExisting;
        public CheckBox CheckBoxAdded;
        public ToolStripButton ButtonPan;
        public ToolStripButton ButtonZoom;
        public ListView lvpaths;
        public ListView lvPointsExist;
        public ListView lvpnts_added;
        public ListView lvuserspecs;
        public ListView lvcptypes;
        public BackgroundWorker BackGroundWorkerGenerate;
        public BackgroundWorker BackGroundWorkerDelete;
        public UCPanel ucPanel;

        /// <summary>
        /// The loaded movement system, or null when nothing is loaded or the last open failed; the
        /// open, save, restore and new-spec paths test for null before using it.
        /// </summary>
        private MvtSystem mMvt;
        /// <summary>
        /// The file given to the constructor; OnLoad opens it once the controls exist, and null
        /// opens nothing.
        /// </summary>
        private string mStartFile;
        private const string FileFilter = "Movement files (*.asy)|*.asy|All files (*.*)|*.*";

        public FormMain(string filename)
        {
            mStartFile = filename;
            InitializeComponent();
        }

        /// <summary>
        /// Opening waits for Load so the list views and canvas built by InitializeComponent are
        /// there to fill.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (mStartFile != null)
                OpenFile(mStartFile);
        }

        #region file

        /// <summary>
        /// Reads the file, keeps a first copy as name.orig, and builds a ClassPath for each path.
        /// </summary>
        private void OpenFile(string filename)
        {
            // Every shared table is emptied first, since point types, control points and
            // selections are static and would otherwise carry over from the previous file; a
            // failed open leaves them empty.
            foreach (ClassPath pth in ClassPath.sSimObjects.Values)
                pth.Dispose();
            ClassPath.sSimObjects.Clear();
            UCPanel.SSelectedPathCollection.Clear();
            CPointType.sCpointTypes.Clear();
            ControlPoint.sAllCPoints.Clear();
            lvpaths.Items.Clear();
            mMvt = null;
            try
            {
                // The .orig copy is only made when none exists, so it keeps the file as it was
                // before it was first opened here.
                if (!File.Exists(filename + ".orig"))
                    File.Copy(filename, filename + ".orig");
                MvtSystem mvt = new MvtSystem();
                mvt.readbefore(filename);
                // The reader stays open only when it stopped at the tail.
                if (mvt.asyReader.mystate == AsyReader.CPS_PLACED)
                    mvt.readafter();
                // The writer is attached only after the whole read succeeded.
                mvt.asyWriter = new AsyWriter(mvt);
                // mMvt is set last, so an exception anywhere in reading leaves it null and the
                // block after the catch builds no paths.
                mMvt = mvt;
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Open " + filename, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            if (mMvt != null)
            {
                // A point whose type is not defined gets that type with default values.
                string undefined = "";
                foreach (GuidePath gp in mMvt.gpathsHash.Values)
                    foreach (ControlPoint cp in gp.existingPoints)
                        if (!CPointType.sCpointTypes.ContainsKey(cp.type))
                        {
                            // Each entry is the point name and its type on its own line, e.g. "P7
                            // (type Dock)\n".
                            undefined += String.Format("{0} (type {1})\n", cp.name, cp.type);
                            new CPointType(new string[] { cp.type });
                        }
                if (undefined != "")
                    MessageBox.Show(this, "These control points name an undefined type; it is defined with default values:\n" + undefined,
                        "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                // Types named only by user specs get defaults too, but without a warning.
                foreach (UserSpec us in UserSpec.sUserSpecs.Values)
                    if (!CPointType.sCpointTypes.ContainsKey(us.controlpointtype))
                        new CPointType(new string[] { us.controlpointtype });
                // Paths are built only after every type they use exists.
                foreach (GuidePath gp in mMvt.gpathsHash.Values)
                    AddPath(gp);
                Text = "PathEditor - " + filename;
            }
            // These run even after a failed open, so the lists and canvas show the emptied state.
            FillTypes();
            FillPointLists();
            ucPanel.Zoom(UCPanel.ZoomType.All);
        }

        /// <summary>
        /// The canvas takes the file's units as they are; an arc turns counter-clockwise for a
        /// positive angle (tenths of a degree, as GuidePath.arc_length reads it) and starts
        /// square to its radius.
        /// </summary>
        private void AddPath(GuidePath gp)
        {
            // Worked arc example: centre (0,0), begin (10,0), angle 900 gives rx 10, ry 0, turn 1,
            // radius 10, start angle π − atan2(0,10) = π and sweep 900/3600·2π = π/2. With angle
            // −900, turn is −1, atan2(0,−10) = π, so the start angle is 0 and the sweep −π/2.
            ClassPath pth = new ClassPath(mMvt.mUnits);
            pth.GuidePath = gp;
            pth.mLvitem.Text = gp.name;
            pth.mLvitem.SubItems.Add(gp.type);
            // The length shows up to three decimals, e.g. 12.5 as "12.5".
            pth.mLvitem.SubItems.Add(gp.length().ToString("0.###"));
            pth.mLvitem.Tag = pth;
            if (gp.centerPoint != null)
            {
                double rx = gp.begPoint.getX() - gp.centerPoint.getX();
                double ry = gp.begPoint.getY() - gp.centerPoint.getY();
                int turn = gp.angle < 0 ? -1 : 1;
                pth.mPathstyle = turn < 0 ? ClassPath.ePathStyle.Clockwise : ClassPath.ePathStyle.CounterClockwise;
                pth.mRadius = (float)Math.Sqrt(rx * rx + ry * ry);
                pth.AngleSet((float)(Math.PI - Math.Atan2(-turn * ry, turn * rx)));
                pth.AngleSweepSet((float)(gp.angle / 3600 * 2 * Math.PI));
            }
            pth.PathSetup();
            // Registered under mId, the same key the selection tables use.
            ClassPath.sSimObjects[pth.mId] = pth;
            lvpaths.Items.Add(pth.mLvitem);
        }

        private void menuOpen_Click(object sender, EventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.Filter = FileFilter;
            if (dlg.ShowDialog(this) == DialogResult.OK)
                OpenFile(dlg.FileName);
        }

        /// <summary>
        /// Does nothing with no file loaded; a write error is reported in a message box instead of
        /// propagating.
        /// </summary>
        private void Save(string filename)
        {
            if (mMvt == null)
                return;
            try
            {
                mMvt.asyWriter.writeFile(filename);
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Save " + filename, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void menuSaveAs_Click(object sender, EventArgs e)
        {
            if (mMvt == null)
                return;
            SaveFileDialog dlg = new SaveFileDialog();
            dlg.Filter = FileFilter;
            // The dialog starts at the loaded file's name.
            dlg.FileName = mMvt.filename;
            if (dlg.ShowDialog(this) == DialogResult.OK)
                Save(dlg.FileName);
        }

        private void menuRestore_Click(object sender, EventArgs e)
        {
            if (mMvt == null)
                return;
            // After the writer's getOriginalFile, the file is reopened so every table and list is
            // rebuilt from it.
            string filename = mMvt.filename;
            mMvt.asyWriter.getOriginalFile(filename);
            OpenFile(filename);
        }

        #endregion file

        #region lists and selection

        /// <summary>
        /// set_lvitems refreshes each type's row before it is listed.
        /// </summary>
        private void FillTypes()
        {
            lvcptypes.Items.Clear();
            foreach (CPointType cpt in CPointType.sCpointTypes.Values)
            {
                cpt.set_lvitems();
                lvcptypes.Items.Add(cpt.mLvitem);
            }
        }

        /// <summary>
        /// The list items are each point's own mLvitem, tagged with the point so selection code can
        /// get back to it; Begin/EndUpdate hold repainting until both lists are filled, and the
        /// selection is then reapplied to the new items.
        /// </summary>
        private void FillPointLists()
        {
            lvPointsExist.BeginUpdate();
            lvpnts_added.BeginUpdate();
            lvPointsExist.Items.Clear();
            lvpnts_added.Items.Clear();
            foreach (ClassPath pth in ClassPath.sSimObjects.Values)
            {
                foreach (ControlPoint cp in pth.GuidePath.existingPoints)
                {
                    cp.mLvitem.Tag = cp;
                    lvPointsExist.Items.Add(cp.mLvitem);
                }
                foreach (ControlPoint cp in pth.GuidePath.addedPoints)
                {
                    cp.mLvitem.Tag = cp;
                    lvpnts_added.Items.Add(cp.mLvitem);
                }
            }
            lvPointsExist.EndUpdate();
            lvpnts_added.EndUpdate();
            SelectPathsLvpoints();
        }

        /// <summary>
        /// Selects in the point lists the points of the selected paths.
        /// </summary>
        public void SelectPathsLvpoints()
        {
            // Keyed by path name, because a point knows its path only through myPath.
            Hashtable names = new Hashtable();
            foreach (ClassPath pth in UCPanel.SSelectedPathCollection.Values)
                names[pth.GuidePath.name] = pth;
            foreach (ListView lv in new ListView[] { lvPointsExist, lvpnts_added })
                foreach (ListViewItem lvi in lv.Items)
                    lvi.Selected = names.ContainsKey(((ControlPoint)lvi.Tag).myPath);
            PointsFromLists();
        }

        /// <summary>
        /// The points selected in the lists are the ones the canvas shows as selected.
        /// </summary>
        private void PointsFromLists()
        {
            // Rebuilt from scratch and keyed by ControlPoint.mId, so points deselected in the
            // lists drop out.
            UCPanel.SSelectedPointCollection.Clear();
            foreach (ListView lv in new ListView[] { lvPointsExist, lvpnts_added })
                foreach (ListViewItem lvi in lv.Items)
                    if (lvi.Selected)
                        UCPanel.SSelectedPointCollection[((ControlPoint)lvi.Tag).mId] = lvi.Tag;
        }

        /// <summary>
        /// Marks every path selected in both the table and the list; it leaves the redraw to the
        /// caller.
        /// </summary>
        public void select_all()
        {
            foreach (ClassPath pth in ClassPath.sSimObjects.Values)
            {
                UCPanel.SSelectedPathCollection[pth.mId] = pth;
                pth.mLvitem.Selected = true;
            }
            SelectPathsLvpoints();
        }

        private void lvpaths_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Selections made by the canvas come with the focus elsewhere.
            if (!lvpaths.Focused)
                return;
            // The selection table is rebuilt from the list, so paths deselected there are dropped.
            UCPanel.SSelectedPathCollection.Clear();
            foreach (ListViewItem lvi in lvpaths.SelectedItems)
                UCPanel.SSelectedPathCollection[((ClassPath)lvi.Tag).mId] = lvi.Tag;
            SelectPathsLvpoints();
            ucPanel.DrawAll();
        }

        /// <summary>
        /// Reads the list selection once the click is done, then redraws the canvas.
        /// </summary>
        private void lvpoints_MouseUp(object sender, MouseEventArgs e)
        {
            PointsFromLists();
            ucPanel.DrawAll();
        }

        #endregion lists and selection

        #region specs, types and workers

        private void menuNewSpec_Click(object sender, EventArgs e)
        {
            // New specs default to the file's units, or feet with no file loaded.
            string units = mMvt != null && mMvt.mUnits != null ? mMvt.mUnits : "feet";
            string[] unitNames = { "inches", "feet", "miles", "micrometers", "millimeters", "centimeters", "meters", "kilometers" };
            string[] types = new string[CPointType.sCpointTypes.Count];
            CPointType.sCpointTypes.Keys.CopyTo(types, 0);
            string[] labels = { "Name", "Distance between points", "Units", "Squeeze distance", "Units", "Prefix", "Control point type" };
            // Each field sits at the same index as its label, and the indexes are read back below;
            // the unit combos only accept listed units, while the type combo is editable so a new
            // type name can be typed.
            Control[] fields = { new TextBox(), new TextBox(), NewCombo(unitNames, units, ComboBoxStyle.DropDownList), new TextBox(), NewCombo(unitNames, units, ComboBoxStyle.DropDownList),
                new TextBox(), NewCombo(types, "UserSpecDefault", ComboBoxStyle.DropDown) };
            // Default name counts existing specs, e.g. three specs give "Spec4".
            fields[0].Text = "Spec" + (UserSpec.sUserSpecs.Count + 1);
            fields[1].Text = "10";
            fields[3].Text = "2";
            fields[5].Text = "AP";

            Form dlg = new Form();
            dlg.Text = "New User Spec";
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog;
            dlg.MinimizeBox = dlg.MaximizeBox = false;
            dlg.StartPosition = FormStartPosition.CenterParent;
            dlg.AutoSize = true;
            dlg.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            TableLayoutPanel table = new TableLayoutPanel();
            table.ColumnCount = 2;
            table.AutoSize = true;
            for (int i = 0; i < labels.Length; i++)
            {
                Label label = new Label();
                label.Text = labels[i];
                label.AutoSize = true;
                fields[i].Width = 150;
                table.Controls.Add(label, 0, i);
                table.Controls.Add(fields[i], 1, i);
            }
            Button ok = new Button();
            ok.Text = "OK";
            ok.DialogResult = DialogResult.OK;
            Button cancel = new Button();
            cancel.Text = "Cancel";
            cancel.DialogResult = DialogResult.Cancel;
            table.Controls.Add(ok, 0, labels.Length);
            table.Controls.Add(cancel, 1, labels.Length);
            dlg.Controls.Add(table);
            dlg.AcceptButton = ok;
            dlg.CancelButton = cancel;
            // Cancel or closing the dialog creates nothing.
            if (dlg.ShowDialog(this) != DialogResult.OK)
                return;
            try
            {
                UserSpec us = new UserSpec(fields[0].Text.Trim());
                // double.Parse uses the current culture, and text it cannot read throws
                // FormatException, which lands in the same message as the checks below.
                us.distanceBetweenPoints = double.Parse(fields[1].Text);
                us.distanceunits = fields[2].Text;
                us.squeezeDistance = double.Parse(fields[3].Text);
                us.squeezeunits = fields[4].Text;
                us.prefix = fields[5].Text.Trim();
                us.controlpointtype = fields[6].Text.Trim();
                // !(x > 0) also rejects NaN, which a plain x <= 0 test would let through.
                if (us.name == "" || us.controlpointtype == "" || !(us.distanceBetweenPoints > 0))
                    throw new FormatException("A spec needs a name, a point type and a distance between points above zero.");
                UserSpec.Create(us, lvuserspecs);
                FillTypes();
            }
            catch (FormatException ex)
            {
                MessageBox.Show(this, ex.Message, "New User Spec", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// For an editable combo the text shows even when it is not an item, e.g.
        /// "UserSpecDefault"; for a drop-down list setting the text selects the matching item.
        /// </summary>
        private static ComboBox NewCombo(string[] items, string text, ComboBoxStyle style)
        {
            ComboBox combo = new ComboBox();
            combo.DropDownStyle = style;
            combo.Items.AddRange(items);
            combo.Text = text;
            return combo;
        }

        private void menuDeleteSpec_Click(object sender, EventArgs e)
        {
            // Only the first selected spec is deleted, by its name.
            if (lvuserspecs.SelectedItems.Count > 0)
                UserSpec.delete(lvuserspecs.SelectedItems[0].Text, lvuserspecs);
        }

        /// <summary>
        /// A type that a point or a spec still names stays, since the canvas draws by it.
        /// </summary>
        private void menuDeleteType_Click(object sender, EventArgs e)
        {
            // Only the last user found is reported, and a spec found after the points takes
            // precedence in the message.
            if (lvcptypes.SelectedItems.Count == 0)
                return;
            string name = lvcptypes.SelectedItems[0].Text;
            string user = null;
            foreach (ControlPoint cp in ControlPoint.sAllCPoints.Values)
                if (cp.type == name)
                    user = "point " + cp.name;
            foreach (UserSpec us in UserSpec.sUserSpecs.Values)
                if (us.controlpointtype == name)
                    user = "user spec " + us.name;
            if (user != null)
                MessageBox.Show(this, String.Format("Type {0} is used by {1}.", name, user), "Delete Point Type", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            else
                CPointType.delete(name, lvcptypes);
        }

        /// <summary>
        /// Runs on a worker thread with the UserSpec as its argument; the lists are refilled later
        /// by the completion handler on the UI thread.
        /// </summary>
        private void BackGroundWorkerGenerate_DoWork(object sender, DoWorkEventArgs e)
        {
            UserSpec us = (UserSpec)e.Argument;
            foreach (ClassPath pth in WorkerHash.Values)
            {
                // The points are numbered from 0 again, so the ones from an earlier spec go.
                RemoveAddedPoints(pth);
                // PathSetup has moved the path's ends to canvas units, so the canvas gives the length.
                mMvt.placeAddedPoints(pth.GuidePath, us, pth.LengthGet() / 100);
                pth.SizeControlPoints();
            }
        }

        /// <summary>
        /// The argument tells whether all paths lose their added points or the selected ones.
        /// </summary>
        private void BackGroundWorkerDelete_DoWork(object sender, DoWorkEventArgs e)
        {
            // True clears every path, false only the selected ones.
            Hashtable paths = (bool)e.Argument ? ClassPath.sSimObjects : UCPanel.SSelectedPathCollection;
            foreach (ClassPath pth in paths.Values)
                RemoveAddedPoints(pth);
        }

        /// <summary>
        /// Points leave the global table by name before the path's list is cleared, so sAllCPoints
        /// keeps no point its path no longer lists.
        /// </summary>
        private static void RemoveAddedPoints(ClassPath pth)
        {
            foreach (ControlPoint cp in pth.GuidePath.addedPoints)
                ControlPoint.sAllCPoints.Remove(cp.name);
            pth.GuidePath.addedPoints.Clear();
        }

        /// <summary>
        /// An exception from DoWork arrives as e.Error; the lists are refilled and redrawn even
        /// then, to show whatever the worker finished.
        /// </summary>
        private void Worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
                MessageBox.Show(this, e.Error.Message, "PathEditor", MessageBoxButtons.OK, MessageBoxIcon.Error);
            FillPointLists();
            ucPanel.DrawAll();
        }

        /// <summary>
        /// A request while the worker is busy is dropped, since RunWorkerAsync throws when called
        /// on a busy worker.
        /// </summary>
        private void RunDelete(bool all)
        {
            if (!BackGroundWorkerDelete.IsBusy)
                BackGroundWorkerDelete.RunWorkerAsync(all);
        }

        #endregion specs, types and workers

        /// <summary>
        /// Clicking an already checked Pan or Zoom button returns to Edit mode; the buttons' checks
        /// and the cursor always follow the mode, and Zoom loads its cursor from an embedded
        /// resource.
        /// </summary>
        private void SetMouseMode(UCPanel.MouseMode mode)
        {
            ucPanel.MMouseMode = mode;
            ButtonPan.Checked = mode == UCPanel.MouseMode.Pan;
            ButtonZoom.Checked = mode == UCPanel.MouseMode.Zoom;
            if (mode == UCPanel.MouseMode.Zoom)
                ucPanel.Cursor = new Cursor(GetType().Assembly.GetManifestResourceStream("PathEditor.magnify.cur"));
            else
                ucPanel.Cursor = mode == UCPanel.MouseMode.Pan ? Cursors.SizeAll : Cursors.Default;
        }

        /// <summary>
        /// HideSelection is off so selections stay visible while the canvas has the focus.
        /// </summary>
        private ListView NewList(TabControl tabs, string title, params string[] columns)
        {
            ListView lv = new ListView();
            lv.View = View.Details;
            lv.FullRowSelect = true;
            lv.HideSelection = false;
            lv.Dock = DockStyle.Fill;
            foreach (string column in columns)
                lv.Columns.Add(column, 80);
            TabPage page = new TabPage(title);
            page.Controls.Add(lv);
            tabs.TabPages.Add(page);
            return lv;
        }

        /// <summary>
        /// Every toggle starts checked and redraws the canvas when changed.
        /// </summary>
        private CheckBox NewCheck(string text)
        {
            CheckBox check = new CheckBox();
            check.Text = text;
            check.Checked = true;
            check.AutoSize = true;
            check.CheckedChanged += delegate { ucPanel.DrawAll(); };
            return check;
        }

        /// <summary>
        /// The split is added before the tool strip and menu so those two, docked at the top, are
        /// laid out first and the split fills what remains; SplitterDistance is set after adding.
        /// Clicking the canvas focuses it, which takes focus off the paths list so that its handler
        /// ignores selections the canvas makes. Dragging a user spec starts a copy drag of its list
        /// item.
        /// </summary>
        private void InitializeComponent()
        {
            MenuStrip menu = new MenuStrip();
            ToolStripMenuItem file = new ToolStripMenuItem("File");
            file.DropDownItems.Add(new ToolStripMenuItem("&Open...", null, menuOpen_Click) { ShortcutKeys = Keys.Control | Keys.O });
            file.DropDownItems.Add(new ToolStripMenuItem("&Save", null, delegate { if (mMvt != null) Save(mMvt.filename); }) { ShortcutKeys = Keys.Control | Keys.S });
            file.DropDownItems.Add("Save &As...", null, menuSaveAs_Click);
            file.DropDownItems.Add("&Restore Original", null, menuRestore_Click);
            file.DropDownItems.Add(new ToolStripSeparator());
            file.DropDownItems.Add("E&xit", null, delegate { Close(); });
            ToolStripMenuItem edit = new ToolStripMenuItem("Edit");
            edit.DropDownItems.Add("&New User Spec...", null, menuNewSpec_Click);
            edit.DropDownItems.Add("Delete User &Spec", null, menuDeleteSpec_Click);
            edit.DropDownItems.Add("Delete Point &Type", null, menuDeleteType_Click);
            edit.DropDownItems.Add("Delete Added Points of Selected Paths", null, delegate { RunDelete(false); });
            edit.DropDownItems.Add("Delete All Added Points", null, delegate { RunDelete(true); });
            menu.Items.Add(file);
            menu.Items.Add(edit);

            ButtonPan = new ToolStripButton("Pan");
            ButtonPan.Click += delegate { SetMouseMode(ButtonPan.Checked ? UCPanel.MouseMode.Edit : UCPanel.MouseMode.Pan); };
            ButtonZoom = new ToolStripButton("Zoom");
            ButtonZoom.Click += delegate { SetMouseMode(ButtonZoom.Checked ? UCPanel.MouseMode.Edit : UCPanel.MouseMode.Zoom); };
            CheckBoxArrows = NewCheck("Arrows");
            CheckBoxExisting = NewCheck("Existing points");
            CheckBoxAdded = NewCheck("Added points");
            ToolStrip tools = new ToolStrip();
            tools.Items.AddRange(new ToolStripItem[] { ButtonPan, ButtonZoom, new ToolStripSeparator(),
                new ToolStripControlHost(CheckBoxArrows), new ToolStripControlHost(CheckBoxExisting), new ToolStripControlHost(CheckBoxAdded) });

            TabControl tabs = new TabControl();
            tabs.Dock = DockStyle.Fill;
            lvpaths = NewList(tabs, "Paths", "Name", "Type", "Length");
            lvpaths.SelectedIndexChanged += lvpaths_SelectedIndexChanged;
            lvpaths.DoubleClick += delegate { ucPanel.Zoom(UCPanel.ZoomType.Selected); };
            lvPointsExist = NewList(tabs, "Existing Points", "Name", "Path", "Type");
            lvpnts_added = NewList(tabs, "Added Points", "Name", "Path", "Type");
            foreach (ListView lv in new ListView[] { lvPointsExist, lvpnts_added })
            {
                lv.MouseUp += lvpoints_MouseUp;
                lv.DoubleClick += delegate { ucPanel.Zoom(UCPanel.ZoomType.ControlPoint); };
            }
            lvuserspecs = NewList(tabs, "User Specs", "Name", "Distance", "Squeeze", "Prefix", "Type");
            lvuserspecs.ItemDrag += delegate(object sender, ItemDragEventArgs e) { lvuserspecs.DoDragDrop(e.Item, DragDropEffects.Copy); };
            lvcptypes = NewList(tabs, "Point Types", "Name", "Capacity", "Release", "Scale", "Color", "Name Rotate", "Name Scale", "Limit");

            ucPanel = new UCPanel();
            ucPanel.MyMainForm = this;
            ClassPath.MyMainForm = this;
            ucPanel.Dock = DockStyle.Fill;
            ucPanel.MouseDown += delegate { ucPanel.Focus(); };

            SplitContainer split = new SplitContainer();
            split.Dock = DockStyle.Fill;
            split.Panel1.Controls.Add(tabs);
            split.Panel2.Controls.Add(ucPanel);

            BackGroundWorkerGenerate = new BackgroundWorker();
            BackGroundWorkerGenerate.DoWork += BackGroundWorkerGenerate_DoWork;
            BackGroundWorkerGenerate.RunWorkerCompleted += Worker_RunWorkerCompleted;
            BackGroundWorkerDelete = new BackgroundWorker();
            BackGroundWorkerDelete.DoWork += BackGroundWorkerDelete_DoWork;
            BackGroundWorkerDelete.RunWorkerCompleted += Worker_RunWorkerCompleted;

            Text = "PathEditor";
            ClientSize = new System.Drawing.Size(1000, 650);
            Controls.Add(split);
            Controls.Add(tools);
            Controls.Add(menu);
            MainMenuStrip = menu;
            split.SplitterDistance = 340;
        }
    }
}
