// Stand-in for the charting library (SysaVo.ChartFX generation): the chart as the host of its
// border (an IAdornment) and its extensions (IExtensionX with paint, mouse and keyboard parts),
// calling them as the library would. Written from the extensions' and borders' callers.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using SysaVo.ChartFX.Base;
using SysaVo.ChartFX.Extensions;
using ToolBar = SysaVo.ChartFX.Base.ToolBar;

namespace SysaVo.ChartFX
{
    /// <summary>The extensions of a chart; adding one attaches it, removing one detaches it.</summary>
    public class ExtensionCollection : Collection<IExtensionX>
    {
        readonly Chart chart;
        internal ExtensionCollection(Chart chart) { this.chart = chart; }

        protected override void InsertItem(int index, IExtensionX item)
        {
            base.InsertItem(index, item);
            item.Attach(chart);
            chart.Invalidate();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Attach(null);
            base.RemoveItem(index);
            chart.Invalidate();
        }
    }

    public partial class Chart : IContainerX, IAdornmentHost, IFrameAmbient
    {
        /// <summary>The command whose sub-commands make up the context menu (the system menu).</summary>
        internal const int SystemMenuCommand = 29530;
        static readonly Color[] PaletteColors = { Color.Black, Color.White, Color.Red, Color.Green, Color.Blue, Color.Yellow, Color.Cyan, Color.Magenta,
            Color.Gray, Color.Silver, Color.Maroon, Color.DarkGreen, Color.Navy, Color.Olive, Color.Teal, Color.Purple };
        IAdornment border;
        ExtensionCollection extensions;
        readonly List<KeyValuePair<ToolBar, ToolStrip>> extensionBars = new List<KeyValuePair<ToolBar, ToolStrip>>();

        /// <summary>The border drawn around the chart (an image border, for instance), or null.</summary>
        public IAdornment BorderObject
        {
            get { return border; }
            set
            {
                border = value;
                if (value != null) value.Host = this;
                Invalidate();
            }
        }

        public ExtensionCollection Extensions
        {
            get
            {
                if (extensions == null) extensions = new ExtensionCollection(this);
                return extensions;
            }
        }

        internal Rectangle PlotBounds
        {
            get
            {
                int top = 0;
                foreach (Control c in Controls) if (c is ToolStrip && c.Visible) top += c.Height;
                var r = ClientRectangle;
                return Rectangle.FromLTRB(r.Left, r.Top + top, r.Right, r.Bottom);
            }
        }

        /// <summary>
        /// Draws the whole chart into bounds: the extensions' background pass, the border (the data
        /// go inside it), the extensions' before pass, the data, and the extensions' after pass.
        /// </summary>
        internal void DrawChart(Graphics g, Rectangle bounds)
        {
            Sync();
            var gx = new GraphicsEx(g);
            using (var back = new SolidBrush(BackColor)) g.FillRectangle(back, bounds);
            ForEachPaint(p => p.PaintBackground(gx, bounds, true, 0, 0));
            var inner = bounds;
            if (border != null)
            {
                var info = new AdornmentInfo { clrExternal = BackColor, clrBack = BackColor, bNoBack = true, host = this };
                var paint = new PaintInfo { adornment = border, gx = gx, adornmentInfo = info };
                border.Draw(AdornmentItem.Self, gx, ref inner, ref info, ref paint);
            }
            ForEachPaint(p => p.PaintBefore(gx, inner, true, 0, 0));
            Engine.Draw(g, inner);
            ForEachPaint(p => p.PaintAfter(gx, bounds, true, 0, 0));
        }

        /// <summary>The chart as export draws it: data, border and extensions, without the bars.</summary>
        Bitmap RenderChart(Size size)
        {
            var bmp = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height));
            using (var g = Graphics.FromImage(bmp)) DrawChart(g, new Rectangle(Point.Empty, bmp.Size));
            return bmp;
        }

        void ForEachPaint(Func<IPaintX, bool> pass)
        {
            if (extensions == null) return;
            foreach (var ext in extensions)
                if (ext is IPaintX && pass((IPaintX)ext)) break;
        }

        /// <summary>Offers a mouse event (0 down, 1 up, 2 move) to the extensions; true when one handled it.</summary>
        bool MouseToExtensions(MouseEventArgs e, int kind)
        {
            if (extensions == null) return false;
            foreach (var ext in extensions)
            {
                var m = ext as IMouseX;
                if (m != null && (kind == 0 ? m.MouseDown(e) : kind == 1 ? m.MouseUp(e) : m.MouseMove(e))) { Invalidate(); return true; }
            }
            return false;
        }

        bool KeyToExtensions(KeyEventArgs e, bool down)
        {
            if (extensions == null) return false;
            foreach (var ext in extensions)
            {
                var k = ext as IKeyboardX;
                if (k != null && (down ? k.KeyDown(e) : k.KeyUp(e))) { Invalidate(); return true; }
            }
            return false;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            if (!MouseToExtensions(e, 0)) base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (!MouseToExtensions(e, 2)) base.OnMouseMove(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (!KeyToExtensions(e, true)) base.OnKeyDown(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (!KeyToExtensions(e, false)) base.OnKeyUp(e);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (extensions != null) foreach (var ext in extensions) if (ext is IKeyboardX) ((IKeyboardX)ext).SetFocus(true);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            if (extensions != null) foreach (var ext in extensions) if (ext is IKeyboardX) ((IKeyboardX)ext).SetFocus(false);
        }

        void RebuildExtensionBars()
        {
            foreach (var pair in extensionBars)
            {
                pair.Value.Items.Clear();
                foreach (int id in pair.Key.Items) pair.Value.Items.Add(CommandItems.Make(pair.Key.Commands, id, false, null));
                pair.Value.Visible = pair.Key.Visible;
            }
        }

        // ---------------------------------------------------------------- IContainerX

        Control IContainerX.Window { get { return this; } }
        CommandBar IContainerX.Commands { get { return commands; } }
        ContainerXFlags IContainerX.Flags { get { return ContainerXFlags.None; } }

        void IContainerX.AddBar(ToolBar bar, bool first)
        {
            var strip = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden, Visible = bar.Visible };
            extensionBars.Add(new KeyValuePair<ToolBar, ToolStrip>(bar, strip));
            EventHandler dirty = delegate { barsDirty = true; Invalidate(); };
            bar.Changed += dirty;
            if (bar.Commands != null) bar.Commands.Changed += dirty;
            Controls.Add(strip);
            dirty(this, EventArgs.Empty);
        }

        int IContainerX.GetSpecialCommand(SpecialCommand command) { return SystemMenuCommand; }

        Color[] IContainerX.GetPaletteColors() { return (Color[])PaletteColors.Clone(); }

        void IContainerX.NavigateToUrl(string url, string window, bool navigate)
        {
            if (url != null && navigate) Process.Start(url);
            Cursor = url != null ? Cursors.Hand : Cursors.Default;
        }

        void IContainerX.Invalidate(Rectangle rect) { Invalidate(rect); }

        // ---------------------------------------------------------------- IAdornmentHost, IFrameAmbient

        IFrameAmbient IAdornmentHost.FrameAmbient { get { return this; } }

        void IAdornmentHost.OnAdornmentDirty(bool layout, bool repaint) { Invalidate(); }

        /// <summary>The title, legend and bars are drawn by the chart itself, so nothing is added here.</summary>
        void IAdornmentHost.DrawElement(IGraphicsEx graphics, AdornmentElement element, ref Rectangle bounds) { }

        /// <summary>A colour the border sets wins; else the frame is steel blue and the rest the chart's back colour.</summary>
        Color IFrameAmbient.GetElementColor(ElementColor element, Color defaultColor)
        {
            if (!defaultColor.IsEmpty) return defaultColor;
            return element == ElementColor.Frame ? Color.SteelBlue : element == ElementColor.Border ? Color.Black : BackColor;
        }
    }
}
