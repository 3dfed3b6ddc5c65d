// Stand-in for the charting library (ChartFX.WinForms generation): the Chart control that the
// statistics graphs use, its series, axes, titles, legend, commands and list data provider. Written
// from the suite's callers; it draws its data through ChartingStandIn.ChartEngine.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using ChartingStandIn;

namespace ChartFX.WinForms
{
    /// <summary>
    /// A Chart control holds one ChartEngine and hands it to the axis, legend, 3D, series and
    /// label-format objects, whose properties read and write the engine's settings directly. The
    /// chart's first title and the two axis titles are copied into the engine only just before a
    /// paint and before a copy command runs. Setting DataSourceSettings.DataSource loads the data
    /// at once and repaints, and Data.Clear empties the engine. A right click builds a menu from
    /// the sub-commands of PointMenuCommand. Choosing an item calls RunCommand, which raises
    /// UserCommand and then, unless Handled is set, copies the chart as a bitmap or its data as
    /// text to the clipboard.
    /// </summary>
    public enum Gallery { Lines, Bar, Area, Scatter, Pie, Curve, Pareto, Step, Cube, Doughnut, Gantt, Pyramid, Radar, Surface, CurveArea, Contour, Bubble, Candlestick, HiLowClose, OpenHiLowClose }

    public enum DockArea { Left = 2, Right = 3 }

    public enum MarkerShape { Rect, Diamond, Marble, Cross, HorizontalLine }

    /// <summary>What a mouse position is over.</summary>
    public enum HitType { None = 0, Background = 1, DataPoint = 4 }

    public delegate void CommandUIEventHandler(object sender, CommandUIEventArgs e);
    public delegate void HitTestEventHandler(object sender, HitTestEventArgs e);

    /// <summary>A mouse event with what it hit: the point of a data point, else -1.</summary>
    public class HitTestEventArgs : MouseEventArgs
    {
        public HitTestEventArgs(MouseEventArgs e, HitType hitType, int point)
            : base(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        {
            HitType = hitType;
            Point = point;
        }

        public HitType HitType { get; private set; }
        public int Point { get; private set; }
    }

    /// <summary>A command chosen from a chart menu, with what was under the mouse when the menu opened.</summary>
    public class CommandUIEventArgs : EventArgs
    {
        public CommandUIEventArgs(int commandId, HitType hitType, int point)
        {
            CommandId = commandId;
            HitType = hitType;
            Point = point;
        }

        public int CommandId { get; private set; }
        public HitType HitType { get; private set; }
        public int Point { get; private set; }
        public bool Handled { get; set; }
    }

    public class Command
    {
        public Command(int id)
        {
            ID = id;
            SubCommands = new List<int>();
            ImageIndex = -1;
            Enabled = Visible = true;
        }

        public int ID { get; private set; }
        public string Text { get; set; }
        public int ImageIndex { get; set; }
        public bool Enabled { get; set; }
        public bool Visible { get; set; }
        /// <summary>The IDs shown in this command's menu, -1 for a separator.</summary>
        public List<int> SubCommands { get; private set; }
    }

    public class CommandCollection : IEnumerable
    {
        internal readonly List<Command> Items = new List<Command>();

        /// <summary>The command with this ID, or null.</summary>
        public Command this[int id]
        {
            get
            {
                foreach (var c in Items) if (c.ID == id) return c;
                return null;
            }
        }

        /// <summary>Adds a command; a second command with the same ID replaces the first.</summary>
        public void Add(Command command)
        {
            Items.RemoveAll(c => c.ID == command.ID);
            Items.Add(command);
        }

        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }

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

        public TitleDockable this[int index] { get { return Items[index]; } }

        public int Count { get { return Items.Count; } }

        public void AddRange(TitleDockable[] titles)
        {
            foreach (var t in titles) { t.Changed = Changed; Items.Add(t); }
            if (Changed != null) Changed();
        }

        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }

    public class LabelsFormat
    {
        readonly ChartEngine engine;
        internal LabelsFormat(ChartEngine engine) { this.engine = engine; }

        /// <summary>Decimal places of the value labels (-1: as many as needed).</summary>
        public int Decimals { get { return engine.Decimals; } set { engine.Decimals = value; } }
    }

    public class Axis
    {
        readonly ChartEngine engine;
        readonly bool isX;

        internal Axis(ChartEngine engine, bool isX)
        {
            this.engine = engine;
            this.isX = isX;
            Title = new Title();
            LabelsFormat = new LabelsFormat(engine);
        }

        public Title Title { get; private set; }
        public LabelsFormat LabelsFormat { get; private set; }

        /// <summary>The angle of the X labels in degrees.</summary>
        public int LabelAngle
        {
            get { return isX ? engine.LabelAngle : 0; }
            set { if (isX) engine.LabelAngle = Math.Abs(value); }
        }
    }

    public class LegendBox
    {
        readonly ChartEngine engine;
        internal LegendBox(ChartEngine engine) { this.engine = engine; }

        public DockArea Dock
        {
            get { return engine.LegendRight ? DockArea.Right : DockArea.Left; }
            set { engine.LegendRight = value != DockArea.Left; }
        }

        public bool Visible { get { return engine.Legend; } set { engine.Legend = value; } }
    }

    public class View3D
    {
        readonly ChartEngine engine;
        internal View3D(ChartEngine engine) { this.engine = engine; }
        public bool Enabled { get { return engine.ThreeD; } set { engine.ThreeD = value; } }
    }

    /// <summary>How one series is drawn.</summary>
    public class PointAttributes
    {
        internal readonly SeriesStyle Style;
        internal PointAttributes(SeriesStyle style) { Style = style; }

        public Color Color { get { return Style.Color; } set { Style.Color = value; } }
        public string Text { get { return Style.Text; } set { Style.Text = value; } }
        public MarkerShape MarkerShape
        {
            get { return (MarkerShape)Enum.Parse(typeof(MarkerShape), Style.Marker); }
            set { Style.Marker = value.ToString(); }
        }
        public int MarkerSize { get { return Style.MarkerSize; } set { Style.MarkerSize = value; } }
    }

    public class SeriesAttributes : PointAttributes
    {
        internal SeriesAttributes(SeriesStyle style) : base(style) { }

        public Gallery Gallery { get { return (Gallery)Math.Max(0, Style.Kind); } set { Style.Kind = (int)value; } }
    }

    /// <summary>The attributes every series shares; Gallery is the chart's type.</summary>
    public class AllSeriesAttributes
    {
        readonly ChartEngine engine;
        internal AllSeriesAttributes(ChartEngine engine) { this.engine = engine; }
        public Gallery Gallery { get { return (Gallery)(int)engine.Kind; } set { engine.Kind = (Kind)(int)value; } }
    }

    public class SeriesAttributesCollection
    {
        readonly ChartEngine engine;
        internal SeriesAttributesCollection(ChartEngine engine) { this.engine = engine; }
        public SeriesAttributes this[int index] { get { return new SeriesAttributes(engine.Style(index)); } }
    }

    public class ChartData
    {
        readonly Chart chart;
        internal ChartData(Chart chart) { this.chart = chart; }

        public void Clear()
        {
            chart.Engine.Clear();
            chart.Invalidate();
        }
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
            set { source = value; chart.Engine.Load(value); chart.Invalidate(); }
        }
    }

    [ToolboxItem(true)]
    public class Chart : Control, ISupportInitialize
    {
        /// <summary>The command whose sub-commands make up the menu of a right click.</summary>
        internal const int PointMenuCommand = 29473, CopyBitmapCommand = 29474, CopyDataCommand = 29475;
        internal readonly ChartEngine Engine = new ChartEngine();
        HitType menuHit;
        int menuPoint = -1;

        public event CommandUIEventHandler UserCommand;
        public new event HitTestEventHandler MouseClick;

        public Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
            Engine.Kind = Kind.Lines;
            Titles = new TitleCollection { Changed = () => Invalidate() };
            AxisX = new Axis(Engine, true);
            AxisY = new Axis(Engine, false);
            LegendBox = new LegendBox(Engine);
            View3D = new View3D(Engine);
            AllSeries = new AllSeriesAttributes(Engine);
            Series = new SeriesAttributesCollection(Engine);
            Data = new ChartData(this);
            DataSourceSettings = new DataSourceSettings(this);
            Commands = new CommandCollection();
            var menu = new Command(PointMenuCommand) { Text = "Chart" };
            menu.SubCommands.AddRange(new[] { CopyBitmapCommand, CopyDataCommand });
            Commands.Add(menu);
            Commands.Add(new Command(CopyBitmapCommand) { Text = "Copy Chart" });
            Commands.Add(new Command(CopyDataCommand) { Text = "Copy Data" });
        }

        public TitleCollection Titles { get; private set; }
        public Axis AxisX { get; private set; }
        public Axis AxisY { get; private set; }
        public LegendBox LegendBox { get; private set; }
        public View3D View3D { get; private set; }
        public AllSeriesAttributes AllSeries { get; private set; }
        public SeriesAttributesCollection Series { get; private set; }
        public ChartData Data { get; private set; }
        public DataSourceSettings DataSourceSettings { get; private set; }
        public CommandCollection Commands { get; private set; }

        public void BeginInit() { }

        public void EndInit() { Invalidate(); }

        void Sync()
        {
            Engine.Title = Titles.Count > 0 ? Titles[0].Text : "";
            Engine.XTitle = AxisX.Title.Text;
            Engine.YTitle = AxisY.Title.Text;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Sync();
            Engine.Draw(e.Graphics, ClientRectangle);
            base.OnPaint(e);
        }

        HitType Hit(int x, int y, out int point)
        {
            int series;
            if (Engine.HitTest(x, y, out series, out point)) return HitType.DataPoint;
            return ClientRectangle.Contains(x, y) ? HitType.Background : HitType.None;
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            int point;
            var hit = Hit(e.X, e.Y, out point);
            if (MouseClick != null) MouseClick(this, new HitTestEventArgs(e, hit, point));
        }

        /// <summary>A right click opens the menu of the point-menu command, remembering what it was over.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button != MouseButtons.Right) return;
            menuHit = Hit(e.X, e.Y, out menuPoint);
            var menu = new ContextMenuStrip();
            foreach (int id in Commands[PointMenuCommand].SubCommands)
            {
                var cmd = Commands[id];
                if (id == -1) menu.Items.Add(new ToolStripSeparator());
                else if (cmd != null && cmd.Visible)
                {
                    int chosen = id;
                    var item = new ToolStripMenuItem(cmd.Text) { Enabled = cmd.Enabled };
                    item.Click += delegate { RunCommand(chosen, menuHit, menuPoint); };
                    menu.Items.Add(item);
                }
            }
            if (menu.Items.Count > 0) menu.Show(this, e.Location);
        }

        /// <summary>Runs a command as its menu item does: UserCommand first; the built-in copy commands run unless handled.</summary>
        public void RunCommand(int id, HitType hitType, int point)
        {
            var e = new CommandUIEventArgs(id, hitType, point);
            if (UserCommand != null) UserCommand(this, e);
            if (e.Handled) return;
            Sync();
            if (id == CopyBitmapCommand)
                using (var bmp = Engine.Render(Width > 10 && Height > 10 ? ClientSize : new Size(640, 480))) Clipboard.SetImage(bmp);
            else if (id == CopyDataCommand)
            {
                var w = new StringWriter(CultureInfo.InvariantCulture);
                Engine.WriteText(w);
                Clipboard.SetText(w.ToString());
            }
        }
    }
}

namespace ChartFX.WinForms.DataProviders
{
    /// <summary>A list of lists: each list of numbers is a series, a list of text the point labels.</summary>
    public class ListProvider : IEngineSource
    {
        readonly IEnumerable lists;

        public ListProvider(IEnumerable lists) { this.lists = lists; }

        void IEngineSource.Fill(ChartEngine engine) { engine.LoadLists(lists); }
    }
}
