/*
 * Draws a straight line from the top-left to the bottom-right point of the annotation rectangle,
 * with optional arrow caps; by default only the end has a cap. Caps are kept in
 * SerializableArrowCap holders so they pass through Serialize, and the public cap properties wrap
 * and unwrap them. Selection handles, resize hit testing and the ghost drawn while dragging all
 * use only the two line end points. Bounds is enlarged by the cap sizes so the arrowheads fall
 * inside it.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SysaVo.ChartFX;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Annotation
{
	public class AnnotationArrow : AnnotationObject
	{
		SerializableArrowCap _startCap;
		SerializableArrowCap _endCap;

		public AnnotationArrow() : base()
		{
			_startCap = null;
			_endCap = new SerializableArrowCap(new AdjustableArrowCap(5, 5, true));
		}
		protected override void IntPaint (IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			// Caps are put on the shared pen just before drawing. When a holder is null, whatever
			// cap the pen already has is left unchanged.
			if (_startCap != null)
				_pen.CustomStartCap = _startCap.AdjustableCap;
			if (_endCap != null)
				_pen.CustomEndCap = _endCap.AdjustableCap;
			gx.DrawLine(_pen, r.Left, r.Top, r.Right, r.Bottom);
		}
		/// <summary>
		/// Converts both end points to screen coordinates and clips the line to the chart window's
		/// client area. It then draws a reversible line in the window's back color, so drawing the
		/// same line again erases it.
		/// </summary>
		protected internal override void PaintGhost(IGraphicsEx gx)
		{
			Control		parent = _chart.Window;
			Color		contColor;
			Rectangle	pRect, rect;
			Point		ptStart, ptEnd;
			contColor = parent.BackColor;
			pRect = parent.RectangleToScreen(parent.ClientRectangle);
			rect = _rect;
			ptStart = parent.PointToScreen(new Point (rect.Left, rect.Top));
			ptEnd = parent.PointToScreen(new Point (rect.Right, rect.Bottom));
			if (Util.IntersectLineRect (ref ptStart, ref ptEnd, ref pRect))
				ControlPaint.DrawReversibleLine(ptStart, ptEnd, contColor);
		}

		public AdjustableArrowCap StartCap
		{
			get {return _startCap != null ? _startCap.AdjustableCap : null;}
			// Setting null clears the holder, so null checks on _startCap see it as missing.
			set {_startCap = value != null ? new SerializableArrowCap(value) : null;}
		}
		public AdjustableArrowCap EndCap
		{
			get {return _endCap != null ? _endCap.AdjustableCap : null;}
			set {_endCap = value != null ? new SerializableArrowCap(value) : null;}
		}

		/// <summary>
		/// Only the two line ends act as handles, each a 6x6 square centered on the point. The
		/// start reports up and left resizing, the end reports down and right. Nothing is hit
		/// unless the object is selected, visible and allowed to resize.
		/// </summary>
		protected internal override HitFlag IsHitToResize(Point pt)
		{
			Rectangle rect;

			if (!_selected || !_visible || (_mutables & SelectionFlags.Resize) != SelectionFlags.Resize)
				return HitFlag.NoHit;

			rect = Rectangle.Empty;
			rect.Y = _rect.Top - 3;
			rect.X = _rect.Left - 3;
			rect.Width = 6;
			rect.Height = 6;
			if (rect.Contains(pt))
				return HitFlag.SizeUp | HitFlag.SizeLeft | HitFlag.ResizeTopLeft;

			rect.Y = _rect.Bottom - 3;
			rect.X = _rect.Right - 3;
			rect.Width = 6;
			rect.Height = 6;
			if (rect.Contains(pt))
				return HitFlag.SizeDown | HitFlag.SizeRight | HitFlag.ResizeBottomRight;
			return HitFlag.NoHit;
		}
		protected internal override void ShowSelect(IGraphicsEx gx)
		{
			Rectangle	rect;

			rect = Rectangle.Empty;
			rect.Y = _rect.Top - 3;
			rect.X = _rect.Left - 3;
			rect.Width = 6;
			rect.Height = 6;
			gx.FillRectangle(Brushes.Black, rect);

			rect.Y = _rect.Bottom - 3;
			rect.X = _rect.Right - 3;
			rect.Width = 6;
			rect.Height = 6;
			gx.FillRectangle(Brushes.Black, rect);
		}
		/// <summary>
		/// Each cap inflates the rectangle by its width and height on every side. The two
		/// inflations add up, so two 5x5 caps grow the bounds by 10 pixels per side.
		/// </summary>
		protected internal override System.Drawing.Rectangle Bounds
		{
			get
			{
				Rectangle r = base.Bounds;
				if (_startCap != null)
					r.Inflate ((int)_startCap.AdjustableCap.Width, (int)_startCap.AdjustableCap.Height);
				if (_endCap != null)
					r.Inflate ((int)_endCap.AdjustableCap.Width, (int)_endCap.AdjustableCap.Height);
				return r;
			}
		}

		/// <summary>
		/// Both caps pass through the persistence object in either direction and the returned value
		/// is stored back, so on load the fields take the read caps.
		/// </summary>
		protected override void Serialize(bool saving, IPersistBase pers)
		{
			base.Serialize(saving, pers);
			_startCap = (SerializableArrowCap) pers.Serialize ("StartCap", _startCap);
			_endCap = (SerializableArrowCap) pers.Serialize ("EndCap", _endCap);
		}
	}
}
