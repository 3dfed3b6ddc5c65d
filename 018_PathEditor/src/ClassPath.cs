/*
 * Holds one path's geometry and turns it into drawable shapes: a straight segment or a clockwise
 * or counter-clockwise arc, with its width, length, angle, sweep, radius and the control points
 * carried by its GuidePath. PathSetup must run first, after the begin/end points, style, angle,
 * sweep and radius are set. It derives the angle and length or the arc's end point, converts the
 * points to centimetres with Y flipped, then calls CreateEdgesControlPoints. That method builds
 * the outline, centre line and arrow in a local frame whose origin is the begin point and whose +Y
 * runs along the path, and SizeControlPoints places each control point's shape in the same frame.
 * Both then move their shapes into model coordinates with one rotate-and-translate matrix.
 * DrawPath draws those shapes under a view matrix onto the shared UCPanel graphics, and the static
 * sSimObjects table lets paths be found by name.
 */
#region Using directives
using System;
using System.Drawing;
using System.Collections;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Globalization;
using System.Xml;
#endregion

// this is the main path class, contains all information relating to a specific path
namespace PathEditor
{
	public class ClassPath : IDisposable
	{
        /// <summary>
        /// Shared main form whose CheckBoxArrows, CheckBoxExisting and CheckBoxAdded decide what
        /// DrawPath draws, so it must be assigned before any path is drawn.
        /// </summary>
        public static FormMain MyMainForm;

        #region ScaleObject Structures

        /// <summary>
        /// Registry of all paths; FindByName casts every value to ClassPath, so only ClassPath
        /// instances may be stored as values.
        /// </summary>
        public static Hashtable sSimObjects = new Hashtable();
		protected static Color mSelectedColor = Color.GreenYellow;
		protected static Color mBoundingColor = Color.Red;

        /// <summary>
        /// Straight paths take their angle and length from the begin and end points; the two arc
        /// styles take them from mRadius and the sweep, and mirror each other in sign.
        /// </summary>
        public enum ePathStyle
        {
            Straight = 0,
            Clockwise,
            CounterClockwise
        };

        
		#endregion

		/// <summary>
		/// Pen colour for a path that is not in UCPanel.SSelectedPathCollection.
		/// </summary>
		private static Color sNativeColor = Color.Purple;
		private static Color sNativeCpColor = Color.Blue;

		private Color mColor;

		/// <summary>
		/// Stays -1 only until the constructor assigns an id; DrawPath looks this id up in the
		/// selection collection.
		/// </summary>
		public int mId=-1;
		public string mType;
		
        /// <summary>
        /// Width and length hold 100 times the value handed to their setters, so a setter given
        /// metres leaves centimetres here.
        /// </summary>
        private float width;
        public string mUnits;

		private float length;
		/// <summary>
		/// Both stored in radians; AngleGet and AngleSweepGet convert to degrees on request.
		/// </summary>
		private float angle;
		private float anglesweep;

        /// <summary>
        /// Taken in metres by PathSetup, which multiplies it by 100 at the end of the arc branch,
        /// so SizeControlPoints and CreateEdgesControlPoints see centimetres.
        /// </summary>
        public float mRadius;
		
		/// <summary>
		/// Owns the begin and end points plus the existing and added control point lists that every
		/// geometry method reads.
		/// </summary>
		private GuidePath guidepath = new GuidePath();
		public ListViewItem mLvitem = new ListViewItem();

        // declare paths for describing path and bounding box
		private GraphicsPath mOutlinegp = new GraphicsPath();
		/// <summary>
		/// Centerline and arrow, like the outline, are emptied and rebuilt on each
		/// CreateEdgesControlPoints call and hold model coordinates; DrawPath draws clones of them
		/// under its view matrix.
		/// </summary>
		private GraphicsPath Centerline = new GraphicsPath();
		private GraphicsPath arrow = new GraphicsPath();

		/// <summary>
		/// Must be set before PathSetup, because it selects both the setup branch and the shape
		/// builder.
		/// </summary>
		public ePathStyle mPathstyle = ePathStyle.Straight;

        public static XmlTextWriter OutputXMLWriter;

		// makes a new unique path object
		public ClassPath(string units) 
		{
			this.mId = Support.UtilLibrary.NewId();
		    this.mUnits=units;
		}

        // size the control points relative to the path
        public void PathSetup()
        {
			// Default width of 4 is stored as 400; the length of 15 is replaced below for every
			// style.
			this.WidthSet(4);
			this.LengthSet(15);

            // π minus atan2(dx, dy) measures the heading from the Y axis: begin (0,0), end (0,1)
            // gives π (180°), end (1,0) gives π/2 (90°). The points are still in metres and
            // unflipped here.
            if (mPathstyle==ePathStyle.Straight) this.AngleSet((float)-((Math.Atan2((guidepath.endPoint.getX() - guidepath.begPoint.getX()), -guidepath.begPoint.getY() + guidepath.endPoint.getY())) - Math.PI));
            // Straight length is the begin-to-end distance: (0,0) to (3,4) gives 5, stored as 500.
            if (mPathstyle==ePathStyle.Straight) this.LengthSet((float)(Math.Sqrt(Math.Pow(guidepath.endPoint.getX() - guidepath.begPoint.getX(), 2) + Math.Pow(guidepath.endPoint.getY() - guidepath.begPoint.getY(), 2))));

            // work out the end point if not a straight path
            if (mPathstyle!=ePathStyle.Straight) {LengthSet((float)Math.Abs((this.AngleSweepGet("degrees") / (float)System.Math.PI * (this.mRadius  * (float)System.Math.PI) / 100) )); // compress the radius to 100cm ref size
                GraphicsPath atest = new GraphicsPath();
                PointF missingPoint = new PointF();
                // Rotates the arc's local end point by the path angle in degrees and then moves it
                // to the begin point, in that order.
                System.Drawing.Drawing2D.Matrix rot_matrix = new System.Drawing.Drawing2D.Matrix();
                rot_matrix.RotateAt((float)this.AngleGet("degrees"), new PointF());
                rot_matrix.Translate((float)guidepath.begPoint.getX(), (float)guidepath.begPoint.getY(), System.Drawing.Drawing2D.MatrixOrder.Append);
                // The endpoint x depends on the angle sweep of the arc which is then rotated 
                // by the offset angle of the curved section
                missingPoint.X = this.mRadius * (float)(1 - Math.Cos((double)this.AngleSweepGet("radians")));
                missingPoint.Y = this.mRadius * (float)Math.Sin((double)this.AngleSweepGet("radians"));

                // The local end sits on a circle of radius mRadius that starts at the origin:
                // radius 2 and sweep π/2 give (2, 2). Clockwise takes (-2, 2) and
                // counter-clockwise (2, -2), before rotation.
                if (mPathstyle == ePathStyle.Clockwise) {
                    guidepath.endPoint.setX(-missingPoint.X); guidepath.endPoint.setY(missingPoint.Y);
                } else {
                    guidepath.endPoint.setX(missingPoint.X); guidepath.endPoint.setY(-missingPoint.Y);
                }

                atest.Reset();
                // A one-point line lets GraphicsPath.Transform apply the matrix to a single point,
                // which is then read back from PathPoints[0].
                atest.AddLine((float)guidepath.endPoint.getX(), (float)guidepath.endPoint.getY(), (float)guidepath.endPoint.getX(), (float)guidepath.endPoint.getY());
                atest.Transform(rot_matrix);
                guidepath.endPoint.setX(atest.PathPoints[0].X); 
                guidepath.endPoint.setY(atest.PathPoints[0].Y);

                // now open the size up again
                mRadius *= 100;
            }

            // A zero length, such as a straight path whose ends coincide, would be a zero divisor
            // in SizeControlPoints. It is replaced by 0.01, which LengthSet stores as 1.
            if (LengthGet() == 0) {
                MessageBox.Show("Path '" + this.guidepath.name + "' is zero length!", "Information", MessageBoxButtons.OK,
                     MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign);
                LengthSet(0.01f);
            }


            // adjust the start and end points to cm not m
            guidepath.begPoint.setX(guidepath.begPoint.getX() * 100); guidepath.begPoint.setY(guidepath.begPoint.getY() * -100);
            // X is scaled by 100 and Y by -100, so the Y axis points down as on screen: (2, -2) m
            // becomes (200, 200). The scaling happens in place, so each PathSetup call multiplies
            // the stored points again.
            guidepath.endPoint.setX(guidepath.endPoint.getX() * 100); guidepath.endPoint.setY(guidepath.endPoint.getY() * -100);

            CreateEdgesControlPoints();
        }

        // invokes graphics part of the drawing and shows a bounding box where specified
		public static void DrawBoundingBox(ref GraphicsPath bounds)
		{
			// Outlines the rounded bounds of the given path on the shared panel graphics in
			// mBoundingColor; the path itself is not changed.
			UCPanel.Gfx.DrawRectangle(new Pen(mBoundingColor), Rectangle.Round(bounds.GetBounds()));
		}

        // get and set accessors and mutators, default is radians where required
		public void AngleSet(float arg0)
		{
			this.angle=arg0;
		}

		public float AngleGet(string arg0)
		{
			switch (arg0)
			{
				// Only the exact string "degrees" converts, by dividing by π/180 (π/2 gives about
				// 90); any other string returns radians.
				case "degrees" : return this.angle/0.017453292f;
				default : return this.angle;
			}
		}

		public void AngleSweepSet(float arg0)
		{
			this.anglesweep=arg0;
		}

		public float AngleSweepGet(string arg0)
		{
			switch (arg0)
			{
				case "degrees" : return this.anglesweep/0.017453292f;
				default : return this.anglesweep;
			}
		}

		public void WidthSet(float arg0)
		{
			// WidthGet returns 100 times what was passed here: WidthSet(4) then WidthGet() gives
			// 400.
			this.width=arg0 * 100;
		}

		public float WidthGet()
		{
			return this.width;
		}

		public void LengthSet(float arg0)
		{
			// Same ×100 scaling as width; CreateEdgesControlPoints passes an arc length divided by
			// 100 so the stored value comes back unscaled.
			this.length=arg0 * 100;
		}

		public float LengthGet()
		{
			return this.length;
		}

        // searches all paths by name for existence
        public static ClassPath FindByName(string name)
        {
            // Linear scan over the registry that returns the first path whose guide path name
            // matches, or null if none does. With duplicate names, which one wins follows the
            // Hashtable's enumeration order.
            foreach (ClassPath source in sSimObjects.Values)
            {
                if (source.guidepath.name == name) { return source; }
            }
            return null;
        }

        // draws the path and associated control halos with transform taken into account
        public void DrawPath(ref System.Drawing.Drawing2D.Matrix mat)
        {
            GraphicsPath gpdraw2;
            Pen penColor = new Pen(ClassPath.sNativeColor);
            Color fillColor;

            // Paths whose id is in the panel's selection are drawn in mSelectedColor instead of
            // the native purple.
            if (UCPanel.SSelectedPathCollection.Contains(mId)) penColor.Color = ClassPath.mSelectedColor;

            // The clone is transformed and drawn so the stored centre line keeps model
            // coordinates; the finally block disposes the clone even if drawing throws.
            gpdraw2 = (GraphicsPath)this.Centerline.Clone();
            try
            {
                gpdraw2.Transform(mat);

                PathEditor.UCPanel.Gfx.DrawPath(penColor, gpdraw2);

            }
            finally
            {
                if (gpdraw2 != null)
                    ((IDisposable)gpdraw2).Dispose();
            }

            gpdraw2 = (GraphicsPath)this.arrow.Clone();
            try
            {
                gpdraw2.Transform(mat);

                // The arrow is only drawn when the main form's arrow checkbox is ticked. The
                // outline is never drawn here; it serves the hit tests.
                if (MyMainForm.CheckBoxArrows.Checked) PathEditor.UCPanel.Gfx.DrawPath(penColor, gpdraw2);


            }
            finally
            {
                if (gpdraw2 != null)
                    ((IDisposable)gpdraw2).Dispose();
            }
            penColor.Dispose();

            // Each control point is filled GreenYellow when its id is selected, otherwise in its
            // type's colour. An InvalidOperationException from either loop ends the remaining
            // point drawing without an error.
            try
            {
                ControlPoint cpoint;
                CPointType cpointtype;

                // draw pre-existing points in DB from XML
                if (MyMainForm.CheckBoxExisting.Checked)
                {
                    foreach (ControlPoint cp in guidepath.existingPoints)
                    {
                        cpoint = cp;
                        // The control point's type string must be a key of
                        // CPointType.sCpointTypes, because the indexer result is used directly.
                        cpointtype = CPointType.sCpointTypes[cp.type];

                        if (UCPanel.SSelectedPointCollection.Contains(cpoint.mId))
                            fillColor = Color.GreenYellow;
                        else
                            fillColor = CPointType.sGetColor(cpointtype.color);

                        cpoint.draw_controlpoint(ref UCPanel.Gfx, ref mat, fillColor);
                    }
                }

                if (MyMainForm.CheckBoxAdded.Checked)
                {
                    foreach (ControlPoint cp in guidepath.addedPoints)
                    {
                        cpoint = cp;
                        cpointtype = CPointType.sCpointTypes[cp.type];

                        if (UCPanel.SSelectedPointCollection.Contains(cpoint.mId))
                            fillColor = Color.GreenYellow;
                        else
                            fillColor = CPointType.sGetColor(cpointtype.color);

                        cpoint.draw_controlpoint(ref UCPanel.Gfx, ref mat, fillColor);
                    }
                }

            }
            catch (InvalidOperationException)
            {

            }
        }

        // builds the path, control points and bounding box together
		
		public void CreateEdgesControlPoints()
		{

			System.Drawing.Drawing2D.Matrix Mat;
			System.Drawing.Drawing2D.Matrix Mat2 = new System.Drawing.Drawing2D.Matrix();
            System.Drawing.Drawing2D.GraphicsPath gpath = new GraphicsPath();

            PointF pointDraw = new PointF((float)guidepath.endPoint.getX(), (float)guidepath.endPoint.getY());
            PointF pointStart = new PointF();
            pointStart.X = (float)guidepath.begPoint.getX();
            pointStart.Y = (float)guidepath.begPoint.getY();
            Mat = new System.Drawing.Drawing2D.Matrix();
            // Mat is the local-to-model transform: rotate by minus the angle in degrees about the
            // origin, then move to the begin point. The minus follows from PathSetup's Y flip,
            // which reverses the sense of rotation.
            Mat.RotateAt((float)(AngleGet("radians") / -0.017453292519943295), new PointF());
            Mat.Translate(pointStart.X, pointStart.Y, System.Drawing.Drawing2D.MatrixOrder.Append);

            // Mat2 is the inverse of Mat (shift by minus the begin point, then rotate by plus the
            // angle), so applying it to the end point gives the end in the local frame where the
            // begin point is the origin.
            Mat2.RotateAt(0f - (float)(AngleGet("radians") / -0.017453292519943295), pointStart);
            Mat2.Translate(-pointStart.X, -pointStart.Y, System.Drawing.Drawing2D.MatrixOrder.Append);
            gpath.AddLine(pointDraw, pointStart);
            gpath.Transform(Mat2);

            // PathPoints[0] is the local end point and PathPoints[1] the begin point, which lands
            // at about (0, 0).
            pointDraw.X = gpath.PathPoints[0].X;
            pointDraw.Y = gpath.PathPoints[0].Y;
            pointStart.X = gpath.PathPoints[1].X;
            pointStart.Y = gpath.PathPoints[1].Y;

            // The three shapes are cleared so a rebuild replaces the previous geometry instead of
            // adding to it.
            this.mOutlinegp.Reset();
            this.Centerline.Reset();
            this.arrow.Reset();

            RectangleF rec;
            rec = new RectangleF();

			float t=0,t2=0;
            // why do we need to modify bandWidth when it exceeds the width param?
            float bandWidth;
            // The band is the smaller of width and mRadius: width 400 with radius 200 gives a band
            // of 200. Straight paths don't use it.
            if (mRadius < this.WidthGet()) bandWidth = mRadius; else bandWidth = this.width;
            float incr;
			switch (this.mPathstyle)
			{
                #region counterclockwise
                case ePathStyle.CounterClockwise:
                    Double angle, Radius;
                    // The result is π − 2·atan2(x, y), the arc's turn implied by the local end
                    // point. End (200, 200) gives π/2, which becomes 90° below.
                    angle = System.Math.Atan2(pointDraw.X, pointDraw.Y) - System.Math.PI;
                    angle = angle + System.Math.PI / 2;
                    angle = angle * -2;
                    // Math.Round gives a whole number of radians, and the sine of a whole number
                    // is exactly zero only for zero, so this branch runs only when the turn rounds
                    // to 0 (about |angle| ≤ 0.5). There the radius is taken as half the chord.
                    if (System.Math.Sin(System.Math.Round(angle)) == 0)
                    {
                        Radius = System.Math.Abs(System.Math.Sqrt(System.Math.Pow(pointDraw.X, 2) + System.Math.Pow(pointDraw.Y, 2)));
                        Radius /= 2;
                    }
                    else
                    {
                        // Radius = y / sin(angle): end (200, 200) with angle π/2 gives 200, which
                        // matches an input radius of 2 m.
                        Radius = pointDraw.Y / System.Math.Sin(angle);
                    }

                    angle /= 0.017453292;

                    rec.X = bandWidth / -2;
                    rec.Y = (float)-Radius - bandWidth / 2;
                    rec.Width = (float)Radius * 2 + bandWidth;
                    rec.Height = (float)Radius * 2 + bandWidth;

                    // A non-positive size, as when bandWidth exceeds twice Radius, is clamped to 0.001
                    // so AddArc still gets a positive rectangle.
                    if (rec.Width <= 0) { rec.Height = rec.Width = incr = 0.001f; }
                    // The outer edge is centred on (Radius, 0) with radius Radius + bandWidth/2,
                    // starting at 180°, the side facing the origin. With angle 90 it sweeps −90°,
                    // ending at the end point's angle.
                    mOutlinegp.AddArc(rec.X, rec.Y, rec.Width, rec.Height, 180, (float)angle - 180);

                    t = (float)System.Math.Abs(rec.Width / 2); // trace the outer radius
                    rec.X = 0;
                    rec.Y = (float)-Radius;
                    rec.Width = (float)Radius * 2;
                    rec.Height = (float)Radius * 2;

                    if (rec.Width <= 0) { rec.Height = rec.Width = incr = 0.001f; }
                    Centerline.AddArc(rec.X, rec.Y, rec.Width, rec.Height, 180, (float)angle - 180);

                    rec.X = (float)(bandWidth / 2);
                    rec.Y = (float)(-Radius + bandWidth / 2);
                    rec.Width = (float)Radius * 2 - bandWidth;
                    rec.Height = (float)Radius * 2 - bandWidth;

                    if (rec.Width <= 0) { rec.Height = rec.Width = incr = 0.001f; }
                    // The inner edge runs back from the end angle to 180°, so CloseFigure joins it
                    // to the outer edge. The outline then encloses the band between radius Radius
                    // + bandWidth/2 and Radius - bandWidth/2.
                    mOutlinegp.AddArc(rec.X, rec.Y, rec.Width, rec.Height, (float)angle, 180 - (float)angle);
                    mOutlinegp.CloseFigure();

                    t2 = (float)System.Math.Abs(rec.Width / 2); // trace the inner radius

                    float midCircle;
                    // 2π times the mean of the outer and inner radii, which is 2π·Radius unless a
                    // rectangle was clamped.
                    midCircle = 6.283185307179586f * (t2 + ((t - t2) / 2f)); // radians!

                    float cProportion, cPoint;
                    cProportion = (float)(AngleSweepGet("radians") / 6.283185307179586);

                    cProportion = -cProportion;

                    cPoint = midCircle * cProportion;

                    cPoint = System.Math.Abs(cPoint);

                    // The length becomes Radius × |stored sweep|: Radius 200 and sweep π/2 give
                    // about 314.16. The counter-clockwise branch keeps the stored sweep, while the
                    // clockwise branch overwrites it first.
                    LengthSet(cPoint / 100);

                    SizeControlPoints();
                    ArrowOnArc(t, bandWidth, -1);

                    break;
                #endregion

                #region clockwise
                case ePathStyle.Clockwise:

                    // Mirror of the counter-clockwise turn, using −x: end (−200, 200) gives π/2,
                    // then Radius 200 and angle 90°.
                    angle = System.Math.Atan2(-pointDraw.X, pointDraw.Y) - System.Math.PI;
                    angle = angle + System.Math.PI / 2;
                    angle = angle * -2;
                    if (System.Math.Sin(System.Math.Round(angle)) == 0)
                    {
                        Radius = System.Math.Abs(System.Math.Sqrt(System.Math.Pow(pointDraw.X, 2) + System.Math.Pow(pointDraw.Y, 2)));
                        Radius /= 2;
                    }
                    else
                    {
                        Radius = pointDraw.Y / System.Math.Sin(angle);
                    }

                    angle /= 0.017453292;

                    // The clockwise sweep is recomputed from the geometry as −(180 − angle)° in
                    // radians: angle 90 gives −π/2. SizeControlPoints and ArrowOnArc read this
                    // value.
                    AngleSweepSet((float)(180 - angle) * -0.017453292f);

                    // The clockwise arcs are centred on (−Radius, 0) and start at 0°, the side
                    // facing the origin, so they bend the other way from the counter-clockwise
                    // arcs.
                    rec.X = bandWidth / -2 - (float)(Radius * 2);
                    rec.Y = (float)-Radius - bandWidth / 2;
                    rec.Width = (float)(Radius * 2 + bandWidth);
                    rec.Height = rec.Width;
                    if (rec.Width <= 0) { rec.Height = rec.Width = incr = 0.001f; }
                    mOutlinegp.AddArc(rec.X, rec.Y, rec.Width, rec.Height, 0, 180 - (float)angle);

                    t = (float)System.Math.Abs(rec.Width / 2); // trace the outer radius

                    rec.X = (float)Radius * -2;
                    rec.Y = (float)-Radius;
                    rec.Width = (float)Radius * 2;
                    rec.Height = rec.Width;
                    if (rec.Width <= 0) { rec.Height = rec.Width = incr = 0.001f; }
                    Centerline.AddArc(rec.X, rec.Y, rec.Width, rec.Height, 0, 180 - (float)angle);

                    rec.X = (float)(bandWidth / 2 - (float)(Radius * 2));
                    rec.Y = (float)(-Radius + bandWidth / 2);
                    rec.Width = (float)Radius * 2 - bandWidth;
                    rec.Height = rec.Width;
                    if (rec.Width <= 0) { rec.Height = rec.Width = incr = 0.001f; }
                    mOutlinegp.AddArc(rec.X, rec.Y, rec.Width, rec.Height, -(float)angle + 180, (float)angle - 180);
                    mOutlinegp.CloseFigure();

                    
                    t2 = (float)System.Math.Abs(rec.Width / 2); // trace the inner radius

                    midCircle = (float)(2 * System.Math.PI * (t2 + ((t - t2) / 2))); // radians!

                    cProportion =  -(float)(AngleSweepGet("radians") / 6.283185307179586);

                    cPoint = midCircle * cProportion;

                    cPoint = System.Math.Abs(cPoint);

                    LengthSet(cPoint / 100);

                    SizeControlPoints();
                    ArrowOnArc(t, bandWidth, 1);
                    break;
                #endregion

                #region straight
                // Straight shapes are built in the local frame along +Y from 0 to the length, so
                // only the matrix below places them.
                case ePathStyle.Straight:

                    SizeControlPoints();

                    mOutlinegp.AddPath(OutlineToSize(), false);

                    if (guidepath.begPoint.getX() == guidepath.endPoint.getX())
                    {
                        if (guidepath.begPoint.getY() == guidepath.endPoint.getY())
                        {
                        }
                    }
                    Centerline.AddPath(CenterlineToSize(), false);
                    arrow.AddPath(ArrowOnStraight(), false);
                    break;
                    #endregion
			}
            // Moves everything built above into model coordinates. Example: begin (0,0), end (0,1)
            // m has angle 180°, length 100, and end (0, −100) after the flip. The local centre
            // line (0,0)–(0,100) rotated by −180° lands on (0, −100).
            mOutlinegp.Transform(Mat);
            Centerline.Transform(Mat);
            arrow.Transform(Mat);
			Mat.Dispose();
			Mat2.Dispose();
        }

        // put the control points in their correct places along the path
		public void SizeControlPoints()
		{

            float distA = 0;
            int n1 = 1;
            float aScale = 1; //setting it here, must be the same as the _real_ scale used in draw_controlpoint
            // Read once before the loops, so the clockwise sweep must already have been set by
            // CreateEdgesControlPoints.
            float sweepAngle = AngleSweepGet("radians");
            Matrix Mat = new System.Drawing.Drawing2D.Matrix();
            Matrix Mat2 = new System.Drawing.Drawing2D.Matrix();
            PointF pointDraw;
            pointDraw = new PointF();

            GraphicsPath gpath = new GraphicsPath();
            float addScale = 1;

            // sort out the origin point based on the path angle 
            Mat.RotateAt((float)(AngleGet("radians") / -0.017453292519943295), new PointF());
            // Same local-to-model matrix as CreateEdgesControlPoints, so control point shapes line
            // up with the outline.
            Mat.Translate((float)this.guidepath.begPoint.getX(), (float)this.guidepath.begPoint.getY(), System.Drawing.Drawing2D.MatrixOrder.Append);

            switch (mPathstyle)
            {
		        case ePathStyle.CounterClockwise:
		        case ePathStyle.Clockwise:
                    // n1 mirrors the arc placement: 1 puts the centre at (+mRadius, 0) for
                    // counter-clockwise, −1 at (−mRadius, 0) for clockwise.
                    if (this.mPathstyle == ePathStyle.Clockwise) n1 = -1;

                    foreach (ControlPoint cp in guidepath.existingPoints)
                    {
                        ControlPoint cpoint = cp;

                        CPointType cpointtype = CPointType.sCpointTypes[cp.type];

                        gpath.Reset();
                        gpath = (System.Drawing.Drawing2D.GraphicsPath)cpoint.mJig.Clone();
                        // distFromStart is parsed with invariant culture as metres, scaled to
                        // centimetres and divided by the length, giving a fraction of the path:
                        // "0.5" on a 314-long arc gives about 0.16.
                        distA = float.Parse(cpoint.distFromStart, CultureInfo.InvariantCulture.NumberFormat) * 100 / LengthGet();

                        // After the negated translate below, the shape sits at (n1·r·(1 − cos θ),
                        // −r·sin θ) with θ = −sweep·fraction·n1. Counter-clockwise, r 200, sweep
                        // π/2 and fraction 1 give (200, 200), the arc's end. The placement uses
                        // mRadius, not the Radius derived from the end point.
                        pointDraw.X = this.mRadius * n1 * (float)System.Math.Cos(-sweepAngle * distA * n1);
                        pointDraw.Y = this.mRadius * (float)System.Math.Sin(-sweepAngle * distA * n1);
                        pointDraw.X -= this.mRadius * n1;	
								
                        Mat2.Reset();
                        Mat2.Scale(float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, System.Drawing.Drawing2D.MatrixOrder.Append);
                        // The template is scaled by its type's scale string, then turned by
                        // −sweep° × fraction so it follows the arc's direction, then moved to its
                        // place.
                        Mat2.Rotate((float)(AngleSweepGet("degrees") * -distA), System.Drawing.Drawing2D.MatrixOrder.Append);
                        Mat2.Translate(-pointDraw.X, -pointDraw.Y, System.Drawing.Drawing2D.MatrixOrder.Append);
                        gpath.Transform(Mat2);

                        cpoint.mShape.Reset();
                        cpoint.mShape.AddPath((System.Drawing.Drawing2D.GraphicsPath)gpath.Clone(), false);
                        cpoint.mShape.CloseFigure();
                        // The template mJig is left unchanged; mShape receives a transformed copy,
                        // then the model transform.
                        cpoint.mShape.Transform(Mat);
                    }

                    foreach (ControlPoint cp in guidepath.addedPoints)
                    {
                        ControlPoint cpoint = cp;

                        CPointType cpointtype = CPointType.sCpointTypes[cp.type];

                        gpath.Reset();
                        gpath = (System.Drawing.Drawing2D.GraphicsPath)cpoint.mJig.Clone();

                        distA = float.Parse(cpoint.distFromStart, CultureInfo.InvariantCulture.NumberFormat) * 100 / LengthGet();

                        // Added points are placed exactly like existing points; aScale is 1, so
                        // the extra factor changes nothing.
                        pointDraw.X = this.mRadius * (1 / aScale) * n1 * (float)System.Math.Cos(-sweepAngle * distA * n1);
                        pointDraw.Y = this.mRadius * (1 / aScale) * (float)System.Math.Sin(-sweepAngle * distA * n1);
                        pointDraw.X -= this.mRadius * (1 / aScale) * n1;

                        Mat2.Reset();
                        Mat2.Scale(float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, System.Drawing.Drawing2D.MatrixOrder.Append);
                        Mat2.Rotate((float)(AngleSweepGet("degrees") * -distA), System.Drawing.Drawing2D.MatrixOrder.Append);
                        Mat2.Translate(-pointDraw.X, -pointDraw.Y, System.Drawing.Drawing2D.MatrixOrder.Append);
                        gpath.Transform(Mat2);

                        cpoint.mShape.Reset();
                        cpoint.mShape.AddPath((System.Drawing.Drawing2D.GraphicsPath)gpath.Clone(), false);
                        cpoint.mShape.CloseFigure();
                        cpoint.mShape.Transform(Mat);
                    }

                    break;
                case ePathStyle.Straight:
                    
                    foreach (ControlPoint cp in guidepath.existingPoints)
                    {
                        ControlPoint cpoint = cp;

                        CPointType cpointtype = CPointType.sCpointTypes[cp.type];

                        gpath.Reset();
                        gpath = (System.Drawing.Drawing2D.GraphicsPath)cpoint.mJig.Clone();

                        distA = float.Parse(cpoint.distFromStart, CultureInfo.InvariantCulture.NumberFormat) * 100 / this.LengthGet();

                        // Straight placement is along the local Y axis: "0.5" on a length of 100
                        // gives fraction 0.5, pointDraw.Y −50, and after the negated translate the
                        // shape sits at (0, 50), mid-way.
                        pointDraw.X = (float)(0);
                        pointDraw.Y = (float)(-distA * this.LengthGet());
                        
                        Mat2.Reset();
                        Mat2.Scale(float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, System.Drawing.Drawing2D.MatrixOrder.Append);
                        Mat2.Translate(-pointDraw.X, -pointDraw.Y, System.Drawing.Drawing2D.MatrixOrder.Append);
                        gpath.Transform(Mat2);

                        cpoint.mShape.Reset();
                        cpoint.mShape.AddPath((System.Drawing.Drawing2D.GraphicsPath)gpath.Clone(), false);
                        cpoint.mShape.CloseFigure();
                        cpoint.mShape.Transform(Mat);
                    }

                    foreach (ControlPoint cp in guidepath.addedPoints)
                    {
                        ControlPoint cpoint = cp;

                        CPointType cpointtype = CPointType.sCpointTypes[cp.type];

                        gpath.Reset();
                        gpath = (System.Drawing.Drawing2D.GraphicsPath)cpoint.mJig.Clone();
                        distA = float.Parse(cpoint.distFromStart, CultureInfo.InvariantCulture.NumberFormat) * 100 / this.LengthGet();

                        pointDraw.X = (float)(0);
                        pointDraw.Y = (float)(-distA * (1 / aScale) * this.LengthGet());

                        Mat2.Reset();
                        Mat2.Scale(float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, float.Parse(cpointtype.scale, CultureInfo.InvariantCulture.NumberFormat) * addScale, System.Drawing.Drawing2D.MatrixOrder.Append);
                        Mat2.Translate(-pointDraw.X, -pointDraw.Y, System.Drawing.Drawing2D.MatrixOrder.Append);
                        gpath.Transform(Mat2);

                        cpoint.mShape.Reset();
                        cpoint.mShape.AddPath((System.Drawing.Drawing2D.GraphicsPath)gpath.Clone(), false);
                        cpoint.mShape.CloseFigure();
                        cpoint.mShape.Transform(Mat);
                    }

                    break;
                default:
                    break;
			}
		}

        // Check if a given point is inside a straight path
		public bool IsPointInsideStraight(PointF mouse)
		{
			// The outline is in model coordinates, so the point must be too. Both hit tests are
			// identical and work for any style.
			if (this.mOutlinegp.IsVisible(mouse)) return true;
			return false;
		}

        // Check if a given point is inside an arc
		public bool IsPointInsideArc(PointF mouse)
		{
			if (this.mOutlinegp.IsVisible(mouse)) return true;
			return false;
		}

        // return the outline shape of a straight path applied to the specified width / length
		public GraphicsPath OutlineToSize()
		{
			GraphicsPath DrawPath = new GraphicsPath();
			PointF[] pt = new PointF[6];
			float width = this.WidthGet();
			float length = this.LengthGet();

			// Six-point rectangle from x −width/2 to +width/2 and y 0 to length, with extra
			// vertices at the centres of both ends: width 400 and length 100 give (−200, 0) to
			// (200, 100).
			pt[0].X=0;pt[0].Y=0;
			pt[1].X=-width/2;pt[1].Y=0;
			pt[2].X=-width/2;pt[2].Y=length;
			pt[3].X=0;pt[3].Y=length;
			pt[4].X=width/2;pt[4].Y=length;
			pt[5].X=width/2;pt[5].Y=0;

			DrawPath.AddPolygon(pt);
			DrawPath.CloseFigure();
			return DrawPath;
		}

        // return the centerline shape ofa a straight path applied to the specified length
		public GraphicsPath CenterlineToSize()
		{
			GraphicsPath DrawPath = new GraphicsPath();
			PointF[] pt = new PointF[2];
			float length = this.LengthGet();

			pt[0].X=0;pt[0].Y=0;
			pt[1].X=0;pt[1].Y=length;

			DrawPath.AddLine(pt[0],pt[1]);
			DrawPath.CloseFigure();
			return DrawPath;
		}
		
		/// <summary>
		/// Scales every arrow and end marker; 0.5 makes arrowsize × 2 equal to 1 in the arrow
		/// builders.
		/// </summary>
		private float arrowsize = 0.5f;

		public float ArrowSize
		{
			get
			{
				return this.arrowsize;
			}
			set
			{
				this.arrowsize=value;
			}
		}

        // draw a directional arrow on the end of an arc
		public void ArrowOnArc(float outerRadius,float width,int negative)
		{
			PointF[] pt = new PointF[3];
			GraphicsPath DrawPath = new GraphicsPath();
			System.Drawing.Drawing2D.Matrix m = new System.Drawing.Drawing2D.Matrix();
			float incr = 1;
			
			float sweepAngle = AngleSweepGet("radians");

			PointF thispoint = new PointF();
			float distA=0;
			float propA=0.5f;

			// width is the band, so outerRadius - width/2 is the
			// centre-line radius. The point sits at half the sweep (propA 0.5): radius 100 and
			// negative·sweep of π/2 give about (29.3, -70.7).
			thispoint.X =  (-outerRadius + (float)(width / 2)) * (float)Math.Cos(negative * sweepAngle * (propA + distA));
			thispoint.Y =  (-outerRadius + (float)(width / 2)) * (float)Math.Sin(negative * sweepAngle * (propA + distA));
			thispoint.X += outerRadius - width / 2;

			// The width parameter is reused as the arrow's fixed 50-unit half-size, so arc arrows
			// don't follow the band width.
			width = 50 * incr;

			m.Rotate((float)(AngleSweepGet("degrees") / -2f));
			// The arrow is turned by half the sweep to match the tangent at mid-arc. Its X is
			// negated for clockwise arcs, whose centre lies on −X. Counter-clockwise, Radius 200
			// and sweep π/2 put the tip at about (58.6, 141.4).
			m.Translate(-negative * thispoint.X, thispoint.Y, System.Drawing.Drawing2D.MatrixOrder.Append);

			pt[0].X = -width * (arrowsize * 2);
			pt[0].Y = -width;
			pt[1].X = width * (arrowsize * 2);
			pt[1].Y = -width;
			pt[2].X = 0;
			pt[2].Y = 0;

			DrawPath.AddLine(pt[0],pt[2]);
			DrawPath.AddLine(pt[1],pt[2]);
			DrawPath.Transform(m);
			DrawPath.CloseFigure();
			arrow.AddPath(DrawPath, false);
		}

        // draw an arrow on the end of straight path
		public GraphicsPath ArrowOnStraight()
		{
			PointF[] pt = new PointF[3];
			GraphicsPath DrawPath = new GraphicsPath();
			float width = this.WidthGet();
			float length = this.LengthGet();
            float incr = 1;

			// The arrow's size is fixed at 50 regardless of path width. The tip is at (0,
			// length/2) with arms 50 × arrowsize × 2 back from it: length 100 gives tip (0, 50)
			// and arms at (±50, 0).
			width = 50 * incr;

			pt[0].X = -width;
			pt[0].Y = (length / 2) - width * arrowsize * 2;
			pt[1].X = width;
			pt[1].Y = (length / 2) - width * arrowsize * 2;
			pt[2].X = 0;
			pt[2].Y = (length / 2);
			DrawPath.AddLine(pt[0],pt[2]);
			DrawPath.AddLine(pt[1],pt[2]);
			return DrawPath;

		}

        // returns a triangle marking the end of the path
		public GraphicsPath EndToSize(float width, float length)
		{
			PointF[] pt = new PointF[3];
			GraphicsPath DrawPath = new GraphicsPath();
			// Triangle whose base lies at y = length between (endX ∓ width) × arrowsize/2 and
			// whose apex is at y = length + width × arrowsize: endX 0, width 100 and length 0 give
			// base x ±25 and apex y 50.
			pt[0].X = (float)((guidepath.endPoint.getX() - width)*(arrowsize / 2));
			pt[0].Y = length;
			pt[1].X = (float)(guidepath.endPoint.getX()*(arrowsize / 2));
			pt[1].Y = length+width*arrowsize;
			pt[2].X = (float)((guidepath.endPoint.getX() + width)*(arrowsize / 2));
			pt[2].Y = length;
			DrawPath.AddPolygon(pt);
			DrawPath.CloseFigure();
			return DrawPath;
		}

		
		public GraphicsPath StartToSize(float width)
		{
			PointF[] pt = new PointF[3];
			GraphicsPath DrawPath = new GraphicsPath();
			// Triangle pointing to −Y at the origin: width 100 with arrowsize 0.5 gives apex (0,
			// −50) and base corners (±25, 0).
			pt[0].X = 0;
			pt[0].Y = -width*arrowsize;
			pt[1].X = (float)(-width/2) * arrowsize;
			pt[1].Y = 0;
			pt[2].X = (float)(width/2) * arrowsize;
			pt[2].Y = 0;
			DrawPath.AddPolygon(pt);
			DrawPath.CloseFigure();
			return DrawPath;
		}

        // used for selection tests. 
		public float EndsToPoint(PointF mouse)
		{
			// The mouse is divided by the zoom level to bring it into the centimetre coordinates
			// of the stored points.
			PointF mouseCm = new PointF(mouse.X / UCPanel.ZoomLevel, mouse.Y / UCPanel.ZoomLevel);

            float dist1, dist2, dist3;

            dist1 = (float)Math.Sqrt(Math.Pow((guidepath.endPoint.getX() - guidepath.begPoint.getX()), 2) + Math.Pow((guidepath.endPoint.getY() - guidepath.begPoint.getY()), 2));
            dist2 = (float)Math.Sqrt(Math.Pow((mouseCm.X - guidepath.begPoint.getX()), 2) + Math.Pow((mouseCm.Y - guidepath.begPoint.getY()), 2));
            dist3 = (float)Math.Sqrt(Math.Pow((mouseCm.X - guidepath.endPoint.getX()), 2) + Math.Pow((mouseCm.Y - guidepath.endPoint.getY()), 2));

            // Chord length minus the distances from the point to both ends. By the triangle
            // inequality it is never positive, apart from rounding, and it is zero on the segment
            // between the ends. Ends (0,0) and (100,0) with point (50,50) give about −41.4. For
            // arcs this measures against the chord.
            return dist1 - (dist2 + dist3);
        }

		#region IDisposable Members

		private bool disposed = false;

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Explicit disposal releases the three owned paths; a call from the finalizer skips them.
		/// Once disposed, later calls do nothing.
		/// </summary>
		private void Dispose(bool disposing)
		{
			if (!disposed)
			{
				if(disposing == true)
				{
					// Release all managed resources.
					this.mOutlinegp.Dispose();
					this.Centerline.Dispose();
					this.arrow.Dispose();
				}
			}   
			// The flag is set on both the explicit and the finalizer route, so the paths are
			// released at most once.
			this.disposed = true;
		}

		~ClassPath()
		{
			// Runs only if Dispose was never called, since Dispose suppresses finalisation.
			Dispose(false);
		}

		#endregion

		public Color MColor
		{
			set
			{
				this.mColor=value;
			}
			get
			{
				return this.mColor;
			}
		}

		/// <summary>
		/// Replacing the guide path doesn't rebuild any shape; PathSetup or
		/// CreateEdgesControlPoints must run again.
		/// </summary>
		public GuidePath GuidePath
		{
			get
			{
				return this.guidepath;
			}
			set
			{
				this.guidepath=value;
			}
		}

		/// <summary>
		/// Replacing a shape through a setter doesn't dispose the old one, and Dispose later
		/// disposes whichever shape is current.
		/// </summary>
		public GraphicsPath OutlineGP
		{
			get
			{
				return this.mOutlinegp;
			}
			set
			{
				this.mOutlinegp=value;
			}

		}

		public GraphicsPath CenterLineGP
		{
			get
			{
				return this.Centerline;
			}
			set
			{
				this.Centerline=value;
			}
		}

		public GraphicsPath ArrowGP
		{
			get
			{
				return this.arrow;
			}
			set
			{
				this.arrow=value;
			}
		}
	}
}
