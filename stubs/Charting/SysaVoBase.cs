// Stand-in for the charting library (SysaVo.ChartFX.Base): the drawing surface, persistence and
// adornment (border) contracts that the chart extensions and image borders are written against.
// Written from those callers; the chart in SysaVoChart.cs hosts them as the library would.
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SysaVo.ChartFX.Base
{
    // ---------------------------------------------------------------- drawing

    /// <summary>The drawing surface handed to extensions and adornments.</summary>
    public interface IGraphicsEx
    {
        Graphics Graphics { get; }
        SmoothFlags Smooth { get; set; }
        void DrawLine(Pen pen, int x1, int y1, int x2, int y2);
        void DrawRectangle(Pen pen, int x, int y, int width, int height);
        void DrawPolygon(Pen pen, Point[] points);
        void DrawPath(Pen pen, GraphicsPath path);
        void DrawArc(Pen pen, int x, int y, int width, int height, double startAngle, double sweepAngle);
        void FillRectangle(Brush brush, Rectangle rect);
        void FillRectangle(Brush brush, int x, int y, int width, int height);
        void FillRectangles(Brush brush, Rectangle[] rects);
        void FillPolygon(Brush brush, Point[] points);
        void FillPath(Brush brush, GraphicsPath path);
        void FillPie(Brush brush, ref Rectangle rect, double startAngle, double sweepAngle);
    }

    /// <summary>IGraphicsEx over a GDI+ Graphics; Smooth switches anti-aliasing.</summary>
    public class GraphicsEx : IGraphicsEx
    {
        public GraphicsEx(Graphics graphics) { Graphics = graphics; }

        public Graphics Graphics { get; set; }

        public SmoothFlags Smooth
        {
            get { return Graphics.SmoothingMode == SmoothingMode.AntiAlias ? SmoothFlags.All : SmoothFlags.None; }
            set { Graphics.SmoothingMode = value == SmoothFlags.None ? SmoothingMode.None : SmoothingMode.AntiAlias; }
        }

        public void DrawLine(Pen pen, int x1, int y1, int x2, int y2) { Graphics.DrawLine(pen, x1, y1, x2, y2); }
        public void DrawRectangle(Pen pen, int x, int y, int width, int height) { Graphics.DrawRectangle(pen, x, y, width, height); }
        public void DrawPolygon(Pen pen, Point[] points) { Graphics.DrawPolygon(pen, points); }
        public void DrawPath(Pen pen, GraphicsPath path) { Graphics.DrawPath(pen, path); }
        public void DrawArc(Pen pen, int x, int y, int width, int height, double startAngle, double sweepAngle)
        {
            if (width > 0 && height > 0) Graphics.DrawArc(pen, x, y, width, height, (float)startAngle, (float)sweepAngle);
        }
        public void FillRectangle(Brush brush, Rectangle rect) { Graphics.FillRectangle(brush, rect); }
        public void FillRectangle(Brush brush, int x, int y, int width, int height) { Graphics.FillRectangle(brush, x, y, width, height); }
        public void FillRectangles(Brush brush, Rectangle[] rects) { if (rects.Length > 0) Graphics.FillRectangles(brush, rects); }
        public void FillPolygon(Brush brush, Point[] points) { Graphics.FillPolygon(brush, points); }
        public void FillPath(Brush brush, GraphicsPath path) { Graphics.FillPath(brush, path); }
        public void FillPie(Brush brush, ref Rectangle rect, double startAngle, double sweepAngle)
        {
            if (rect.Width > 0 && rect.Height > 0) Graphics.FillPie(brush, rect, (float)startAngle, (float)sweepAngle);
        }
    }

    /// <summary>Rectangle and line helpers.</summary>
    public static class Util
    {
        public static void InflateRect(ref Rectangle rect, int dx, int dy)
        {
            rect.X -= dx;
            rect.Y -= dy;
            rect.Width += 2 * dx;
            rect.Height += 2 * dy;
        }

        /// <summary>True when the rectangle has no area (either size zero).</summary>
        public static bool IsRectEmpty(Rectangle rect) { return rect.Width == 0 || rect.Height == 0; }

        /// <summary>Clips the line p1-p2 to rect (Liang-Barsky); false when no part of it is inside.</summary>
        public static bool IntersectLineRect(ref Point p1, ref Point p2, ref Rectangle rect)
        {
            double t0 = 0, t1 = 1, dx = p2.X - p1.X, dy = p2.Y - p1.Y;
            double[] p = { -dx, dx, -dy, dy };
            double[] q = { p1.X - rect.Left, rect.Right - p1.X, p1.Y - rect.Top, rect.Bottom - p1.Y };
            for (int i = 0; i < 4; i++)
            {
                if (p[i] == 0) { if (q[i] < 0) return false; continue; }
                double t = q[i] / p[i];
                if (p[i] < 0) { if (t > t1) return false; if (t > t0) t0 = t; }
                else { if (t < t0) return false; if (t < t1) t1 = t; }
            }
            var a = new Point((int)Math.Round(p1.X + t0 * dx), (int)Math.Round(p1.Y + t0 * dy));
            var b = new Point((int)Math.Round(p1.X + t1 * dx), (int)Math.Round(p1.Y + t1 * dy));
            p1 = a;
            p2 = b;
            return true;
        }
    }

    // ---------------------------------------------------------------- persistence

    [Flags]
    public enum ObjFlags { None = 0, EmbedBegin = 1, Serializable = 2, Property = 4 }

    [Flags]
    public enum SaveFlags { None = 0, SetDefault = 1 }

    /// <summary>An object that saves and restores itself through a persistence archive.</summary>
    public interface IPersistable
    {
        void Serialize(bool saving, IPersistBase persist);
    }

    /// <summary>
    /// A persistence archive: each call writes the value under the name when saving and returns
    /// (or fills in) the stored value when restoring, the default when none is stored.
    /// </summary>
    public interface IPersistBase
    {
        int FileVersion { get; set; }
        SaveFlags Flags { get; }
        object Serialize(string name, object value);
        object Serialize(string name, object value, object defaultValue);
        object Serialize(string name, object value, object defaultValue, ObjFlags flags);
        void Serialize(string name, ref int value, int defaultValue);
        void Serialize(string name, ref bool value, bool defaultValue);
        void Serialize(string name, ref float value, float defaultValue);
        void Serialize(string name, ref Color value, Color defaultValue);
        void Serialize(string name, ref Image value, ObjFlags flags);
    }

    /// <summary>A description attribute whose text is looked up in a dictionary when one is set.</summary>
    [AttributeUsage(AttributeTargets.All)]
    public abstract class EldevexDescriptionBaseAttribute : DescriptionAttribute
    {
        protected EldevexDescriptionBaseAttribute(string description) : base(description) { }

        public abstract StringDictionary Dictionary { get; set; }

        public override string Description
        {
            get
            {
                var d = Dictionary;
                return d != null && d.ContainsKey(DescriptionValue) ? d[DescriptionValue] : DescriptionValue;
            }
        }
    }

    // ---------------------------------------------------------------- adornments (borders)

    /// <summary>Which part of an adornment a call is about.</summary>
    public enum AdornmentItem { Self, Slice, Mask }

    [Flags]
    public enum AdornmentFlags { None = 0, Ambient = 1, Needs3DGraphics = 2, MaskBorders = 4, DrawPlanes = 8, debug1 = 0x100 }

    /// <summary>The chart elements a border can ask its host to draw.</summary>
    public enum AdornmentElement { None, Title, Legend, ToolBar }

    /// <summary>The colour roles a frame ambient resolves.</summary>
    public enum ElementColor { Frame, Graph, Background, Border }

    /// <summary>The plain border styles.</summary>
    public enum BorderType { None, Flat, Raised, Sunken, Etched, Bump }

    /// <summary>The sides of the chart a border slice is drawn along; bit 0x200 marks the vertical ones.</summary>
    public enum InternalBorder { TOP = 0x100, BOTTOM = 0x101, LEFT = 0x200, RIGHT = 0x201 }

    /// <summary>
    /// The parts of an image border. The low five bits are the image slot of the part (0: derived
    /// from the neighbouring corners); FromBottom and ReverseX anchor it to the bottom or right edge.
    /// </summary>
    [Flags]
    public enum AdornmentPosition
    {
        MaskImageIndex = 0x1F,
        FromBottom = 0x100,
        ReverseX = 0x200,
        Slice = 0x400,
        TopLeft = 1, TopValueText = 2, TopRight = 3, LeftValueText = 4, RightValueText = 5 | ReverseX,
        BottomLeft = 6 | FromBottom, BottomValueText = 7 | FromBottom, BottomRight = 8 | FromBottom,
        MiddleLeft = 9, MiddleRight = 10,
        HorizontalSliceLeft = 9 | Slice, HorizontalSliceRight = 10 | Slice, VerticalSliceTop = 11 | Slice, VerticalSlice = 12 | Slice,
        VerticalSliceBottom = 13 | Slice, HorizontalSlice = 14 | Slice,
        MaskTopLeft = 15, MaskTopRight = 16, MaskBottomLeft = 17 | FromBottom, MaskBottomRight = 18 | FromBottom,
        MaskTopInvAlign = 19, MaskLeftInvAlign = 20, MaskRightInvAlign = 21 | ReverseX, MaskBottomInvAlign = 22 | FromBottom,
        Top = 0x1000, Middle = 0x2000, Bottom = 0x3000 | FromBottom, Left = 0x4000, Right = 0x5000 | ReverseX,
    }

    [Flags]
    public enum BorderFlags
    {
        None = 0, FixedType = 0x1, noMask = 0x2, drawBefore = 0x4, drawAfter = 0x8, lites3D = 0x10, partialExtended = 0x20,
        HasBackGrd = 0x40, HasBackGrdGradient = 0x80, OnlyCorners = 0x100, InternalSimpleRounded10 = 0x200, InternalSeperate = 0x400,
        HorizBackGrd = 0x800, VertBackGrd = 0x1000, HasExt = 0x2000, NeedMask = 0x4000, FillBackground = 0x8000, FixedByAmbient = 0x10000,
        invertVAlign = 0x20000,
    }

    [Flags]
    public enum SegmentFlags { None = 0, AreaLeft = 1, ScaleToRight = 2, AreaTop = 4, ScaleToBottom = 8 }

    /// <summary>How a border resource name is turned into a file name mask.</summary>
    [Flags]
    public enum NameMaskOptions
    {
        None = 0, dontKeepPath = 1, maskWithoutNum = 2, printNumber = 4,
        txt = dontKeepPath, internalTemplate = dontKeepPath | printNumber, masks = dontKeepPath | printNumber, prefixSuffix = dontKeepPath | printNumber,
    }

    [Flags]
    public enum PaintStateFlags { None = 0, calcMaxWidth = 1, state = 2, gradBack = 4, DisableBackground = 8 }

    /// <summary>What the host passes to an adornment's Draw and gets back from it.</summary>
    public struct AdornmentInfo
    {
        public bool bNoBack, bNoAdornment;
        public Color clrExternal, clrBack;
        public IAdornment adornmentBack;
        public Rectangle rBack;
        public IAdornmentHost host;
        public int nParam;
    }

    public struct PaintInfo
    {
        public IAdornment adornment;
        public IGraphicsEx gx;
        public IGraphicsEx graphics { get { return gx; } }
        public AdornmentInfo adornmentInfo;
    }

    /// <summary>The running state of one border paint.</summary>
    public struct PaintState
    {
        public PaintStateFlags m_flags;
        public int m_depth, m_rawHeightIn, m_maxHeightIn, m_maxHeightOut, m_depthIn, m_depthOut;
        public AdornmentPosition m_topLeft, m_topValue, m_topRight, m_bottomLeft, m_bottomValue, m_bottomRight, m_leftValue, m_rightValue;
        public Color m_clrBack, m_clrExternal;
        public bool m_invertAlign;
        public PaintStateFlags Flags { get { return m_flags; } }
        public Color BackgroundColor { get { return m_clrBack; } }
    }

    /// <summary>Resolves the colours of a frame from the chart's settings.</summary>
    public interface IFrameAmbient
    {
        Color GetElementColor(ElementColor element, Color defaultColor);
    }

    /// <summary>The chart as seen by its border.</summary>
    public interface IAdornmentHost
    {
        IFrameAmbient FrameAmbient { get; }
        void OnAdornmentDirty(bool layout, bool repaint);
        void DrawElement(IGraphicsEx graphics, AdornmentElement element, ref Rectangle bounds);
    }

    /// <summary>Something drawn around (or in slices through) the chart: a border.</summary>
    public interface IAdornment
    {
        Color Color { get; set; }
        AdornmentFlags Flags { get; }
        IAdornmentHost Host { get; set; }
        AdornmentFlags Draw(AdornmentItem item, IGraphicsEx gx, ref Rectangle rcInternal, ref AdornmentInfo adornmentInfo, ref PaintInfo paintInfo);
        void RecalcLayout(AdornmentItem item, ref Rectangle rcObserver, ref Rectangle rcInternal, int param);
        void GetInternalOffset(IAdornment host, InternalBorder placement, out int offset, out int depth);
    }

    /// <summary>Marks an adornment that can be the chart's border.</summary>
    public interface IBorderAdornment : IAdornment { }

    /// <summary>A plain border of a BorderType, drawn with ControlPaint.</summary>
    public class DefaultBorder : IBorderAdornment
    {
        readonly BorderType type;

        public DefaultBorder(BorderType type) { this.type = type; Color = SystemColors.ControlDark; }

        public Color Color { get; set; }
        public AdornmentFlags Flags { get { return AdornmentFlags.None; } }
        public IAdornmentHost Host { get; set; }
        int Width { get { return type == BorderType.None ? 0 : type == BorderType.Flat ? 1 : 2; } }

        public AdornmentFlags Draw(AdornmentItem item, IGraphicsEx gx, ref Rectangle rcInternal, ref AdornmentInfo adornmentInfo, ref PaintInfo paintInfo)
        {
            if (item != AdornmentItem.Self || type == BorderType.None) return AdornmentFlags.None;
            if (type == BorderType.Flat) using (var pen = new Pen(Color)) gx.DrawRectangle(pen, rcInternal.X, rcInternal.Y, rcInternal.Width - 1, rcInternal.Height - 1);
            else
            {
                var style = type == BorderType.Raised ? Border3DStyle.Raised : type == BorderType.Sunken ? Border3DStyle.Sunken : type == BorderType.Bump ? Border3DStyle.Bump : Border3DStyle.Etched;
                ControlPaint.DrawBorder3D(gx.Graphics, rcInternal, style);
            }
            rcInternal.Inflate(-Width, -Width);
            return AdornmentFlags.None;
        }

        public void RecalcLayout(AdornmentItem item, ref Rectangle rcObserver, ref Rectangle rcInternal, int param)
        {
            rcInternal = rcObserver;
            rcInternal.Inflate(-Width, -Width);
        }

        public void GetInternalOffset(IAdornment host, InternalBorder placement, out int offset, out int depth)
        {
            offset = 0;
            depth = Width;
        }
    }
}
