// Stand-in for the charting library (SysaVo.ChartFX generation): the Chart control and the objects it
// hands out. Written from the suite's callers; it draws its data through ChartingStandIn.ChartEngine,
// shows its commands on a tool bar, menu bar and context menu, and exports real files.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using ChartingStandIn;
using SysaVo.ChartFX.Base;
using ToolBar = SysaVo.ChartFX.Base.ToolBar;

namespace SysaVo.ChartFX
{
    /// <summary>
    /// A WinForms chart control that keeps its data and most display settings in a ChartEngine and
    /// draws through that engine both when painting and when printing. Most display setters update
    /// the engine or a field, then set the check of the matching command and invalidate. Changes to
    /// the CommandBar or to either ToolBar only mark the strips dirty, and OnPaint rebuilds them
    /// before drawing. Every click on the tool strip, menu strip or right-click menu goes through
    /// RunCommand, which flips a check, raises InternalCommand or UserCommand, and then applies a
    /// built-in command that no handler took. Text export writes the engine's tab-separated data,
    /// preceded by semicolon-prefixed settings lines when FileMask asks for more than Data. Import
    /// reads that text back, and its first settings line removes the commands the program added.
    /// </summary>
    public enum Gallery { Lines, Bar, Area, Scatter, Pie, Curve, Pareto, Step, Cube, Doughnut, Gantt, Pyramid, Radar, Surface, CurveArea, Contour, Bubble, Candlestick, HiLowClose, OpenHiLowClose }

    [Flags]
    public enum SmoothFlags { None = 0, Line = 1, Area = 2, Fill = 4, All = 7 }

    /// <summary>File formats of Export and Import; the numbers follow the order Text, Bitmap, Metafile.</summary>
    public enum FileFormat { Text = 0, Bitmap = 1, Metafile = 2 }

    /// <summary>What a text export holds beyond the data: any flag beside Data writes the chart's settings too.</summary>
    [Flags]
    public enum FileMask { Data = 1, Gallery = 2, Titles = 4, Legends = 8, Axes = 16, Options = 32, Colors = 64 }

    [Flags]
    public enum LegendBoxFlag { None = 0, Clustered = 4, ShowMarkers = 32 }

    public delegate void CommandUIEventHandler(object sender, CommandUIEventArgs e);
    public delegate void WHEventHandler(object sender, WHEventArgs e);

    public class CommandUIEventArgs : EventArgs
    {
        public CommandUIEventArgs(int id) { ID = id; }
        public int ID { get; private set; }
        public bool Handled { get; set; }
    }

    /// <summary>Passed to PrePaint; Handled skips the drawing.</summary>
    public class WHEventArgs : EventArgs
    {
        public bool Handled { get; set; }
    }

    public class ChangedByUserEventArgs : EventArgs { }

    public class Title
    {
        internal Action Changed;
        string text = "";

        public string Text
        {
            get { return text; }
            set { text = value ?? ""; if (Changed != null) Changed(); }
        }
    }

    public class TitleDockable : Title { }

    public class TitleCollection : IEnumerable
    {
        internal readonly List<TitleDockable> Items = new List<TitleDockable>();
        internal Action Changed;

        /// <summary>The title at index; titles up to it are created empty when the chart has fewer.</summary>
        public TitleDockable this[int index]
        {
            get
            {
                while (Items.Count <= index) Add(new TitleDockable());
                return Items[index];
            }
        }

        public int Count { get { return Items.Count; } }

        public void Add(TitleDockable title)
        {
            title.Changed = Changed;
            Items.Add(title);
            if (Changed != null) Changed();
        }

        public void AddRange(TitleDockable[] titles) { foreach (var t in titles) Add(t); }

        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }

    /// <summary>An axis: its labels (one per point on X), range, step and title. NaN range values mean automatic.</summary>
    public class Axis
    {
        readonly ChartEngine engine;
        readonly bool isX;
        readonly ArrayList yLabels = new ArrayList();

        internal Axis(ChartEngine engine, bool isX)
        {
            this.engine = engine;
            this.isX = isX;
            Title = new Title();
            Min = Max = Step = double.NaN;
        }

        public Title Title { get; private set; }
        public IList Label { get { return isX ? engine.PointLabels : yLabels; } }
        public ICollection CustomSteps { get { return isX ? engine.CustomSteps : null; } set { if (isX) engine.CustomSteps = value; } }
        public double LabelValue { get { return isX ? engine.LabelValue : 0; } set { if (isX) engine.LabelValue = value; } }
        public double Min { get { return isX ? double.NaN : engine.YMin; } set { if (!isX) engine.YMin = value; } }
        public double Max { get { return isX ? double.NaN : engine.YMax; } set { if (!isX) engine.YMax = value; } }
        public double Step { get { return isX ? engine.XStep : engine.YStep; } set { if (isX) engine.XStep = value; else engine.YStep = value; } }
        public int FirstLabel { get { return isX ? engine.FirstLabel : 0; } set { if (isX) engine.FirstLabel = value; } }
    }

    public class LegendBoxObject
    {
        public LegendBoxFlag Flags { get; set; }

        /// <summary>The legend is measured at each paint, so this only asks for a repaint.</summary>
        public void SizeToFit() { if (Owner != null) Owner.Invalidate(); }

        internal Control Owner;
    }

    public class DataSourceSettings
    {
        readonly Chart chart;
        object source;

        internal DataSourceSettings(Chart chart) { this.chart = chart; }

        /// <summary>Setting a source reads its data into the chart at once.</summary>
        public object DataSource
        {
            get { return source; }
            set { source = value; chart.LoadData(value); }
        }
    }

    /// <summary>Prints the drawn chart through a PrintDocument.</summary>
    public class Printer
    {
        readonly Chart chart;
        readonly PrintDocument document = new PrintDocument();

        internal Printer(Chart chart)
        {
            this.chart = chart;
            document.PrintPage += (s, e) => { chart.DrawChart(e.Graphics, e.MarginBounds); e.HasMorePages = false; };
        }

        public void Print() { document.Print(); }

        public void PrintDialog()
        {
            using (var dlg = new System.Windows.Forms.PrintDialog { Document = document })
                if (dlg.ShowDialog(chart) == DialogResult.OK) document.Print();
        }

        /// <summary>Mono's preview leaves its own controller on the document: it is put back so Print prints.</summary>
        public void PrintPreview()
        {
            var controller = document.PrintController;
            using (var dlg = new PrintPreviewDialog { Document = document }) dlg.ShowDialog(chart);
            document.PrintController = controller;
        }

        public void PageSetup()
        {
            using (var dlg = new PageSetupDialog { Document = document }) dlg.ShowDialog(chart);
        }
    }

    [ToolboxItem(true)]
    public partial class Chart : Control, ISupportInitialize
    {
        internal readonly ChartEngine Engine = new ChartEngine();
        readonly CommandBar commands = new CommandBar();
        readonly ToolBar toolBarObj, menuBarObj;
        readonly ToolStrip toolStrip = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
        readonly MenuStrip menuStrip = new MenuStrip { Dock = DockStyle.Top, Visible = false };
        bool barsDirty = true, cluster, updating;
        SmoothFlags smoothFlags;
        Gallery gallery = Gallery.Lines;
        object galleryObj;

        public event CommandUIEventHandler UserCommand;
        public event CommandUIEventHandler InternalCommand;
        public event WHEventHandler PrePaint;

        public Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
            Titles = new TitleCollection { Changed = () => Invalidate() };
            AxisX = new Axis(Engine, true);
            AxisY = new Axis(Engine, false);
            AxisX.Title.Changed = () => Invalidate();
            AxisY.Title.Changed = () => Invalidate();
            SerLegBoxObj = new LegendBoxObject { Owner = this };
            LegendBoxObj = new LegendBoxObject { Owner = this };
            DataSourceSettings = new DataSourceSettings(this);
            Printer = new Printer(this);
            FileMask = FileMask.Data;
            InitCommands();
            toolBarObj = new ToolBar(commands, (int)CommandID.Export, (int)CommandID.Copy, (int)CommandID.Print, 0,
                (int)CommandID.Gallery, (int)CommandID.DataPalette, (int)CommandID.Chart3D, (int)CommandID.Cluster, (int)CommandID.PointLabels,
                (int)CommandID.Smooth, 0, (int)CommandID.SerLegBox, (int)CommandID.LegendBox, (int)CommandID.DataEditor, (int)CommandID.Properties,
                0, (int)CommandID.Options, (int)CommandID.MenuBar);
            menuBarObj = new ToolBar(commands, (int)CommandID.File, (int)CommandID.Edit, (int)CommandID.Gallery, (int)CommandID.Options);
            menuBarObj.Visible = false;
            EventHandler dirty = delegate { barsDirty = true; Invalidate(); };
            commands.Changed += dirty;
            toolBarObj.Changed += dirty;
            menuBarObj.Changed += dirty;
            Controls.Add(toolStrip);
            Controls.Add(menuStrip);
            ContextMenus = true;
        }

        void InitCommands()
        {
            foreach (CommandID id in Enum.GetValues(typeof(CommandID))) commands.AddCommand((int)id).Text = id.ToString();
            var g = commands[(int)CommandID.Gallery];
            g.Style = CommandStyle.DropDown | CommandStyle.ShowText;
            foreach (Gallery kind in Enum.GetValues(typeof(Gallery))) g.SubCommandID.Items.Add((int)CommandID.Lines + (int)kind);
            commands[(int)CommandID.Options].SubCommandID.Items.AddRange(new[] { (int)CommandID.Chart3D, (int)CommandID.Cluster, (int)CommandID.PointLabels, (int)CommandID.Stacked, (int)CommandID.Smooth });
            commands[(int)CommandID.Edit].SubCommandID.Items.AddRange(new[] { (int)CommandID.Copy, (int)CommandID.CopyBitmap, (int)CommandID.CopyData, (int)CommandID.Properties });
            commands.AddCommand(SystemMenuCommand).Text = "Chart";
            commands[SystemMenuCommand].SubCommandID.Items.AddRange(new[] { (int)CommandID.Gallery, (int)CommandID.Options, (int)CommandID.Edit, 0, (int)CommandID.ToolBar, (int)CommandID.SerLegBox });
            commands[(int)CommandID.File].SubCommandID.Items.AddRange(new[] { (int)CommandID.Import, (int)CommandID.Export, 0, (int)CommandID.PageSetup, (int)CommandID.PrintPreview, (int)CommandID.Print, 0, (int)CommandID.CopyData });
            foreach (var id in new[] { CommandID.Chart3D, CommandID.Cluster, CommandID.PointLabels, CommandID.Smooth, CommandID.SerLegBox, CommandID.LegendBox, CommandID.ToolBar, CommandID.MenuBar, CommandID.Stacked })
                commands[(int)id].Style = CommandStyle.ToggleButton | CommandStyle.ShowText;
            foreach (Gallery kind in Enum.GetValues(typeof(Gallery)))
                commands[(int)CommandID.Lines + (int)kind].Style = CommandStyle.RadioButton | CommandStyle.ShowText;
        }

        // ---------------------------------------------------------------- properties

        public CommandBar Commands { get { return commands; } }
        public ToolBar ToolBarObj { get { return toolBarObj; } }
        public ToolBar MenuBarObj { get { return menuBarObj; } }
        public TitleCollection Titles { get; private set; }
        public Axis AxisX { get; private set; }
        public Axis AxisY { get; private set; }
        public LegendBoxObject SerLegBoxObj { get; private set; }
        public LegendBoxObject LegendBoxObj { get; private set; }
        public DataSourceSettings DataSourceSettings { get; private set; }
        public Printer Printer { get; private set; }
        public FileMask FileMask { get; set; }
        public bool Dirty { get; set; }

        /// <summary>The series legend texts, one per series.</summary>
        public IList SerLeg { get { return Engine.SeriesNames; } }

        public bool ToolBar
        {
            get { return toolBarObj.Visible; }
            set { toolBarObj.Visible = value; SetCheck(CommandID.ToolBar, value); }
        }

        public bool MenuBar
        {
            get { return menuBarObj.Visible; }
            set { menuBarObj.Visible = value; SetCheck(CommandID.MenuBar, value); }
        }

        public bool ContextMenus { get; set; }

        public int RightGap
        {
            get { return Engine.RightGap; }
            set { Engine.RightGap = value; Invalidate(); }
        }

        public Gallery Gallery
        {
            get { return gallery; }
            set
            {
                gallery = value;
                Engine.Kind = (Kind)(int)value;
                galleryObj = null;
                foreach (Gallery kind in Enum.GetValues(typeof(Gallery))) SetCheck((CommandID)((int)CommandID.Lines + (int)kind), kind == value);
                Invalidate();
            }
        }

        /// <summary>The settings object of the current gallery type (a GalleryObj.Pie for pie charts).</summary>
        public object GalleryObj
        {
            get
            {
                if (galleryObj == null) galleryObj = gallery == Gallery.Pie ? (object)new global::SysaVo.ChartFX.GalleryObj.Pie() : new object();
                return galleryObj;
            }
        }

        public bool Chart3D
        {
            get { return Engine.ThreeD; }
            set { Engine.ThreeD = value; SetCheck(CommandID.Chart3D, value); Invalidate(); }
        }

        public bool SerLegBox
        {
            get { return Engine.Legend; }
            set { Engine.Legend = value; SetCheck(CommandID.SerLegBox, value); Invalidate(); }
        }

        /// <summary>The point legend; this stand-in draws one legend box, the series legend.</summary>
        public bool LegendBox { get; set; }

        public bool Cluster
        {
            get { return cluster; }
            set { cluster = value; SetCheck(CommandID.Cluster, value); Invalidate(); }
        }

        public bool PointLabels
        {
            get { return Engine.ShowPointLabels; }
            set { Engine.ShowPointLabels = value; SetCheck(CommandID.PointLabels, value); Invalidate(); }
        }

        public SmoothFlags SmoothFlags
        {
            get { return smoothFlags; }
            set { smoothFlags = value; Engine.Smooth = value != SmoothFlags.None; SetCheck(CommandID.Smooth, Engine.Smooth); Invalidate(); }
        }

        void SetCheck(CommandID id, bool value)
        {
            if (commands.Contains((int)id) && commands[(int)id].Checked != value) commands[(int)id].Checked = value;
        }

        // ---------------------------------------------------------------- data

        internal void LoadData(object source)
        {
            Engine.Load(source);
            Invalidate();
        }

        public void BeginUpdate() { updating = true; }

        public void EndUpdate() { updating = false; Invalidate(); }

        public void BeginInit() { }

        public void EndInit() { }

        // ---------------------------------------------------------------- export and import

        /// <summary>Export with another enum whose numbers follow FileFormat's (Text 0, Bitmap 1, Metafile 2).</summary>
        public void Export(Enum format, Stream stream) { Export((FileFormat)Convert.ToInt32(format), stream); }

        public void Import(Enum format, Stream stream) { Import((FileFormat)Convert.ToInt32(format), stream); }

        /// <summary>Text writes tab-separated values (with the settings when FileMask asks for more than Data); Bitmap and Metafile write a PNG/BMP picture.</summary>
        public void Export(FileFormat format, Stream stream)
        {
            if (format == FileFormat.Text)
            {
                var w = new StreamWriter(stream);
                if ((FileMask & ~FileMask.Data) != 0) WriteSettings(w);
                Engine.WriteText(w);
                w.Flush();
            }
            else
                using (var bmp = RenderChart(ChartSize)) bmp.Save(stream, ImageFormat.Png);
        }

        public void Export(FileFormat format, string fileName)
        {
            if (format == FileFormat.Text) using (var fs = File.Create(fileName)) Export(format, fs);
            else
                using (var bmp = RenderChart(ChartSize))
                    bmp.Save(fileName, Path.GetExtension(fileName).ToLowerInvariant() == ".png" ? ImageFormat.Png : ImageFormat.Bmp);
        }

        /// <summary>Export to the clipboard.</summary>
        public void Export(FileFormat format)
        {
            if (format == FileFormat.Text)
            {
                var w = new StringWriter(CultureInfo.InvariantCulture);
                Engine.WriteText(w);
                Clipboard.SetText(w.ToString());
            }
            // Not disposed: Mono's clipboard hands the picture out later, when it is asked for it.
            else Clipboard.SetImage(RenderChart(ChartSize));
        }

        /// <summary>
        /// Reads what Export(Text) writes: the data and any settings lines. A layout (settings lines)
        /// replaces the commands the program added, which it adds again after the import.
        /// </summary>
        public void Import(FileFormat format, Stream stream)
        {
            if (format != FileFormat.Text) throw new NotSupportedException("Only text files can be imported.");
            bool layout = false;
            Engine.ReadText(new StreamReader(stream), (key, value) =>
            {
                if (!layout) { layout = true; commands.Items.RemoveAll(c => !IsBuiltIn(c.ID) && c.ID != SystemMenuCommand); }
                ReadSetting(key, value);
            });
            Invalidate();
        }

        /// <summary>Hands the titles to the engine before it draws.</summary>
        internal void Sync()
        {
            Engine.Title = Titles.Count > 0 ? Titles[0].Text : "";
            Engine.XTitle = AxisX.Title.Text;
            Engine.YTitle = AxisY.Title.Text;
        }

        Size ChartSize { get { return Width > 10 && Height > 10 ? ClientSize : new Size(640, 480); } }

        void WriteSettings(TextWriter w)
        {
            w.WriteLine(";Gallery\t" + Gallery);
            w.WriteLine(";Title\t" + (Titles.Count > 0 ? Titles[0].Text : ""));
            w.WriteLine(";AxisXTitle\t" + AxisX.Title.Text);
            w.WriteLine(";AxisYTitle\t" + AxisY.Title.Text);
            w.WriteLine(";Chart3D\t" + Chart3D);
            w.WriteLine(";SerLegBox\t" + SerLegBox);
            w.WriteLine(";LegendBox\t" + LegendBox);
            w.WriteLine(";Cluster\t" + Cluster);
            w.WriteLine(";PointLabels\t" + PointLabels);
            w.WriteLine(";SmoothFlags\t" + (int)SmoothFlags);
            w.WriteLine(";RightGap\t" + RightGap);
        }

        void ReadSetting(string key, string value)
        {
            switch (key)
            {
                case "Gallery": Gallery = (Gallery)Enum.Parse(typeof(Gallery), value); break;
                case "Title": if (Titles.Count == 0) Titles.Add(new TitleDockable()); Titles[0].Text = value; break;
                case "AxisXTitle": AxisX.Title.Text = value; break;
                case "AxisYTitle": AxisY.Title.Text = value; break;
                case "Chart3D": Chart3D = bool.Parse(value); break;
                case "SerLegBox": SerLegBox = bool.Parse(value); break;
                case "LegendBox": LegendBox = bool.Parse(value); break;
                case "Cluster": Cluster = bool.Parse(value); break;
                case "PointLabels": PointLabels = bool.Parse(value); break;
                case "SmoothFlags": SmoothFlags = (SmoothFlags)int.Parse(value, CultureInfo.InvariantCulture); break;
                case "RightGap": RightGap = int.Parse(value, CultureInfo.InvariantCulture); break;
            }
        }

        // ---------------------------------------------------------------- commands

        protected virtual void OnInternalCommand(CommandUIEventArgs e) { if (InternalCommand != null) InternalCommand(this, e); }

        protected virtual void OnUserCommand(CommandUIEventArgs e) { if (UserCommand != null) UserCommand(this, e); }

        protected virtual void OnChangedByUser(ChangedByUserEventArgs e) { }

        protected virtual void OnPrePaint(WHEventArgs e) { if (PrePaint != null) PrePaint(this, e); }

        static bool IsBuiltIn(int id) { return Enum.IsDefined(typeof(CommandID), id); }

        /// <summary>
        /// Runs a command as a click on the tool bar, menu bar or context menu does: a toggle or radio
        /// command changes its check first, then InternalCommand (built-in) or UserCommand (added) is
        /// raised, and a built-in command nobody handled is applied and reported as a change by the user.
        /// </summary>
        public void RunCommand(int id)
        {
            var cmd = commands[id];
            if (!cmd.Enabled) return;
            commands.RaiseCommand(id, -1);
            bool builtIn = IsBuiltIn(id);
            if (!builtIn)
            {
                if ((cmd.Style & CommandStyle.ToggleButton) != 0) cmd.Checked = !cmd.Checked;
                else if ((cmd.Style & CommandStyle.RadioButton) != 0) SelectRadio(id);
            }
            var e = new CommandUIEventArgs(id);
            if (builtIn) OnInternalCommand(e); else OnUserCommand(e);
            if (builtIn && !e.Handled && Apply(id)) OnChangedByUser(new ChangedByUserEventArgs());
        }

        /// <summary>Checks a radio command and unchecks the others of every command list that holds it.</summary>
        void SelectRadio(int id)
        {
            foreach (Command parent in commands.Items)
                if (parent.SubCommandID.Items.Contains(id))
                    foreach (int other in parent.SubCommandID.Items)
                        if (other != id && other != 0 && commands.Contains(other) && (commands[other].Style & CommandStyle.RadioButton) != 0) commands[other].Checked = false;
            commands[id].Checked = true;
        }

        bool Apply(int id)
        {
            if (id >= (int)CommandID.Lines && id <= (int)CommandID.OpenHiLowClose) { Gallery = (Gallery)(id - (int)CommandID.Lines); return true; }
            switch ((CommandID)id)
            {
                case CommandID.Chart3D: Chart3D = !Chart3D; return true;
                case CommandID.Cluster: Cluster = !Cluster; return true;
                case CommandID.PointLabels: PointLabels = !PointLabels; return true;
                case CommandID.Smooth: SmoothFlags = SmoothFlags == SmoothFlags.None ? SmoothFlags.Line : SmoothFlags.None; return true;
                case CommandID.SerLegBox: SerLegBox = !SerLegBox; return true;
                case CommandID.LegendBox: LegendBox = !LegendBox; return true;
                case CommandID.ToolBar: ToolBar = !ToolBar; return false;
                case CommandID.MenuBar: MenuBar = !MenuBar; return false;
                case CommandID.Print: Printer.PrintDialog(); return false;
                case CommandID.PrintPreview: Printer.PrintPreview(); return false;
                case CommandID.PageSetup: Printer.PageSetup(); return false;
                case CommandID.Copy:
                case CommandID.CopyBitmap: Export(FileFormat.Bitmap); return false;
                case CommandID.CopyData: Export(FileFormat.Text); return false;
                case CommandID.Export:
                    using (var dlg = new SaveFileDialog { Filter = "Text (*.txt)|*.txt|Bitmap (*.bmp)|*.bmp|PNG (*.png)|*.png" })
                        if (dlg.ShowDialog(this) == DialogResult.OK) Export(dlg.FilterIndex == 1 ? FileFormat.Text : FileFormat.Bitmap, dlg.FileName);
                    return false;
                case CommandID.Import:
                    using (var dlg = new OpenFileDialog { Filter = "Text (*.txt)|*.txt" })
                        if (dlg.ShowDialog(this) == DialogResult.OK) { using (var fs = File.OpenRead(dlg.FileName)) Import(FileFormat.Text, fs); return true; }
                    return false;
            }
            return false;
        }

        // ---------------------------------------------------------------- bars, menus, painting

        void RebuildBars()
        {
            barsDirty = false;
            Action<int, int> run = (id, sub) => RunCommand(id);
            toolStrip.Items.Clear();
            foreach (int id in toolBarObj.Items) toolStrip.Items.Add(CommandItems.Make(commands, id, false, run));
            toolStrip.Visible = toolBarObj.Visible;
            menuStrip.Items.Clear();
            foreach (int id in menuBarObj.Items) menuStrip.Items.Add(CommandItems.Make(commands, id, true, run));
            menuStrip.Visible = menuBarObj.Visible;
            RebuildExtensionBars();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (barsDirty) RebuildBars();
            if (updating) return;
            var wh = new WHEventArgs();
            OnPrePaint(wh);
            if (wh.Handled) return;
            DrawChart(e.Graphics, PlotBounds);
            base.OnPaint(e);
        }

        /// <summary>A right click (not taken by an extension) opens the system menu as the context menu.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (MouseToExtensions(e, 1)) return;
            base.OnMouseUp(e);
            if (e.Button != MouseButtons.Right || !ContextMenus) return;
            var menu = new ContextMenuStrip();
            foreach (int id in commands[SystemMenuCommand].SubCommandID.Items)
                menu.Items.Add(CommandItems.Make(commands, id, true, (i, sub) => RunCommand(i)));
            menu.Show(this, e.Location);
        }
    }
}

namespace SysaVo.ChartFX.GalleryObj
{
    /// <summary>Pie settings: slices under MinPercentage are drawn as they are (the stand-in keeps the value).</summary>
    public class Pie
    {
        public int MinPercentage { get; set; }
    }
}
