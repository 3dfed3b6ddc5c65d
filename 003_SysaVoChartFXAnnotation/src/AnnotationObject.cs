/*
 * Defines the objects a user draws on a chart, together with their outline settings: a plain box,
 * a text box and an ellipse. Each object keeps a pen and a brush built from its fill colour and
 * its AnnotationBorder, and a border setter rebuilds them through its owner. A drag changes _rect
 * by offsets from _oldRect, and the final call commits the result. An object attached to the chart
 * records the client size and its rectangle, then scales from them on each paint. Hit testing
 * draws the object into a 5x5 bitmap around the point. Persistence saves the committed rectangle,
 * colours and visibility, and a clone gets its own border and drawing tools.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Windows.Forms;
using SysaVo.ChartFX.Base;
using SysaVo.ChartFX.Extensions;

namespace SysaVo.ChartFX.Annotation
{
	/// <summary>
	///		The outline of an annotation object: colour, width (also its margin) and dash style.
	/// </summary>
	public class AnnotationBorder
	{
		/// <summary>
		/// Every setter calls back to the owner, so its pen is rebuilt whenever the border changes.
		/// </summary>
		readonly AnnotationObject owner;
		Color color = Color.Black;
		int width = 1;
		DashStyle style = DashStyle.Solid;

		internal AnnotationBorder(AnnotationObject owner)
		{
			this.owner = owner;
		}

		public Color Color
		{
			get { return color; }
			set { color = value; owner.UpdateTools(); }
		}

		public int Width
		{
			get { return width; }
			// Clamped to at least 1, so setting 0 or -3 stores 1.
			set { width = Math.Max(1, value); owner.UpdateTools(); }
		}

		public DashStyle Style
		{
			get { return style; }
			set { style = value; owner.UpdateTools(); }
		}
	}

	/// <summary>
	///		An object placed on a chart by the annotation extension. _rect runs from the point where
	///		the object was started to the opposite corner, so its width or height may be negative;
	///		_oldRect holds it at the start of a drag (moves and resizes are offsets from it), and
	///		_committedRect once the drag is done.
	/// </summary>
	public abstract class AnnotationObject : IPersistable, IDisposable
	{
		protected internal Rectangle _rect;
		protected internal Rectangle _oldRect;
		protected internal Rectangle _committedRect;
		/// <summary>
		/// The committed rectangle saved by Rescale, so that Restore can put it back after
		/// printing.
		/// </summary>
		protected internal Rectangle _savedRect;
		protected internal Pen _pen;
		protected internal Brush _brush;
		protected internal Color _color = Color.Transparent;
		/// <summary>
		/// The border. Its width also serves as a margin: Bounds grows by it and TextRect shrinks
		/// by it.
		/// </summary>
		protected internal AnnotationBorder _margin;
		protected internal bool _selected;
		protected internal bool _visible = true;
		/// <summary>
		/// AllowMove needs both Move and Unlocked, and AllowModify needs both Editable and
		/// Unlocked. Only Unlocked and Editable can be changed through SetStdAttr(Enable).
		/// </summary>
		internal SelectionFlags _mutables = SelectionFlags.Unlocked | SelectionFlags.Editable | SelectionFlags.Move | SelectionFlags.Resize;
		protected internal IContainerX _chart;
		protected internal AttachPosition _attachment = AttachPosition.None;
		internal AnnotationGroup _group;
		/// <summary>
		/// Three slots read and written through StdAttr.ObjectString by index.
		/// </summary>
		readonly string[] _strings = new string[3];
		int _pattern;
		/// <summary>
		/// Client size and rectangle recorded when the object is attached or committed;
		/// ApplyAttachment scales from them.
		/// </summary>
		Size _attachClient;
		Rectangle _attachRect;

		protected AnnotationObject()
		{
			// The border must exist before UpdateTools, which reads its colour, width and style;
			// _chart is still null here, so its invalidation does nothing.
			_margin = new AnnotationBorder(this);
			UpdateTools();
		}

		/// <summary>
		/// Disposes the old pen and brush and builds new ones, so each change of colour or border
		/// allocates both again, then repaints the covered area.
		/// </summary>
		internal void UpdateTools()
		{
			if (_pen != null)
				_pen.Dispose();
			if (_brush != null)
				_brush.Dispose();
			_pen = new Pen(_margin.Color, _margin.Width);
			_pen.DashStyle = _margin.Style;
			_brush = new SolidBrush(_color);
			InvalidateObj();
		}

		#region Properties

		/// <summary>The fill colour (Transparent for none).</summary>
		public Color Color
		{
			get { return _color; }
			set { _color = value; UpdateTools(); }
		}

		public AnnotationBorder Border
		{
			get { return _margin; }
		}

		public bool Visible
		{
			get { return _visible; }
			set { _visible = value; InvalidateObj(); }
		}

		public AttachPosition AttachedPosition
		{
			get { return _attachment; }
		}

		public bool AllowMove
		{
			// Example: Move set with Unlocked cleared gives false.
			get { return (_mutables & (SelectionFlags.Move | SelectionFlags.Unlocked)) == (SelectionFlags.Move | SelectionFlags.Unlocked); }
		}

		public bool AllowModify
		{
			get { return (_mutables & (SelectionFlags.Editable | SelectionFlags.Unlocked)) == (SelectionFlags.Editable | SelectionFlags.Unlocked); }
		}

		public bool Selected
		{
			get { return _selected; }
		}

		/// <summary>The object's rectangle, normalized.</summary>
		public Rectangle Rectangle
		{
			// Example: a _rect of (50,40,-30,-20) reads as (20,20,30,20).
			get { return NormalizeRect(_rect); }
			// Assigning here commits the rectangle at once, unlike the drag methods.
			set { SetBounds(value, true); }
		}

		public Size Size
		{
			get { return NormalizeRect(_rect).Size; }
		}

		/// <summary>The area the object covers when drawn.</summary>
		protected internal virtual Rectangle Bounds
		{
			get
			{
				Rectangle r = NormalizeRect(_rect);
				// Example: with border width 2 the area grows by 2 on every side.
				r.Inflate(_margin.Width, _margin.Width);
				return r;
			}
		}

		#endregion

		#region Painting and hit testing

		/// <summary>Draws the object in r; hitTest is set when only the covered pixels matter.</summary>
		protected abstract void IntPaint(IGraphicsEx gx, bool hitTest, Rectangle r);

		internal void Paint(IGraphicsEx gx)
		{
			if (!_visible)
				return;
			// Runs before every draw, so an attached object follows a resized chart window.
			ApplyAttachment();
			// Subclasses receive the raw _rect and normalize it themselves.
			IntPaint(gx, false, _rect);
			if (_selected)
				ShowSelect(gx);
		}

		/// <summary>The outline of the object drawn reversibly on screen while it is dragged.</summary>
		protected internal virtual void PaintGhost(IGraphicsEx gx)
		{
			// Needs the container set by SetContainer.
			Control parent = _chart.Window;
			ControlPaint.DrawReversibleFrame(parent.RectangleToScreen(NormalizeRect(_rect)), parent.BackColor, FrameStyle.Dashed);
		}

		/// <summary>Black handles on the four corners.</summary>
		protected internal virtual void ShowSelect(IGraphicsEx gx)
		{
			// Each handle is a 6x6 square centred on a corner; IsHitToResize tests the same
			// squares.
			foreach (Point pt in Corners())
				gx.FillRectangle(Brushes.Black, new Rectangle(pt.X - 3, pt.Y - 3, 6, 6));
		}

		Point[] Corners()
		{
			// Order is top-left, top-right, bottom-left, bottom-right, matching the codes array in
			// IsHitToResize.
			return new Point[] { new Point(_rect.Left, _rect.Top), new Point(_rect.Right, _rect.Top), new Point(_rect.Left, _rect.Bottom), new Point(_rect.Right, _rect.Bottom) };
		}

		/// <summary>The corner handle under pt of a selected, resizable object, as the sides it moves.</summary>
		protected internal virtual HitFlag IsHitToResize(Point pt)
		{
			if (!_selected || !_visible || (_mutables & SelectionFlags.Resize) != SelectionFlags.Resize)
				return HitFlag.NoHit;
			// Entries are named after _rect's own sides. On a rectangle with negative width, the
			// handle drawn on the right on screen is _rect.Left, so it yields SizeLeft, and Resize
			// then moves that same side.
			HitFlag[] codes = {
				HitFlag.SizeUp | HitFlag.SizeLeft | HitFlag.ResizeTopLeft, HitFlag.SizeUp | HitFlag.SizeRight | HitFlag.ResizeTopRight,
				HitFlag.SizeDown | HitFlag.SizeLeft | HitFlag.ResizeBottomLeft, HitFlag.SizeDown | HitFlag.SizeRight | HitFlag.ResizeBottomRight };
			Point[] corners = Corners();
			// The first matching square wins, so on a very small object the overlapping handles
			// resolve to top-left first.
			for (int i = 0; i < 4; i++)
				if (new Rectangle(corners[i].X - 3, corners[i].Y - 3, 6, 6).Contains(pt))
					return codes[i];
			return HitFlag.NoHit;
		}

		/// <summary>True when the object draws a pixel within two pixels of pt.</summary>
		internal bool HitTest(Point pt)
		{
			// A quick reject: a point outside Bounds grown by 3 pixels cannot be hit.
			if (!_visible || !Rectangle.Inflate(Bounds, 3, 3).Contains(pt))
				return false;
			using (Bitmap bmp = new Bitmap(5, 5, PixelFormat.Format32bppArgb))
			{
				using (Graphics g = Graphics.FromImage(bmp))
				{
					// The shift puts pt at pixel (2,2); for pt (100,50) drawing is offset by
					// (-98,-48), so the 5x5 bitmap covers chart points 98..102 by 48..52.
					g.TranslateTransform(2 - pt.X, 2 - pt.Y);
					IntPaint(new GraphicsEx(g), true, _rect);
				}
				// Any pixel with non-zero alpha counts, so a Transparent fill leaves the inside of
				// a shape unhittable.
				for (int x = 0; x < 5; x++)
					for (int y = 0; y < 5; y++)
						if (bmp.GetPixel(x, y).A != 0)
							return true;
			}
			return false;
		}

		protected internal virtual void InvalidateObj()
		{
			// The 4-pixel inflation covers the selection handles, which reach 3 pixels past the
			// corners.
			if (_chart != null)
				_chart.Invalidate(Rectangle.Inflate(Bounds, 4, 4));
		}

		protected Rectangle NormalizeRect(Rectangle r)
		{
			return Rectangle.FromLTRB(Math.Min(r.Left, r.Right), Math.Min(r.Top, r.Bottom), Math.Max(r.Left, r.Right), Math.Max(r.Top, r.Bottom));
		}

		#endregion

		#region Geometry

		/// <summary>Adds a point while the object is being drawn; shapes made of points return Capture.</summary>
		protected internal virtual HitFlag AddVertex(int x, int y)
		{
			// The base object takes no points; shapes made of points override this to keep
			// capturing the mouse.
			return HitFlag.NoHit;
		}

		/// <summary>Moves the object by (x, y) from where the drag started.</summary>
		protected internal virtual void Move(int x, int y, bool final)
		{
			// Offsets are from _oldRect, not _rect, so repeated calls during a drag do not add up.
			// Example: _oldRect.X of 10 with moves of 5 and then 8 gives X 15, then 18.
			Rectangle r = _oldRect;
			r.Offset(x, y);
			_rect = r;
			if (final)
				CommitBounds();
		}

		/// <summary>Moves the sides named in hitState by (cx, cy) from where the drag started.</summary>
		protected internal virtual void Resize(int cx, int cy, bool final, HitFlag hitState)
		{
			// Example: _oldRect (10,10,40,20) with SizeUp and SizeLeft, cx 5, cy -4 gives
			// (15,6,35,24). Dragging past the opposite side leaves a negative width or height,
			// which drawing normalizes.
			Rectangle r = _oldRect;
			if ((hitState & HitFlag.SizeUp) == HitFlag.SizeUp) { r.Y += cy; r.Height -= cy; }
			if ((hitState & HitFlag.SizeDown) == HitFlag.SizeDown) r.Height += cy;
			if ((hitState & HitFlag.SizeLeft) == HitFlag.SizeLeft) { r.X += cx; r.Width -= cx; }
			if ((hitState & HitFlag.SizeRight) == HitFlag.SizeRight) r.Width += cx;
			_rect = r;
			if (final)
				CommitBounds();
		}

		protected internal virtual void SetBounds(Rectangle r, bool final)
		{
			_rect = r;
			if (final)
				CommitBounds();
		}

		/// <summary>Turns the object by 90 degrees about ptCenter (its own centre when empty).</summary>
		protected internal virtual void Rotate(bool right, Point ptCenter)
		{
			// The centre rounds up: for 0..40 by 0..20 it is (20,10).
			Rectangle r = NormalizeRect(_rect);
			if (ptCenter.IsEmpty)
				ptCenter = new Point((r.Left + r.Right + 1) / 2, (r.Top + r.Bottom + 1) / 2);
			// Only the two stored corners are turned, so the signs of the width and height follow
			// the turn.
			Point a = RotatePoint(new Point(_rect.Left, _rect.Top), right, ptCenter);
			Point b = RotatePoint(new Point(_rect.Right, _rect.Bottom), right, ptCenter);
			_rect = new Rectangle(a.X, a.Y, b.X - a.X, b.Y - a.Y);
			CommitBounds();
		}

		static Point RotatePoint(Point pt, bool right, Point c)
		{
			// Right maps (dx,dy) to (-dy,dx) about c. With y running down this is clockwise:
			// (10,0) becomes (0,10). Left maps (10,0) to (0,-10).
			return new Point(c.X + (right ? -(pt.Y - c.Y) : (pt.Y - c.Y)), c.Y - (right ? -(pt.X - c.X) : (pt.X - c.X)));
		}

		/// <summary>Mirrors the object: horz flips it top to bottom, else left to right; about axis, or in place when axis is negative.</summary>
		protected internal virtual void Flip(bool horz, int axis)
		{
			Rectangle r = _rect;
			if (horz)
			{
				// In place, top and bottom swap: (10,10,40,20) becomes Y 30, Height -20, which
				// covers the same area with reversed orientation. About axis 50 it becomes Y 90,
				// Height -20, which is 70..90.
				int top = axis < 0 ? r.Bottom : 2 * axis - r.Top;
				int bottom = axis < 0 ? r.Top : 2 * axis - r.Bottom;
				r.Y = top;
				r.Height = bottom - top;
			}
			else
			{
				int left = axis < 0 ? r.Right : 2 * axis - r.Left;
				int right = axis < 0 ? r.Left : 2 * axis - r.Right;
				r.X = left;
				r.Width = right - left;
			}
			_rect = r;
			CommitBounds();
		}

		protected void CommitBounds()
		{
			CommitBounds(false);
		}

		/// <summary>Makes _rect the committed rectangle; unless this comes from an attachment, an attached object keeps it as its new place.</summary>
		protected virtual void CommitBounds(bool fromAttach)
		{
			// Resetting _oldRect makes the next drag offset from here.
			_committedRect = _oldRect = _rect;
			// A user's edit of an attached object records the new place and client size, so later
			// window resizes scale from there.
			if (!fromAttach && _attachment != AttachPosition.None && _chart != null)
			{
				_attachClient = _chart.Window.ClientSize;
				_attachRect = _rect;
			}
		}

		/// <summary>Attaches the object to the chart's size: Center keeps it centred on the same relative point, Elastic scales it.</summary>
		internal void ArrangeObject(AttachPosition attach, AnnotationObject reference)
		{
			_attachment = attach;
			// Records the current client size and rectangle as the reference for scaling.
			if (_chart != null)
			{
				_attachClient = _chart.Window.ClientSize;
				_attachRect = _rect;
			}
		}

		void ApplyAttachment()
		{
			// Also guards against a zero or negative recorded size, which would divide by zero
			// below.
			if (_attachment == AttachPosition.None || _chart == null || _attachClient.Width <= 0 || _attachClient.Height <= 0)
				return;
			Size now = _chart.Window.ClientSize;
			if (now == _attachClient)
				return;
			// Example: attached at 400x300 with (100,60,40,20), and the window now 800x600.
			// Elastic gives (200,120,80,40). Center shifts by (120,70) to (220,130,40,20): the
			// centre goes from (120,70) to (240,140) while the size is kept.
			double fx = (double)now.Width / _attachClient.Width, fy = (double)now.Height / _attachClient.Height;
			Rectangle r = _attachRect;
			if (_attachment == AttachPosition.Elastic)
				r = new Rectangle((int)(r.X * fx), (int)(r.Y * fy), (int)(r.Width * fx), (int)(r.Height * fy));
			else
				r.Offset((int)((r.X + r.Width / 2.0) * (fx - 1)), (int)((r.Y + r.Height / 2.0) * (fy - 1)));
			// Goes through Move and Resize, so subclass overrides apply. _oldRect is set to the
			// current rectangle before each call because both offset from it.
			Rectangle start = _rect;
			_oldRect = start;
			Move(r.X - start.X, r.Y - start.Y, false);
			if (_attachment == AttachPosition.Elastic)
			{
				_oldRect = _rect;
				Resize(r.Width - _rect.Width, r.Height - _rect.Height, false, HitFlag.SizeDown | HitFlag.SizeRight);
			}
			// The fromAttach commit keeps the recorded reference, so successive resizes scale from
			// it and do not compound.
			CommitBounds(true);
		}

		/// <summary>Scales the object from one resolution to another (printing); Restore undoes it.</summary>
		protected internal virtual bool Rescale(Point newRes, Point oldRes)
		{
			if (newRes == oldRes)
				return false;
			// Integer scaling truncates. Example: old 96, new 600, X 10 gives 62.
			_savedRect = _committedRect;
			_rect = new Rectangle(_rect.X * newRes.X / oldRes.X, _rect.Y * newRes.Y / oldRes.Y, _rect.Width * newRes.X / oldRes.X, _rect.Height * newRes.Y / oldRes.Y);
			_committedRect = _oldRect = _rect;
			return true;
		}

		protected internal virtual void Restore()
		{
			_rect = _savedRect;
			// Committed as an attachment so that restoring does not replace the attachment
			// reference.
			CommitBounds(true);
		}

		internal void SetContainer(IContainerX container)
		{
			// Until this is set, invalidation, attachment and PaintGhost have no window to work
			// with.
			_chart = container;
		}

		#endregion

		#region Standard attributes

		/// <summary>Reads a standard attribute; ObjectString index 1 is the link address and 2 its target window.</summary>
		public object GetStdAttr(StdAttr attr, int index)
		{
			switch (attr)
			{
				case StdAttr.Color: return _color;
				case StdAttr.Border: return _margin.Width > 0;
				case StdAttr.BorderColor: return _margin.Color;
				case StdAttr.BorderWidth: return _margin.Width;
				case StdAttr.BorderStyle: return _margin.Style;
				case StdAttr.Attach: return _attachment;
				// Only the Unlocked and Editable bits; the controller's Lock command reads and
				// rewrites them here.
				case StdAttr.Enable: return _mutables & (SelectionFlags.Unlocked | SelectionFlags.Editable);
				// An index outside 0..2 returns null.
				case StdAttr.ObjectString: return index >= 0 && index < _strings.Length ? _strings[index] : null;
				case StdAttr.Visible: return _visible;
				case StdAttr.Pattern: return _pattern;
			}
			return null;
		}

		public void SetStdAttr(StdAttr attr, int index, object value)
		{
			switch (attr)
			{
				case StdAttr.Color: Color = (Color)value; break;
				// False resets the width to 1, the smallest width; true leaves it unchanged.
				case StdAttr.Border: if (!(bool)value) _margin.Width = 1; break;
				case StdAttr.BorderColor: _margin.Color = (Color)value; break;
				case StdAttr.BorderWidth: _margin.Width = Convert.ToInt32(value); break;
				case StdAttr.BorderStyle: _margin.Style = (DashStyle)value; break;
				case StdAttr.Attach: ArrangeObject((AttachPosition)value, null); break;
				case StdAttr.Enable:
					// Replaces only the Unlocked and Editable bits; Move and Resize stay as they
					// were.
					_mutables = (_mutables & ~(SelectionFlags.Unlocked | SelectionFlags.Editable)) | ((SelectionFlags)value & (SelectionFlags.Unlocked | SelectionFlags.Editable));
					break;
				// The index must be 0..2; any other index throws IndexOutOfRangeException.
				case StdAttr.ObjectString: _strings[index] = (string)value; break;
				case StdAttr.Visible: Visible = (bool)value; break;
				case StdAttr.Pattern: _pattern = Convert.ToInt32(value); break;
			}
			InvalidateObj();
		}

		#endregion

		#region Persistence and disposal

		void IPersistable.Serialize(bool saving, IPersistBase persist)
		{
			Serialize(saving, persist);
		}

		protected virtual void Serialize(bool saving, IPersistBase pers)
		{
			// The committed rectangle is saved, so a drag in progress is not persisted.
			int x = _committedRect.X, y = _committedRect.Y, w = _committedRect.Width, h = _committedRect.Height;
			pers.Serialize("X", ref x, 0);
			pers.Serialize("Y", ref y, 0);
			pers.Serialize("Width", ref w, 0);
			pers.Serialize("Height", ref h, 0);
			pers.Serialize("Color", ref _color, Color.Transparent);
			// Properties cannot be passed by ref, so border values go through locals and are
			// applied after a load through the setters, which rebuild the pen.
			Color borderColor = _margin.Color;
			int borderWidth = _margin.Width;
			pers.Serialize("BorderColor", ref borderColor, Color.Black);
			pers.Serialize("BorderWidth", ref borderWidth, 1);
			// Uses the overload that returns the value; the setter rebuilds the tools in both
			// directions.
			_margin.Style = (DashStyle)pers.Serialize("BorderStyle", _margin.Style, DashStyle.Solid);
			pers.Serialize("Visible", ref _visible, true);
			if (!saving)
			{
				_margin.Color = borderColor;
				_margin.Width = borderWidth;
				_rect = new Rectangle(x, y, w, h);
				// Committed as from an attachment, so loading does not record a new attachment
				// reference.
				CommitBounds(true);
			}
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		protected virtual void Dispose(bool disposing)
		{
			// Fields are nulled after disposal, so a second Dispose skips them.
			// AnnotationList.delete calls this after removing the object.
			if (_pen != null)
				_pen.Dispose();
			if (_brush != null)
				_brush.Dispose();
			_pen = null;
			_brush = null;
		}

		/// <summary>A copy with its own pen and brush, placed dx, dy from this one (for paste).</summary>
		internal AnnotationObject CloneOffset(int dx, int dy)
		{
			AnnotationObject copy = (AnnotationObject)MemberwiseClone();
			// MemberwiseClone would share the original's border, whose owner is the original, so
			// the copy gets a fresh border.
			copy._margin = new AnnotationBorder(copy);
			copy._margin.Color = _margin.Color;
			copy._margin.Width = _margin.Width;
			copy._margin.Style = _margin.Style;
			// Nulling first stops UpdateTools from disposing the original's pen and brush, which
			// the clone still references.
			copy._pen = null;
			copy._brush = null;
			// Paste selects the copy through the selection list, which sets this flag again.
			copy._selected = false;
			copy._group = null;
			copy.UpdateTools();
			// Move offsets from _oldRect, so it is set to the copy's place first; copy passes 0,0
			// and paste passes 10,10.
			copy._oldRect = copy._rect;
			copy.Move(dx, dy, true);
			return copy;
		}

		#endregion
	}

	/// <summary>A box with text.</summary>
	public class AnnotationText : AnnotationObject
	{
		protected internal string _text;
		Font _font = new Font(FontFamily.GenericSansSerif, 9f);
		Color _textColor = Color.Black;
		TextStyle _align = TextStyle.Center | TextStyle.VCenter | TextStyle.WordBreak;

		public AnnotationText() : base()
		{
		}

		public string Text
		{
			get { return _text; }
			set { _text = value; InvalidateObj(); }
		}

		public Font Font
		{
			get { return _font; }
			set { _font = value; InvalidateObj(); }
		}

		public Color TextColor
		{
			get { return _textColor; }
			set { _textColor = value; InvalidateObj(); }
		}

		public TextStyle Align
		{
			get { return _align; }
			set { _align = value; InvalidateObj(); }
		}

		protected override void IntPaint(IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			Rectangle normRect = NormalizeRect(r);
			if (hitTest)
			{
				// In hit-test mode the whole box is filled black, so a point anywhere inside it is
				// a hit, even with a Transparent fill.
				gx.FillRectangle(Brushes.Black, normRect);
				return;
			}
			gx.FillRectangle(_brush, normRect);
			gx.DrawRectangle(_pen, normRect.X, normRect.Y, normRect.Width, normRect.Height);
			// A null text draws only the box.
			if (_text != null)
				DrawText(gx);
		}

		/// <summary>The area the text is laid out in.</summary>
		protected virtual Rectangle TextRect
		{
			get
			{
				Rectangle r = NormalizeRect(_rect);
				// Example: a 100x40 box with border width 2 lays text out in 94x34.
				r.Inflate(-_margin.Width - 1, -_margin.Width - 1);
				return r;
			}
		}

		StringFormat Format()
		{
			StringFormat format = new StringFormat();
			// Right takes precedence over Center, and Bottom over VCenter; with neither, text is
			// near-aligned.
			format.Alignment = (_align & TextStyle.Right) != 0 ? StringAlignment.Far : (_align & TextStyle.Center) != 0 ? StringAlignment.Center : StringAlignment.Near;
			format.LineAlignment = (_align & TextStyle.Bottom) != 0 ? StringAlignment.Far : (_align & TextStyle.VCenter) != 0 ? StringAlignment.Center : StringAlignment.Near;
			// Text wraps only when WordBreak is set and SingleLine is not.
			if ((_align & TextStyle.WordBreak) == 0 || (_align & TextStyle.SingleLine) != 0)
				format.FormatFlags |= StringFormatFlags.NoWrap;
			if ((_align & TextStyle.NoClip) != 0)
				format.FormatFlags |= StringFormatFlags.NoClip;
			return format;
		}

		protected void DrawText(IGraphicsEx gx)
		{
			using (StringFormat format = Format())
			using (Brush brush = new SolidBrush(_textColor))
				gx.Graphics.DrawString(_text, _font, brush, TextRect, format);
		}

		/// <summary>Sizes the box to its text.</summary>
		protected virtual void SizeToFit(IGraphicsEx gx)
		{
			// A null text is measured as empty, giving only the border padding.
			SizeF size = gx.Graphics.MeasureString(_text ?? string.Empty, _font);
			Rectangle r = NormalizeRect(_rect);
			// Padding matches TextRect's inset. Example: text 57.3 wide with border 1 gives 58 + 4
			// = 62.
			r.Width = (int)Math.Ceiling(size.Width) + 2 * (_margin.Width + 1);
			r.Height = (int)Math.Ceiling(size.Height) + 2 * (_margin.Width + 1);
			_rect = r;
			// The top-left of the normalized box stays put, and width and height are now positive.
			CommitBounds(true);
		}

		/// <summary>Sizes the box to its text as drawn on the chart it is on.</summary>
		public void SizeToFit()
		{
			// Measures with a Graphics from a 1x1 bitmap, so the result follows that bitmap's
			// resolution.
			using (Bitmap bmp = new Bitmap(1, 1))
			using (Graphics g = Graphics.FromImage(bmp))
				SizeToFit(new GraphicsEx(g));
			InvalidateObj();
		}

		protected override void Serialize(bool saving, IPersistBase pers)
		{
			// Base fields are read or written first, then text, text colour and alignment, in the
			// same order both ways.
			base.Serialize(saving, pers);
			_text = (string)pers.Serialize("Text", _text, null);
			pers.Serialize("TextColor", ref _textColor, Color.Black);
			_align = (TextStyle)pers.Serialize("Align", _align, TextStyle.Center | TextStyle.VCenter | TextStyle.WordBreak);
		}
	}

	public class AnnotationRectangle : AnnotationObject
	{
		protected override void IntPaint(IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			Rectangle normRect = NormalizeRect(r);
			// The hitTest flag is ignored, so with a Transparent fill only the outline's pixels
			// count as a hit.
			gx.FillRectangle(_brush, normRect);
			gx.DrawRectangle(_pen, normRect.X, normRect.Y, normRect.Width, normRect.Height);
		}
	}

	public class AnnotationCircle : AnnotationObject
	{
		protected override void IntPaint(IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			Rectangle normRect = NormalizeRect(r);
			// A flat ellipse has nothing to draw, so it returns early.
			if (normRect.Width == 0 || normRect.Height == 0)
				return;
			// The path is disposed after drawing; as with the rectangle, a Transparent fill leaves
			// only the outline hittable.
			using (GraphicsPath path = new GraphicsPath())
			{
				path.AddEllipse(normRect);
				gx.FillPath(_brush, path);
				gx.DrawPath(_pen, path);
			}
		}
	}
}
