/*
 * Paints a text balloon: a rounded box with an optional translucent drop shadow, a tail at one
 * corner, and the base class's text inside. The tail is either a small triangle cut from the
 * balloon's own rectangle at the corner set by _tailCorner, or, when _useArrow is set, a capped
 * line. That line runs from the stored point (ArrowX, ArrowY) to near the chosen corner.
 * _arrowRect keeps that point in X and Y, and UpdateArrowRect recomputes its width and height from
 * the current bounds after moves, resizes, flips, bounds commits and loading. Rescale saves the
 * radius, shadow and arrow rectangle so Restore can put them back.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using SysaVo.ChartFX;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Annotation
{
	public class AnnotationBalloon : AnnotationText
	{
		int	_radius;
		int	_shadow;
		/// <summary>
		/// Divisor for the triangular tail: the tail takes 1/_arrowFactor of the balloon's width
		/// and height.
		/// </summary>
		int	_arrowFactor;
		int _oldRadius;
		int _oldShadow;
		SerializableArrowCap _arrowCap = null;
		Rectangle _arrowRect = new Rectangle(0, 0, 0, 0);
		Rectangle _oldArrowRect;
		/// <summary>
		/// Tail corner: 0 is top-left, 1 top-right, 2 bottom-left, and 3 or any other value
		/// bottom-right, matching the switches in ComputeArrowTriangle and UpdateArrowRect.
		/// </summary>
		int  _tailCorner = 0;
		bool _useArrow = false;

		public AnnotationBalloon() : base()
		{
			_arrowFactor = 12;
			_radius	=  5;
			_shadow =  3;
			_arrowRect.X = 0;
			_arrowRect.Y = 0;
			_tailCorner = 0;
			_arrowCap = new SerializableArrowCap(new AdjustableArrowCap(5, 5, true));
			UpdateArrowRect ();
			_useArrow =  false;
		}

		public int ArrowFactor
		{
			get {return _arrowFactor;}
			set {_arrowFactor = value;}
		}
		public int Radius
		{
			get {return _radius;}
			set {_radius = value;}
		}
		public int Shadow
		{
			get {return _shadow;}
			set {_shadow = value;}
		}
		public int ArrowX
		{
			get {return _arrowRect.X;}
			set {_arrowRect.X = value;}
		}
		public int ArrowY
		{
			get {return _arrowRect.Y;}
			set {_arrowRect.Y =  value;}
		}
		public int TailCorner
		{
			get {return _tailCorner;}
			set {_tailCorner = value;}
		}
		public AdjustableArrowCap ArrowCap
		{
			get {return _arrowCap != null ? _arrowCap.AdjustableCap : null;}
			set {_arrowCap = value != null ? new SerializableArrowCap (value) : null;}
		}
		public bool UseArrow
		{
			get {return _useArrow;}
			set {_useArrow = value;}
		}
		
		protected override void IntPaint(IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			// Paint balloon that starts at point r.Left, r.Top and ends
			//	at point r.Right, r.Bottom. Has rounded corners, and
			//	a shadow.
			Point[] arrowPoints;
			Rectangle rect = r;

			// create main box to paint
			Base.Util.InflateRect (ref rect, -_shadow, -_shadow);
			// In triangle mode this also cuts the tail band off rect and returns the three tail
			// points. In arrow mode it returns null and leaves rect unchanged.
			ComputeArrowTriangle (ref rect, out arrowPoints);
			rect = NormalizeRect (rect);

			if (_useArrow)
			{
				if (_arrowCap != null)
					_pen.CustomEndCap = _arrowCap.AdjustableCap;

				// The line is drawn from the corner end toward the stored tail point, so the end
				// cap lands on (ArrowX, ArrowY).
				gx.DrawLine(_pen, _arrowRect.Right, _arrowRect.Bottom, _arrowRect.Left, _arrowRect.Top);
				// Sets the pen's end cap back to NoAnchor before the same pen strokes the box.
				_pen.EndCap = LineCap.NoAnchor;
			}

			// draw shadow
			if (!hitTest && _shadow > 0 && _color != Color.Transparent)
			{
				Color	clrShadow;
				Brush	brhShadow;

				// The shadow is a half-transparent black copy of the box, offset down and right by
				// _shadow. It is skipped during hit testing and when the fill color is
				// transparent.
				clrShadow = Color.FromArgb (128, 0, 0, 0);
				brhShadow = new SolidBrush (clrShadow);
				FillAndDrawRoundRect (gx, brhShadow, null,
					new Rectangle(rect.X + _shadow, rect.Y + _shadow, rect.Width, rect.Height),
					_radius, _radius);
				brhShadow.Dispose ();
			}

			FillAndDrawRoundRect (gx, _brush, _pen, rect, _radius, _radius); 
			// draw arrow
			if (!_useArrow)
			{
				gx.FillPolygon(_brush, arrowPoints);
				gx.DrawLine(_pen, arrowPoints[0].X, arrowPoints[0].Y, arrowPoints[1].X, arrowPoints[1].Y);
				gx.DrawLine(_pen, arrowPoints[0].X, arrowPoints[0].Y, arrowPoints[2].X, arrowPoints[2].Y);
			}
			if (!hitTest && _text != null)
				DrawText (gx);
		}
		/// <summary>
		/// Builds one closed path from four corner arcs, each with a bounding box of twice the
		/// radius. CloseFigure and the path join the arcs with straight edges. A null brush skips
		/// the fill and a null pen skips the stroke.
		/// </summary>
		protected void FillAndDrawRoundRect (IGraphicsEx gx, Brush brush, Pen pen, Rectangle rect ,int radiusX, int radiusY)
		{
			GraphicsPath gPath = new GraphicsPath ();

			gPath.StartFigure();
			gPath.AddArc(rect.Left,								rect.Top,		radiusX*2, radiusY*2 ,180, 90);
			gPath.AddArc(rect.Right-2*radiusX,			rect.Top,		radiusX*2, radiusY*2 ,270, 90);
			gPath.AddArc(rect.Right-radiusX*2,			rect.Bottom-radiusY*2, radiusX*2, radiusY*2 , 0 , 90);
			gPath.AddArc(rect.Left	,	rect.Bottom-radiusY*2, radiusX*2,	radiusY*2, 90, 90);
			gPath.CloseFigure();

			if (brush != null)
				gx.FillPath(brush, gPath);
			if (pen != null)
				gx.DrawPath(pen, gPath);
			gPath.Dispose();
		}

		protected override Rectangle TextRect
		{
			get
			{
				int	incX;
				int incY;
				// Repeats the painting geometry on _rect to find the text area. It removes the
				// margin and the shadow, cuts the tail band off the tail's side in triangle mode,
				// and finally insets by the radius less one pixel.
				Rectangle r = _rect;

				Util.InflateRect (ref r, -this._margin.Width, -this._margin.Width);
				Util.InflateRect(ref r, -_shadow, -_shadow);

				if (!_useArrow)
				{
					// For example, a 120x60 area with factor 12 loses 10 by 5 pixels. The offset
					// moves the area away from the left and/or top only when the tail sits on that
					// side.
					incX = r.Width/_arrowFactor;
					incY = r.Height/_arrowFactor;
					r.Width -= incX;
					r.Height -= incY;

					switch (_tailCorner)
					{
						case 0:
							r.X += incX;
							r.Y += incY;
							break;
						case 1:
							r.Y += incY;
							break;
						case 2:
							r.X += incX;
							break;
					}
				}
				Util.InflateRect (ref r, -(_radius - 1), -(_radius-1));
				r = base.NormalizeRect (r);
				return r;
			}
		}
		/// <summary>
		/// Keeps the arrow line's start at (ArrowX, ArrowY) and sets its far end at the chosen
		/// corner of _rect, pulled inward by the radius so it meets the rounded edge. For example,
		/// with _rect (100,50,80,40), radius 5 and corner 3, the end lands at (175,85).
		/// </summary>
		protected void UpdateArrowRect ()
		{
			if (!_useArrow)
				return;

			int nX, nY;
			Rectangle r = _rect;
			// The inward offset takes the sign of the rectangle's width and height, so it still
			// points inward for rectangles dragged backwards.
			nX = _radius * (r.Width < 0 ? -1 : 1);
			nY = _radius * (r.Height < 0 ? -1 : 1);

			switch (_tailCorner)
			{
				case 0:
					_arrowRect.Width = r.X -_arrowRect.X + nX;
					_arrowRect.Height = r.Y -_arrowRect.Y + nY;
					break;
				case 1:
					_arrowRect.Width = r.Right -_arrowRect.X - nX;
					_arrowRect.Height = r.Y -_arrowRect.Y + nY;
					break;
				case 2:
					_arrowRect.Width = r.X -_arrowRect.X + nX;
					_arrowRect.Height = r.Bottom -_arrowRect.Y - nY;
					break;
				default:
				case 3:
					_arrowRect.Width = r.Right -_arrowRect.X - nX;
					_arrowRect.Height = r.Bottom -_arrowRect.Y - nY;
					break;
			}
		}
		protected override void CommitBounds(bool fromAttach)
		{
			base.CommitBounds(fromAttach);
			UpdateArrowRect ();
		}
		/// <summary>
		/// Works on the raw, possibly negative-sized rect. A band of extent/_arrowFactor is removed
		/// from the two sides meeting the tail corner. The triangle is the old corner plus two
		/// points, each a radius away from the new box corner along its edges. For example, with
		/// rect (0,0,120,60), factor 12, corner 0 and radius 5, rect becomes (10,5,110,55) and the
		/// points are (0,0), (10,10) and (15,5).
		/// </summary>
		internal void ComputeArrowTriangle (ref Rectangle rect, out Point[] points)
		{
			if (!_useArrow)
			{
				int nCutX, nCutY;
				nCutX = _radius * (rect.Width < 0 ? -1 : 1);
				nCutY = _radius * (rect.Height < 0 ? -1 : 1);

				points = new Point[3];
				int	width;
				int height;
					
				width = (rect.Right - rect.Left) / _arrowFactor;
				height = (rect.Bottom - rect.Top) / _arrowFactor;

				switch (_tailCorner)
				{
					case 0:	
						points[0].X = rect.Left;
						points[0].Y = rect.Top;
						rect.X += width;
						rect.Width -= width;
						rect.Y += height;
						rect.Height -= height;
						points[1].X = rect.Left;
						points[1].Y = rect.Top + nCutY;
						points[2].X = rect.Left + nCutX;
						points[2].Y = rect.Top;
						break;

					case 1:
						points[0].X = rect.Right;
						points[0].Y = rect.Top;
						rect.Width -= width;
						rect.Y += height;
						rect.Height -= height;
						points[1].X = rect.Right;
						points[1].Y = rect.Top + nCutY;
						points[2].X = rect.Right - nCutX;
						points[2].Y = rect.Top;
						break;

					case 2:
						points[0].X = rect.Left;
						points[0].Y = rect.Bottom;
						rect.X += width;
						rect.Width -= width;
						rect.Height -= height;
						points[1].X = rect.Left;
						points[1].Y = rect.Bottom - nCutY;
						points[2].X = rect.Left + nCutX;
						points[2].Y = rect.Bottom;
						break;

					default:
					case 3:						
						points[0].X = rect.Right;
						points[0].Y = rect.Bottom;
						rect.Width -= width;
						rect.Height -= height;
						points[1].X = rect.Right;
						points[1].Y = rect.Bottom - nCutY;
						points[2].X = rect.Right - nCutX;
						points[2].Y = rect.Bottom;
						break;
				}
			}
			else
				points = null;
		}
		/// <summary>
		/// Grows the text-fitted rectangle by the radius and the shadow on each side, then commits
		/// it.
		/// </summary>
		protected override void SizeToFit (IGraphicsEx gx)
		{
			base.SizeToFit(gx);
			Rectangle r = _rect;
			Util.InflateRect (ref r, _radius, _radius);
			Util.InflateRect (ref r, _shadow, _shadow);
			if (!_useArrow)
			{
				// Scaling by factor/(factor-1) means that cutting off the 1/factor tail band gives
				// back the size before scaling. For example, with factor 12, width 110 becomes
				// 120, and 120 minus 120/12 returns 110.
				r.Width = (int) System.Math.Ceiling (r.Width*(((double)_arrowFactor) /((double)_arrowFactor - 1)));
				r.Height = (int) System.Math.Ceiling (r.Height*(((double)_arrowFactor) /((double)_arrowFactor - 1)));
			}
			_rect = r;
			CommitBounds(true);
		}

		protected internal override void InvalidateObj()
		{
			base.InvalidateObj();
			// The arrow line can reach outside the balloon box, so its rectangle is invalidated as
			// well.
			if (_useArrow)
			{
				if (_chart != null)
					_chart.Invalidate(_arrowRect);
			}
		}
		protected internal override bool Rescale(Point newRes, Point oldRes)
		{	
			// Saves the values Restore will put back, then scales them only when the vertical
			// resolution changed. Radius and shadow follow the vertical ratio, and integer
			// division truncates: radius 5 from 96 to 144 gives 7.
			_oldRadius = _radius;
			_oldShadow = _shadow;
			_oldArrowRect = _arrowRect;
			if (newRes.Y != oldRes.Y)
			{
				_radius = _radius*newRes.Y / oldRes.Y;
				_shadow = _shadow*newRes.Y / oldRes.Y;
				_arrowRect.X = _arrowRect.Left*newRes.X / oldRes.X;
				_arrowRect.Y = _arrowRect.Top*newRes.Y / oldRes.Y;
				_arrowRect.Width = _arrowRect.Width*newRes.X / oldRes.X;
				_arrowRect.Height = _arrowRect.Height*newRes.Y / oldRes.Y;
			}
			return base.Rescale(newRes, oldRes);
		}
		protected internal override void Restore()
		{
			// Puts back the radius, shadow and arrow rectangle saved by the last Rescale.
			_radius = _oldRadius;
			_shadow = _oldShadow;
			_arrowRect = _oldArrowRect;
			base.Restore();
		}
		protected internal override void Move(int x, int y, bool final)
		{
			// Intermediate drag steps refresh the arrow line so its far end follows the balloon,
			// while the ArrowX/ArrowY point stays where it is.
			base.Move (x, y, final);
			if (!final)
				UpdateArrowRect();
		}
		protected internal override void Resize(int cx, int cy, bool final, HitFlag hitState)
		{
			base.Resize (cx, cy, final, hitState);
			if (!final)
				UpdateArrowRect ();
		}
		protected internal override void SetBounds(Rectangle r, bool final)
		{
			base.SetBounds (r, final);
			if (!final)
				UpdateArrowRect();
		}
		protected internal override System.Drawing.Rectangle Bounds
		{
			get
			{
				// In arrow mode the bounds also cover the normalized arrow rectangle, widened by
				// the cap size on every side so the arrowhead is included.
				Rectangle	r, r2;
				r = base.Bounds;
				if (_useArrow)
				{
					r2 = NormalizeRect(_arrowRect);
					r = Rectangle.Union (r, r2);
					if (_arrowCap != null)
						r.Inflate ((int)_arrowCap.AdjustableCap.Width, (int)_arrowCap.AdjustableCap.Height);
				}
				return r;
			}
		}
		protected internal override void Flip(bool horz, int axis)
		{
			base.Flip (horz, axis);
			UpdateArrowRect();
		}

		protected override void Serialize(bool saving, IPersistBase pers)
		{
			// The tail point goes through locals. On save they carry the current X and Y; on load
			// they receive the stored values, which are copied back before the arrow size is
			// recomputed. UseArrow and TailCorner are read earlier, so UpdateArrowRect sees the
			// loaded mode.
			int	 x = 0;
			int	 y = 0;

			base.Serialize(saving, pers);
			pers.Serialize ("ArrowFactor", ref _arrowFactor, 12);
			pers.Serialize ("Radius", ref _radius, 5);
			pers.Serialize ("Shadow", ref _shadow, 3);
			pers.Serialize ("UseArrow", ref _useArrow, false);
			pers.Serialize ("TailCorner", ref _tailCorner, 0);
			if (saving)
			{
				x = _arrowRect.X;
				y = _arrowRect.Y;
			}
			pers.Serialize ("ArrowX", ref x, 0);
			pers.Serialize ("ArrowY", ref y, 0);
			if (!saving)
			{
				_arrowRect.X = x;
				_arrowRect.Y = y;
				UpdateArrowRect();
			}
			_arrowCap = (SerializableArrowCap) pers.Serialize ("ArrowCap", _arrowCap);
		}

	}
}
