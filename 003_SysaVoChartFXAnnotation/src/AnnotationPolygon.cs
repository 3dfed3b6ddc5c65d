/*
 * Holds a polygon or polyline annotation as a point array whose first _capVertex entries are in
 * use. The array can be longer: it grows in blocks of four as AddVertex and SetVertex add points
 * one by one. While the first segment is being drawn, _oneSegment is true and only the active
 * segment is painted. CommitBounds builds the bounding rectangle from the points, trims the array
 * to the used count and clears that flag. Move, Rotate, Flip and Rescale change the points
 * directly, and Rescale keeps a copy so Restore can bring them back.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using SysaVo.ChartFX;
using SysaVo.ChartFX.Base;
using System.Collections;

namespace SysaVo.ChartFX.Annotation
{
	public class AnnotationPolygon : AnnotationObject
	{

		/// <summary>
		/// Count of used points in _vertices; _numOld holds the length allocated for the array.
		/// </summary>
		int					_capVertex;
		/// <summary>
		/// Index of the vertex being dragged, or -1 when none is.
		/// </summary>
		int					_activeVertex;
		Point[]				_vertices;
		/// <summary>
		/// Position of the active vertex when the drag began. Resize starts from it on every step,
		/// so offsets do not pile up.
		/// </summary>
		Point				_oldPos;
		bool				_oneSegment;
		int					_numOld;
		bool				_closed;
		Point[]				_oldVertices;
		const int				arrsize = 4;

		public AnnotationPolygon() : base()
		{
			_activeVertex	= -1;
			_capVertex		= 0;
			_oneSegment		= true;
			_vertices		= null;
			_numOld			= 0;
			_closed			= true;
		}
		public AnnotationPolygon(Point[] points) : this ()
		{
			Vertices = points;
		}
		/// <summary>
		/// Each used vertex has a 4x4 handle. A hit makes that vertex active, remembers its
		/// position, and reports down-right so Resize adds both cx and cy to it.
		/// </summary>
		protected internal override HitFlag IsHitToResize(Point pt)
		{
			Rectangle	rect;

			if (!_selected || !_visible || (_mutables & SelectionFlags.Resize) != SelectionFlags.Resize)
				return HitFlag.NoHit;

			for (int i = 0; i < _capVertex; ++i)
			{
				rect = new Rectangle(_vertices[i].X-2,_vertices[i].Y-2,4,4);
				if (rect.Contains(pt))
				{
					_activeVertex = i;
					_oldPos = _vertices[i];
					return HitFlag.SizeDown
						| HitFlag.SizeRight | HitFlag.ResizeBottomRight;
				}
			}

			return HitFlag.NoHit;
		}

		protected internal override void ShowSelect(IGraphicsEx gx)
		{
			Rectangle	rect;

			if (_oneSegment)
				return;

			for (int i = 0; i < _capVertex; ++i)
			{
				rect = new Rectangle(_vertices[i].X-2,_vertices[i].Y-2,4,4);
				gx.FillRectangle(Brushes.Black, rect);
			}
		}
		/// <summary>
		/// x and y are offsets from the rectangle at drag start (_oldRect). dxPoly and dyPoly hold
		/// how far earlier steps already moved the shape, so each vertex gets only the difference:
		/// offsets 5 and then 8 move the points by 5 and then by 3.
		/// </summary>
		protected internal override void Move(int x, int y, bool final)
		{
			int	dxPoly, dyPoly;
			Rectangle		r, rect;

			rect = _oldRect;
			dxPoly = _rect.Left - rect.Left;
			dyPoly = _rect.Top - rect.Top;

			r = rect;
			r.Offset(x, y);
			_rect = r;

			if (_vertices != null)
			{
				for (int i = 0; i < _capVertex; ++i)
				{
					_vertices[i].X = _vertices[i].X + x - dxPoly;
					_vertices[i].Y = _vertices[i].Y + y - dyPoly;
				}
			}
			if (final)
			{
				_committedRect = _oldRect = _rect;
			}
		}

		/// <summary>
		/// Adds a point at the next free index. The very first point is stored twice, so the
		/// segment being drawn has a fixed start and a moving end, and that end becomes the active
		/// vertex.
		/// </summary>
		protected internal override HitFlag AddVertex(int x, int y)
		{
			_oldPos.X = x;
			_oldPos.Y = y;
			SetVertex(_capVertex, x, y);
			if (_capVertex == 1)
				SetVertex(_capVertex, x, y);	// 1st point twice
			_activeVertex = _capVertex - 1;
			return HitFlag.Capture;
		}

		protected internal override void Resize(int cx, int cy, bool final, HitFlag hitState)
		{
			if (_activeVertex < 0)
				return;

			// Each step restarts from the position saved at drag start and adds the full offset.
			_vertices[_activeVertex] = _oldPos;
			if ((hitState & HitFlag.SizeUp) == HitFlag.SizeUp)
				_vertices[_activeVertex].Y += cy;

			if ((hitState & HitFlag.SizeDown) == HitFlag.SizeDown)
				_vertices[_activeVertex].Y += cy;

			if ((hitState & HitFlag.SizeLeft) == HitFlag.SizeLeft)
				_vertices[_activeVertex].X += cx;

			if ((hitState & HitFlag.SizeRight) == HitFlag.SizeRight)
				_vertices[_activeVertex].X += cx;

			if (final)
			{
				// At the end of a single-segment drag, the last point is dropped and the array
				// shrinks to the remaining count.
				if (_oneSegment)
				{
					_capVertex--;
					_numOld = _capVertex;
					Point[] newPts = new Point[_numOld];
					System.Array.Copy(_vertices, 0, newPts, 0, _capVertex);
					_vertices = newPts;
				}

				CommitBounds();
			}
		}
		/// <summary>
		/// Turns each vertex a quarter turn around ptCenter, which defaults to the rectangle's
		/// center when ptCenter is (0,0). For example, with center (10,10) and right set, the point
		/// (20,10) moves to (10,20).
		/// </summary>
		protected internal override void Rotate (bool right, Point ptCenter)
		{
			if (ptCenter.IsEmpty)
			{
				Rectangle rect = _rect;
				ptCenter.X = (rect.Left + rect.Right + 1) / 2;
				ptCenter.Y = (rect.Top + rect.Bottom + 1) / 2;
			}

			for (int i=0; i<_capVertex; ++i)
			{
				Point	tmp;

				tmp = _vertices[i];
				_vertices[i].X = ptCenter.X + (right ? -(tmp.Y-ptCenter.Y) : (tmp.Y-ptCenter.Y));
				_vertices[i].Y = ptCenter.Y - (right ? -(tmp.X-ptCenter.X) : (tmp.X-ptCenter.X));
			}
			CommitBounds();
		}

		protected internal override void Flip(bool horz, int axis)
		{
		    base.Flip(horz, axis);
			int		i;
			Point	pt = Point.Empty;

			// With no axis given, the mirror line is placed at the center of the bounding
			// rectangle.
			if (axis < 0)
			{
				Rectangle r = _rect;
				pt.X = r.Left + r.Width/2;
				pt.Y = r.Top + r.Height/2;
			}
			else
				pt.X = pt.Y = axis;

			// A horizontal flip mirrors Y about pt.Y and a vertical flip mirrors X about pt.X; for
			// example, axis 50 turns Y 30 into 70.
			for (i=0; i<_capVertex; ++i)
			{
				if (horz)
					_vertices[i].Y = pt.Y - (_vertices[i].Y-pt.Y);
				else
					_vertices[i].X = pt.X - (_vertices[i].X-pt.X);
			}

		}

		protected override void IntPaint(IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			if (_capVertex <= 1)
				return; // nothing to paint

			// While the first segment is being drawn, only the line that ends at the active vertex
			// is painted.
			if (_oneSegment)
			{
				gx.DrawLine(_pen, _vertices[_activeVertex-1].X, _vertices[_activeVertex-1].Y, 
					_vertices[_activeVertex].X, _vertices[_activeVertex].Y);
				return;
			}
			
			// FillPolygon and DrawPolygon take the whole array, so a closed shape of three or more
			// points is drawn from every entry. Otherwise consecutive used points are joined as an
			// open line.
			if (_closed && _capVertex > 2)
			{
				gx.FillPolygon(_brush, _vertices);
				gx.DrawPolygon(_pen, _vertices);
			}
			else
			{
				int maxIndex = _capVertex - 1;
				for (int i = 0; i < maxIndex; ++i)
					gx.DrawLine(_pen, _vertices[i].X, _vertices[i].Y, _vertices[i+1].X, _vertices[i+1].Y);
			}
		}
		/// <summary>
		/// Draws each segment as a reversible line in screen coordinates, clipped to the chart
		/// window. A finished closed shape also gets its closing segment.
		/// </summary>
		protected internal override void PaintGhost (IGraphicsEx gx)
		{
			int maxIndex = _capVertex - 1;

			Control		ctrl = _chart.Window;
			Rectangle	clipBounds = ctrl.RectangleToScreen (ctrl.ClientRectangle);
			Color		contColor = ctrl.BackColor;
			for (int i = 0; i < maxIndex; ++i)
			{
				Point pt1 = ctrl.PointToScreen(_vertices[i]);
				Point pt2 = ctrl.PointToScreen(_vertices[i+1]);

				if (Util.IntersectLineRect (ref pt1, ref pt2, ref clipBounds))
					ControlPaint.DrawReversibleLine(pt1, pt2, contColor);
			}
			if (_closed && _capVertex > 2 && !_oneSegment)
			{
				Point pt1 = ctrl.PointToScreen(_vertices[maxIndex]);
				Point pt2 = ctrl.PointToScreen(_vertices[0]);

				if (Util.IntersectLineRect (ref pt1, ref pt2, ref clipBounds))
					ControlPaint.DrawReversibleLine(pt1, pt2, contColor);
			}
		}
		protected internal override bool Rescale(Point newRes, Point oldRes)
		{
			// Vertices are scaled only when the base rescale succeeds, and a copy is taken first
			// for Restore.
			if (base.Rescale (newRes, oldRes))
			{
				if (_vertices != null)
				{
					_oldVertices = new Point[_vertices.Length];
					_vertices.CopyTo(_oldVertices, 0);
					for (int i = 0; i < _capVertex; ++i)
					{
						_vertices[i].X = _vertices[i].X*newRes.X / oldRes.X;
						_vertices[i].Y = _vertices[i].Y*newRes.Y / oldRes.Y;
					}
				}
				return true;
			}
			return false;
		}
		/// <summary>
		/// With a saved copy, the base state and the points come back together. Without one, the
		/// shape is moved back by the offset between the saved and committed rectangles.
		/// </summary>
		protected internal override void Restore()
		{
			if (_oldVertices != null)
			{
				base.Restore ();
				_vertices = _oldVertices;
			}
			else
			{
				Rectangle r = _savedRect;
				Rectangle old = _committedRect;
				Move (r.X - old.X, r.Y - old.Y, true);
			}
			_oldVertices = null;
		}
		public int NumVertex
		{
			get {return _capVertex;}
		}

		public ICollection Vertices
		{
			get {return _vertices;}
			// Copies the given points, so later changes to the source collection do not touch the
			// shape, then sets both counts and commits the bounds.
			set
			{
				_vertices = new Point[value.Count];
				value.CopyTo(_vertices, 0);
				_numOld = _capVertex = _vertices.Length;
				CommitBounds ();
			}
		}

		/// <summary>
		/// Grows the used count when vertex lies past it. When the allocation runs short, the old
		/// points are copied into a larger array.
		/// </summary>
		internal void SetVertex (int vertex, int x, int y)
		{
			Point[] newVertices = null;

			//check the number of points
			if (vertex >= _capVertex)
			{
				_capVertex = vertex + 1;
				if (_capVertex > _numOld)
				{
					int	oldSize = _numOld;
					// Rounds the capacity up to a multiple of arrsize; for example, needing 5
					// points allocates 8.
					_numOld = (_capVertex + arrsize - 1) / arrsize * arrsize;

					if (_vertices != null)
					{
						// allocate more memory if needed
						newVertices = new Point[_numOld];
						System.Array.Copy(_vertices, 0, newVertices, 0, oldSize);
						_vertices = newVertices;
					}
					else				// or create memory for the set point
						_vertices = new Point[_numOld];
				}
			}

			if (_vertices != null)
			{
				_vertices[vertex].X = x;
				_vertices[vertex].Y = y;
			}
		}
		public void RecalcBounds()
		{
			CommitBounds();
		}

		public bool Closed
		{
			get {return _closed;}
			set {_closed = value;}
		}

		/// <summary>
		/// Commits that come from attachment go to the base. Otherwise the attachment is cleared
		/// and the rectangle becomes the min/max box of the used points; fewer than two points
		/// leave the bounds unchanged.
		/// </summary>
		protected override void CommitBounds(bool fromAttach)
		{
			if (fromAttach)
			{
				base.CommitBounds (fromAttach);
				return;
			}
		
			_attachment = AttachPosition.None;
			if (_capVertex <= 1)
				return;		// no size

			int maxx, maxy;
			int minx, miny;
			maxx = minx = _vertices[0].X;
			maxy = miny = _vertices[0].Y;

			for(int i=1;i<_capVertex;i++)
			{
				minx = Math.Min(minx, _vertices[i].X);
				maxx = Math.Max(maxx, _vertices[i].X);
				miny = Math.Min(miny, _vertices[i].Y);
				maxy = Math.Max(maxy, _vertices[i].Y);
			}
			_committedRect = _oldRect = _rect = Rectangle.FromLTRB(minx, miny, maxx, maxy);

			// Trims the array to the used points, so its length matches _capVertex for code that
			// uses the whole array.
			if (_vertices.Length > _capVertex)
			{
				_numOld = _capVertex;
				Point[] newPts = new Point[_numOld];
				System.Array.Copy(_vertices, 0, newPts, 0, _capVertex);
				_vertices = newPts;
			}

			//If user wants to do his own manipulation of points, he should call
			//	RecalcBounds to calculate properly his bounds
			_oneSegment = false;
		}
		/// <summary>
		/// Closed is handled first and the base last. On load, the points array is replaced by an
		/// empty one before reading, and both counts are then set from the loaded length.
		/// </summary>
		protected override void Serialize(bool saving, IPersistBase pers)
		{
			pers.Serialize ("Closed", ref _closed, true);
			if (!saving)
				_vertices = new Point[0];
			_vertices = (Point[]) pers.Serialize ("Vertices", _vertices, string.Empty, ObjFlags.Property);
			if (!saving)
				_capVertex = _numOld = _vertices.Length;
			base.Serialize(saving, pers);
		}
	}
}
