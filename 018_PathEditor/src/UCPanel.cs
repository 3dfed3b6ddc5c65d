/*
 * A Windows Forms canvas that draws every path in ClassPath.sSimObjects into an off-screen bitmap
 * and copies it to the screen on Paint. The view state (zoom factor, scroll offset, selection
 * tables) is held in static fields, so every instance and other classes see the same view. A world
 * point maps to a pixel as world * zoom + scroll. Mouse handlers pan that offset, draw an XOR
 * rubber band, and on release either zoom to the band or select paths that touch it. Dropping a
 * list view item runs FormMain's generate worker on the chosen paths, and keys and right
 * double-clicks switch modes. Within this class Gfx is assigned only by the Resize handler, so
 * DrawAll needs a resize to have happened first.
 */
namespace PathEditor
{
	#region using's

	using System;
	using System.Collections;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Collections.Generic;
	using System.Windows.Forms;
	using System.IO;
	using System.ComponentModel;

	#endregion

	//--------------------------------------------------------------------------------------------------
	//
	// public class UCPanel
	//
	// a ScrollableControl used as a paintable canvas for pathedit main forms
	//
	//--------------------------------------------------------------------------------------------------
	public class UCPanel : System.Windows.Forms.UserControl
	{
		public const float Dpi	= 100.0F;

		/// <summary>
		/// Bitmap to draw on
		/// </summary>
		private Bitmap mBackbuffer;

		private bool mSimulating;

		public bool MSimulating
		{
			get { return this.mSimulating; }
			set { this.mSimulating = value; }
		}

		/// <summary>
		/// Graphics context representing the backbuffer surface
		/// </summary>
		public static Graphics Gfx;

		/// <summary>
		/// modes of operation (Pan and Zoom)
		/// </summary>
		///
		public enum MouseMode
		{
			Edit,
			Target,
			Pan,
			Zoom,
			None,
		} // enum MouseMode

		/// <summary>
		/// which mouse mode we're in
		/// </summary>
		private MouseMode mMouseMode;

		/// <summary>
		/// The mouse handlers branch on this mode. The KeyUp handler, the right double-click
		/// handler and DragEnter also change it.
		/// </summary>
		public MouseMode MMouseMode
		{
			get { return this.mMouseMode; }
			set { this.mMouseMode = value; }
		}

		/// <summary>
		/// DragEnter fills this with the tag "Userspec" and the dragged item's text. DragDrop
		/// switches on element 0 and uses element 1 as the key into UserSpec.sUserSpecs.
		/// </summary>
		private string[] mSplit;

		/// <summary>
		/// zoom level
		/// </summary>
		private static float sZoomlevel;

		/// <summary>
		/// Static, so every panel shares it. It multiplies world units into pixels: at the
		/// constructor's 0.1, one pixel covers ten world units. Zoom recomputes it to fit a region
		/// into the control.
		/// </summary>
		public static float ZoomLevel
		{
			get { return UCPanel.sZoomlevel; }
			set { UCPanel.sZoomlevel = value; }
		}

		/// <summary>
		/// mouse drag state float
		/// </summary>
		private PointF mPmousedownf1;

		/// <summary>
		/// The latest band corner, in scroll-adjusted pixels (client position minus sScroll), not
		/// yet divided by zoom. MouseMove advances it so the old frame can be erased. Zoom(Banding)
		/// uses it as the far corner.
		/// </summary>
		public PointF MPmousedownf1
		{
			get { return this.mPmousedownf1; }
			set { this.mPmousedownf1 = value; }
		}

		private PointF mMousedownf1;

		/// <summary>
		/// The band anchor, in the same scroll-adjusted pixel units as MPmousedownf1. It is set on
		/// a left press and on a drop. find_drilled_path divides it by the zoom to test paths.
		/// </summary>
		public PointF MouseDownF1
		{
			get { return mMousedownf1; }
			set { mMousedownf1 = value; }
		}


		/// <summary>
		/// Collection of selected path objects
		/// </summary>
		private static Hashtable sSelectedPathCollection = new Hashtable();

		/// <summary>
		/// Keyed by ClassPath.mId, so selecting the same path twice keeps one entry. Band selection
		/// clears and refills it. DragDrop, Zoom(Selected) and Delete read it.
		/// </summary>
		public static Hashtable SSelectedPathCollection
		{
			get	{ return sSelectedPathCollection;	}
		}

		/// <summary>
		/// Collection of selected control point objects
		/// </summary>
		private static Hashtable sSelectedPointCollection = new Hashtable();

		/// <summary>
		/// Zoom(ControlPoint) reads its values as ControlPoint objects and unions their mShape
		/// outlines.
		/// </summary>
		public static Hashtable SSelectedPointCollection
		{
			get { return sSelectedPointCollection; }
		}

		/// <summary>
		/// -1 means no path was hit. Band drawing and band selection only run while it is -1. A
		/// left press and a drop reset it.
		/// </summary>
		private static int sFoundPathId;

		public static int SFoundPathId
		{
			get { return UCPanel.sFoundPathId; }
			set { UCPanel.sFoundPathId = value; }
		}

		/// <summary>
		/// Display position Determined by mouse during paint
		/// </summary>
		public static PointF			sScroll;

		public enum HideWhom
		{
			None,
			ExistControlPoints,
			AddedControlPoints,
			Arrows,
			Both
		}

		public static HideWhom mHide; 

		/// <summary>
		/// mouse position of the last mouse down
		/// </summary>
		public static Point mMousedown;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Set by a left press. Edit-mode release clears it after a band selection. Zoom mode does
		/// not clear it.
		/// </summary>
		private bool mBanding;

		/// <summary>
		/// The raw client position from the previous MouseMove, including moves with no button
		/// down. This lets a pan delta be taken against the last event rather than the press point.
		/// </summary>
		private Point mPmousetrue;
	//------------------------------------------------------
	// zoom type is used to determine what to zoom to
	//------------------------------------------------------
	public enum ZoomType
	{
		All,
		Banding,
		Selected,
		Last,
		Nothing,
		ControlPoint
	}
		/// <summary>
		/// The last zoom type asked for explicitly. Zoom(Last) replays it, so a resize keeps the
		/// same framing.
		/// </summary>
		private static ZoomType mLastzoom = ZoomType.Nothing;
	//--------------------------------------------------------
	// parent class instance passed in on startup, can call its functions
	//--------------------------------------------------------
		public FormMain MyMainForm;
	//------------------------------------------------------------------------------
	// Primary constructor -  initializes draw backbuffer, zoom, pan values
	// called by UIMain constructor
	//------------------------------------------------------------------------------
		public UCPanel()
		{
			InitializeComponent();
			// Both are static, so constructing another panel resets the shared zoom and hit state.
			// The backbuffer is sized from the designer size set by InitializeComponent. Gfx is
			// not created here.
			sZoomlevel 		= 0.1f;
			sFoundPathId 	= -1;

	//---------------------------------------------------------------
	// construct initial backbuffer
	//---------------------------------------------------------------
			this.mBackbuffer = new Bitmap(this.Width, this.Height);
		}

	//========================================================================
	// Resize - rebuild the backbuffer and redraw
	//========================================================================
		private void uc_panel_Resize(object sender, System.EventArgs e)
		{
			// new Bitmap throws on a zero width or height, which a minimized form can produce, so
			// both must be positive.
			if ( this.Width > 0  &  this.Height > 0 )
			{
				this.mBackbuffer = new Bitmap(this.Width, this.Height);
				UCPanel.Gfx = Graphics.FromImage(this.mBackbuffer);
				
				// With objects loaded, the last framing is refit to the new size, which also
				// redraws. Otherwise DrawAll just clears to the background colour.
				if ( ClassPath.sSimObjects.Count > 0 )
					Zoom(ZoomType.Last);
				else
					DrawAll();
			}
		}

	//========================================================================
	// Paint the entire scene 
	//========================================================================
		public void DrawAll()
		{
			// Scale, then an appended translate, gives screen = world * zoom + scroll. With zoom
			// 0.1 and scroll (50,20), world (1000,300) lands at pixel (150,50). The inverse,
			// (pixel - scroll) / zoom, is what the mouse code uses.
			Matrix trans = new Matrix();

			UCPanel.Gfx.Clear(PathEditor.Properties.Settings.Default.SettingBackcolor);

			trans.Scale(sZoomlevel,sZoomlevel);
			trans.Translate(sScroll.X, sScroll.Y, MatrixOrder.Append);

	//------------------------------------------------
	// DRAW paths (object paths take care of themselves)
	//------------------------------------------------
			foreach (ClassPath pth in ClassPath.sSimObjects.Values)
				pth.DrawPath(ref trans);

			// Each path draws itself into the shared Gfx. Refresh then invalidates the control and
			// repaints it, and the Paint handler copies the bitmap to the screen.
			Refresh();
		}

	//========================================================================
	// OnPaint event handler - blit backbuffer to foreground 
	//========================================================================
		private void uc_panel_Paint(object sender, PaintEventArgs e)
		{
			// The bitmap is rebuilt at control size on each resize, so an unscaled copy at the
			// origin fills the control.
			e.Graphics.DrawImageUnscaled(this.mBackbuffer, 0, 0);
		}


		private void uc_panel_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Raw client position. MouseUp compares it with the release point to tell a plain
			// click from a drag.
			UCPanel.mMousedown = new Point(e.X, e.Y);

			// Scroll-adjusted pixels: zoom is not divided out here. Code that needs world units
			// divides by sZoomlevel later.
			PointF location 	= new PointF(e.X-sScroll.X, e.Y-sScroll.Y);

			switch( e.Button )
			{
				case MouseButtons.Left		:	
													// Anchor and latest corner start equal, so the band
													// begins with zero size. A right press stores
													// nothing; right-drag panning works from mPmousetrue
													// instead.
													mBanding = true;

													this.mMousedownf1 = location;
													this.mPmousedownf1 = location;

													UCPanel.sFoundPathId = -1;

													break;
				case MouseButtons.Right		:	 
													break;
			} //switch(e.Button)
		}

		/// <summary>
		/// Takes the stored anchor point and divides it by the zoom to get world units. It then
		/// asks the path whether that point lies inside it: every non-Straight style uses the arc
		/// test. DragDrop sets the anchor to the drop point before calling, so there it tests the
		/// drop location.
		/// </summary>
		private bool find_drilled_path(int id)
		{
			PointF pfl 		= new PointF();

			pfl.X = this.mMousedownf1.X/UCPanel.sZoomlevel;
			pfl.Y = this.mMousedownf1.Y/UCPanel.sZoomlevel;
	
			ClassPath pth 	= (ClassPath)(ClassPath.sSimObjects[id]);
			
			if( !(pth.mPathstyle == ClassPath.ePathStyle.Straight) ) 
			{
				if( pth.IsPointInsideArc(pfl) )
					return true;					
			} 
			else
			{
				if( pth.IsPointInsideStraight(pfl) )
					return true;
			}
		
			return false;
		}

		private void uc_panel_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// The same scroll-adjusted pixel position as in MouseDown, used as the band's new
			// corner.
			PointF location = new PointF(e.X-sScroll.X, e.Y-sScroll.Y);

			switch(e.Button)
			{
				case MouseButtons.Left		: switch(this.mMouseMode)
											  {
												// Returns at once, so neither mPmousetrue nor the
												// mode fallback below is updated during a left drag
												// in this mode.
												case MouseMode.None			:  return;
												// Moves the view by the mouse delta. From a previous
												// (100,80) to (110,75), scroll X grows by 10 and Y
												// shrinks by 5, so the scene follows the cursor.
												case MouseMode.Pan			:	sScroll.X -= this.mPmousetrue.X - (e.X) ;						
																				sScroll.Y -= this.mPmousetrue.Y - (e.Y) ;						
																				break;
												case MouseMode.Edit			: 	
												case MouseMode.Zoom			: 
													// The rubber band is drawn in XOR. Drawing the
													// previous frame again erases it, then the frame is
													// drawn at the new extent. Adding sScroll back gives
													// client pixels, and RectangleToScreen is needed
													// because DrawReversibleFrame works in screen
													// coordinates. Width and height go negative when
													// dragging up or left.
													if( UCPanel.sFoundPathId == -1  &&  mBanding )
													{
														SizeF sz 	= new SizeF( this.mPmousedownf1.X - this.mMousedownf1.X, this.mPmousedownf1.Y - this.mMousedownf1.Y );
														Rectangle rc	= new Rectangle( (int)(this.mMousedownf1.X + sScroll.X), (int)( this.mMousedownf1.Y + sScroll.Y), (int)sz.Width, (int)( sz.Height ) );
														rc				= this.RectangleToScreen(rc);
																
														ControlPaint.DrawReversibleFrame( rc, PathEditor.Properties.Settings.Default.SettingBackcolor, FrameStyle.Dashed );
																
														sz 	= new SizeF( location.X - this.mMousedownf1.X, location.Y - this.mMousedownf1.Y );
														rc		= new Rectangle( (int)(this.mMousedownf1.X + sScroll.X), (int)( this.mMousedownf1.Y + sScroll.Y), (int)sz.Width, (int)( sz.Height ) );
														rc		= this.RectangleToScreen(rc);
																
														ControlPaint.DrawReversibleFrame( rc, PathEditor.Properties.Settings.Default.SettingBackcolor, FrameStyle.Dashed );

														this.mPmousedownf1 = location;

														// Returning skips the full redraw, which would
														// otherwise paint over the XOR frame, and skips the
														// mPmousetrue update.
														return;
													}
													break;
												} //switch(mMouseMode)

												// Reached after a pan, or while dragging without a
												// band, so the scene is redrawn at the new offset.
												this.DrawAll();

												break;
				// A right-button drag pans in any mouse mode.
				case MouseButtons.Right		: sScroll.X -= this.mPmousetrue.X - (e.X) ;
											  sScroll.Y -= this.mPmousetrue.Y - (e.Y);
											  this.DrawAll();
											  break;
			} //switch(e.Button)

			// Updated on every move that gets this far, so the next pan delta is measured from
			// here.
			this.mPmousetrue = new Point(e.X, e.Y);

			// Once the mouse moves with no left button held, a None mode falls back to Edit.
			if ( mMouseMode == MouseMode.None )
				mMouseMode = MouseMode.Edit;
		}

		private void uc_panel_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			PointF pe = new PointF();

			// Release point in scroll-adjusted pixels, matching the units of the stored anchor.
			pe.X = e.X - UCPanel.sScroll.X;
			pe.Y = e.Y - UCPanel.sScroll.Y;

			if( e.Button == MouseButtons.Left )
				switch ( mMouseMode )
				{
					case MouseMode.Pan		: 
											  break;
					// Erases the last XOR frame. Zoom(Banding) then uses the anchor and the last
					// dragged corner, not the release point. A click without movement does not
					// zoom.
					case MouseMode.Zoom		: SizeF sz 	= new SizeF( this.mPmousedownf1.X - this.mMousedownf1.X, this.mPmousedownf1.Y - this.mMousedownf1.Y );
											  Rectangle rc	= new Rectangle( (int)(this.mMousedownf1.X + sScroll.X), (int)( this.mMousedownf1.Y + sScroll.Y), (int)sz.Width, (int)( sz.Height ) );
											  rc			= this.RectangleToScreen(rc);
													
											  ControlPaint.DrawReversibleFrame( rc, PathEditor.Properties.Settings.Default.SettingBackcolor, FrameStyle.Dashed );

											  if( UCPanel.mMousedown != e.Location )
												 Zoom(ZoomType.Banding);

											  break;
					case MouseMode.Edit		: 
											  // Starts a fresh band selection: the static
											  // selection table and all three list views are
											  // cleared first.
											  if( UCPanel.sFoundPathId == -1  &&  mBanding )
											  {
													mBanding = false;

													UCPanel.sSelectedPathCollection.Clear();
													
													foreach( ListViewItem lvit in MyMainForm.lvpaths.Items)
														lvit.Selected = false;
													foreach( ListViewItem lvit in MyMainForm.lvPointsExist.Items )
														lvit.Selected = false;
													foreach( ListViewItem lvit in MyMainForm.lvpnts_added.Items )
														lvit.Selected = false;

													// A plain click clears the selection, syncs the
													// point lists and redraws. The break leaves the
													// switch, so SelectSelected below is skipped.
													if( UCPanel.mMousedown == e.Location )
													{
														MyMainForm.SelectPathsLvpoints();
														DrawAll();

														break;
													}
		
													// Erases the final XOR frame before the selection
													// test.
													sz 	= new SizeF( this.mPmousedownf1.X - this.mMousedownf1.X, this.mPmousedownf1.Y - this.mMousedownf1.Y );
													rc	= new Rectangle( (int)(this.mMousedownf1.X + sScroll.X), (int)( this.mMousedownf1.Y + sScroll.Y), (int)sz.Width, (int)( sz.Height ) );
													rc			= this.RectangleToScreen(rc);

													ControlPaint.DrawReversibleFrame( rc, PathEditor.Properties.Settings.Default.SettingBackcolor, FrameStyle.Dashed );
													
													//SELECTION of multiple paths assumes it's easier to find lines inside rectangle than fellows

													PointF[] bounds 	= new PointF[4];
													Line[] mouse	= new Line[4];

													// Each of the four branches orders the corners so
													// bounds[0] is the top-left and bounds[2] the
													// bottom-right, in world units. For example, anchor
													// (300,100), release (100,400) and zoom 0.1 give
													// bounds[0] (1000,1000) and bounds[2] (3000,4000).
													if( mMousedownf1.X < pe.X )
													{
														if( mMousedownf1.Y < pe.Y )
														{
															bounds[0].X = mMousedownf1.X/sZoomlevel;	bounds[0].Y = mMousedownf1.Y/sZoomlevel;
															bounds[1].X = pe.X/sZoomlevel;				bounds[1].Y = mMousedownf1.Y/sZoomlevel;
															bounds[2].X = pe.X/sZoomlevel;				bounds[2].Y = pe.Y/sZoomlevel;
															bounds[3].X = mMousedownf1.X/sZoomlevel;	bounds[3].Y = pe.Y/sZoomlevel;
														
															//prell zu dem oberen linken / unteren rechten
														}
														else
														{
															bounds[0].X = mMousedownf1.X/sZoomlevel;	bounds[0].Y = pe.Y/sZoomlevel;
															bounds[1].X = pe.X/sZoomlevel;				bounds[1].Y = pe.Y/sZoomlevel;
															bounds[2].X = pe.X/sZoomlevel;				bounds[2].Y = mMousedownf1.Y/sZoomlevel;
															bounds[3].X = mMousedownf1.X/sZoomlevel;	bounds[3].Y = mMousedownf1.Y/sZoomlevel;
														} //prell zu dem unteren linken / oberen rechten
													}
													else
													{
														if( mMousedownf1.Y < pe.Y )
														{
															bounds[0].X = pe.X/sZoomlevel;				bounds[0].Y = mMousedownf1.Y/sZoomlevel;
															bounds[1].X = mMousedownf1.X/sZoomlevel;	bounds[1].Y = mMousedownf1.Y/sZoomlevel;
															bounds[2].X = mMousedownf1.X/sZoomlevel;	bounds[2].Y = pe.Y/sZoomlevel;
															bounds[3].X = pe.X/sZoomlevel;				bounds[3].Y = pe.Y/sZoomlevel;

															//prell zu dem oberen rechten / unteren linken
														}
														else
														{
															bounds[0].X = pe.X/sZoomlevel;				bounds[0].Y = pe.Y/sZoomlevel;
															bounds[1].X = mMousedownf1.X/sZoomlevel;	bounds[1].Y = pe.Y/sZoomlevel;
															bounds[2].X = mMousedownf1.X/sZoomlevel;	bounds[2].Y = mMousedownf1.Y/sZoomlevel;
															bounds[3].X = pe.X/sZoomlevel;				bounds[3].Y = mMousedownf1.Y/sZoomlevel;
														} //prell zu dem unteren rechten / oberen linken
													}

													// The four rectangle edges, walked around the
													// corners, for the crossing tests below.
													mouse[0].StartPos = bounds[0]; mouse[0].EndPos = bounds[1];
													mouse[1].StartPos = bounds[1]; mouse[1].EndPos = bounds[2];
													mouse[2].StartPos = bounds[2]; mouse[2].EndPos = bounds[3];
													mouse[3].StartPos = bounds[3]; mouse[3].EndPos = bounds[0];

													Line ed;

													GraphicsPath gp;

													foreach ( ClassPath p in ClassPath.sSimObjects.Values )
													{
														ed = new Line();
														
														// A path whose guide start and end both lie strictly
														// inside the rectangle is selected without any
														// crossing test.
														if( ( p.GuidePath.begPoint.getX() > bounds[0].X ) &  ( p.GuidePath.begPoint.getX() < bounds[2].X ) )
															if( ( p.GuidePath.begPoint.getY() > bounds[0].Y ) &  ( p.GuidePath.begPoint.getY() < bounds[2].Y ) )
																if( ( p.GuidePath.endPoint.getX() > bounds[0].X ) &  ( p.GuidePath.endPoint.getX() < bounds[2].X ) )
																	if( ( p.GuidePath.endPoint.getY() > bounds[0].Y ) &  ( p.GuidePath.endPoint.getY() < bounds[2].Y ) )
																	{	
																		UCPanel.sSelectedPathCollection[p.mId] = p; //put path into hashlist;
																		continue;
																	}

														// Otherwise a path is selected only if one of its
														// segments crosses a rectangle edge. Curved paths
														// are tested segment by segment along the centre
														// line's flattened points, and the first hit ends
														// the search.
														if( p.mPathstyle != ClassPath.ePathStyle.Straight )
														{  
															gp = (GraphicsPath)p.CenterLineGP.Clone();

															bool found = false;

															for( int i = 0; i < gp.PointCount - 1; i++)
															{
																ed.StartPos.X = gp.PathPoints[i].X;
																ed.StartPos.Y = gp.PathPoints[i].Y;
																ed.EndPos.X = gp.PathPoints[i + 1].X;
																ed.EndPos.Y = gp.PathPoints[i + 1].Y;

																for ( int j = 0; j < 4; j++ )
																{ 
																	if( Intersect(ed, mouse[j]) ) 
																	{
																		UCPanel.sSelectedPathCollection[p.mId] = p; //put path into hashlist;
																		found = true;
																		break;
																	}
																}

																if( found )
																	break;
															}
														}
														else
														{

															// A straight path is tested as the single segment
															// between its guide endpoints.
															ed.StartPos.X = (float)p.GuidePath.begPoint.getX();
															ed.StartPos.Y = (float)p.GuidePath.begPoint.getY();

															ed.EndPos.X = (float)p.GuidePath.endPoint.getX();
															ed.EndPos.Y = (float)p.GuidePath.endPoint.getY();

															for ( int j = 0; j < 4; j++ )
															{ 
																if( Intersect(ed, mouse[j]) ) 
																{
																	UCPanel.sSelectedPathCollection[p.mId] = p; //put path into hashlist;
																	break;
																}
															}
														}
													}
											  }
											  
											  // Runs after band selection, and also when no band
											  // was active. The selection table as it stands is
											  // pushed into the list views and redrawn.
											  this.SelectSelected();
											  this.DrawAll();

											  break;
				}
		}

		/// <summary>
		/// Moves each selected path's list item to the top of the paths list and selects it. An
		/// item must be removed before it can be inserted again, which is why Remove comes first.
		/// Hashtable order is unspecified, so the top order among selected items is too. Finally it
		/// syncs the point lists and redraws.
		/// </summary>
		public void SelectSelected()
		{
			foreach(ClassPath p1 in UCPanel.sSelectedPathCollection.Values)
			{
				ListViewItem lvi = p1.mLvitem;

				lvi.Remove();
				MyMainForm.lvpaths.Items.Insert(0,lvi);
				lvi.Selected = true;
				lvi.EnsureVisible();
			}
			MyMainForm.SelectPathsLvpoints();
			this.DrawAll();
		}
		
		/// <summary>
		/// A value type: the array in MouseUp starts with all points at zero, and fields of a local
		/// can be set one at a time.
		/// </summary>
		public struct Line 
		{
			public PointF StartPos;
			public PointF EndPos;
		}

		/// <summary>
		/// Solves edge.Start + t*(edge.End - edge.Start) = mouse.Start + s*(mouse.End -
		/// mouse.Start). Texp is t along the edge and Sexp is s along the mouse line, sharing one
		/// cross-product denominator. For edge (0,0)-(10,10) and mouse (0,10)-(10,0), the
		/// denominator is -200 and both numerators are -100, so t = s = 0.5.
		/// </summary>
		static public bool Intersect( Line edge, Line mouse )
		{
			float Texp, Sexp;

			Texp = ( 
			         ( mouse.EndPos.X - mouse.StartPos.X )
			         *
			         ( edge.StartPos.Y - mouse.StartPos.Y )
			         -
			         ( mouse.EndPos.Y - mouse.StartPos.Y)
			         *
			         (edge.StartPos.X - mouse.StartPos.X )
			     
			        ) 		 /
			       (
			         (     (mouse.EndPos.Y  - mouse.StartPos.Y) 
			           	 *
			             (edge.EndPos.X   - edge.StartPos.X )  
			         )
			         -
			         (
			           ( mouse.EndPos.X  - mouse.StartPos.X)
			           *
			           ( edge.EndPos.Y - edge.StartPos.Y)
			           		
			         ) 
			       );
			
			
			Sexp = 
			       (
			        ( edge.EndPos.X - edge.StartPos.X)
			        *
			        ( edge.StartPos.Y - mouse.StartPos.Y )
			        -
			        ( edge.EndPos.Y - edge.StartPos.Y )
			   		*
			     	( edge.StartPos.X - mouse.StartPos.X )
			       )
			       /
			       (
			        ( ( mouse.EndPos.Y - mouse.StartPos.Y )
			          *
			          ( edge.EndPos.X - edge.StartPos.X)
			          )
			        -
			        (
			         ( mouse.EndPos.X - mouse.StartPos.X)
			         *
			         ( edge.EndPos.Y - edge.StartPos.Y)
			        )
			       );
			       
			// Both parameters must be in [0,1] inclusive, so touching endpoints count as a
			// crossing. Parallel or collinear segments give a zero float denominator, and the
			// resulting infinity or NaN fails this test, so they report no crossing.
			if( ( Texp <= 1.0 & Texp >= 0.0 ) & ( Sexp <= 1.0 &  Sexp >= 0.0 ) )
						return true;
			else
				return false;
		}

		#region ucpanel_DargDrop and ucpanel_DragEnter

		private void ucpanel_DragEnter(object sender, DragEventArgs e)
		{
			Point p = new Point(e.X, e.Y);
			p = PointToClient(p);
			
			// Only a ListViewItem payload is accepted. Returning without setting Effect leaves the
			// drop refused.
			if (e.Data.GetDataPresent("System.Windows.Forms.ListViewItem"))
			{
				ListViewItem lvi = e.Data.GetData("System.Windows.Forms.ListViewItem") as ListViewItem;
				this.mSplit = new string[] {"Userspec",lvi.Text};
				e.Effect = e.AllowedEffect;
			}
			else
				return;
			
			mPmousedownf1 = p;

			this.Cursor = Cursors.Default;
			this.mMouseMode = MouseMode.Edit;		
		}

		/// <summary>
		/// Drop coordinates arrive in screen space, so they are converted to client pixels and then
		/// scroll-adjusted. That matches the anchor's units, which find_drilled_path reads.
		/// </summary>
		private void ucpanel_DragDrop(object sender, System.Windows.Forms.DragEventArgs e)
		{
			Point client = this.PointToClient(new Point(e.X,e.Y));
			PointF p = new PointF(client.X - UCPanel.sScroll.X,client.Y - UCPanel.sScroll.Y );

			mMousedownf1 = p;
			mPmousedownf1 = p;

			switch(this.mSplit[0])
			{
				// A drop while the generate worker is still running is ignored, apart from the
				// focus and redraw at the end.
				case "Userspec" 		: 	if ( MyMainForm.BackGroundWorkerGenerate.IsBusy )
												break;
											UCPanel.sFoundPathId = -1;

											foreach (ListViewItem lvi1 in MyMainForm.lvpaths.Items)
												lvi1.Selected = false;
											foreach (ListViewItem lvi1 in MyMainForm.lvPointsExist.Items)
												lvi1.Selected = false;
											foreach (ListViewItem lvi1 in  MyMainForm.lvpnts_added.Items)
												lvi1.Selected = false;

											UserSpec us = (UserSpec)(UserSpec.sUserSpecs[this.mSplit[1]]);

											List<ClassPath> p1 = new List<ClassPath>();
											ClassPath pth;

											foreach (ClassPath pth1 in ClassPath.sSimObjects.Values)
											{
												pth = pth1;
												if( find_drilled_path(pth.mId) )
														p1.Add(pth);
											}
											
											// The worker's input depends on the drop. Paths under
											// the drop point get one of them, chosen below.
											// Otherwise a non-empty selection is used, and failing
											// that every path, each after confirmation.
											if( p1.Count > 0 )
											{
												SortedList mTwoClosestPathEnds = new SortedList();

												FormMain.WorkerHash.Clear();
												foreach ( ClassPath pth1 in p1 )
												{
													pth = pth1;
													// Keys are the distances returned by EndsToPoint;
													// two equal distances keep the later path. The
													// last index, the largest key, is the path chosen.
													mTwoClosestPathEnds[ pth.EndsToPoint( p ) ] = pth;
												}
												
												pth = (ClassPath) mTwoClosestPathEnds.GetByIndex(mTwoClosestPathEnds.Count - 1);
												FormMain.WorkerHash.Add(pth.mId, pth);

												MyMainForm.BackGroundWorkerGenerate.RunWorkerAsync(us);
											}
											else if( sSelectedPathCollection.Count > 0 )
											{
												if( MessageBox.Show
												                  ( "Apply to all SELECTED paths?",
												                    "Attention",
												                    MessageBoxButtons.OKCancel,
												                    MessageBoxIcon.Asterisk,
												                    MessageBoxDefaultButton.Button1,
												                    MessageBoxOptions.RightAlign
												                  ) == DialogResult.OK )
												{
													MyMainForm.lvpaths.BeginUpdate();
													MyMainForm.lvpnts_added.BeginUpdate();

													// Clone gives the worker its own table, so later
													// changes to the selection do not change the set
													// being processed. The paths inside are the same
													// objects.
													FormMain.WorkerHash = (Hashtable)UCPanel.sSelectedPathCollection.Clone();

													MyMainForm.BackGroundWorkerGenerate.RunWorkerAsync(us);

													MyMainForm.lvpaths.EndUpdate();
													MyMainForm.lvpnts_added.EndUpdate();
												}
											}
											else
											{
												if( MessageBox.Show
												                  ( "Apply to ALL paths?",
												                    "Attention",
												                    MessageBoxButtons.OKCancel,
												                    MessageBoxIcon.Asterisk,
												                    MessageBoxDefaultButton.Button1,
												                    MessageBoxOptions.RightAlign
												                  ) == DialogResult.OK )
												{
													MyMainForm.lvpaths.BeginUpdate();
													MyMainForm.lvpnts_added.BeginUpdate();

													FormMain.WorkerHash = (Hashtable)ClassPath.sSimObjects.Clone();

													MyMainForm.BackGroundWorkerGenerate.RunWorkerAsync(us);

													MyMainForm.lvpaths.EndUpdate();
													MyMainForm.lvpnts_added.EndUpdate();
												}
											}

											break;
											
			} //switch(this.mSplit[0])

			this.Focus();
			this.DrawAll();
		}

		#endregion ucpanel_DargDrop and ucpanel_DragEnter
					
		#region zoom functions

		/// <summary>
		/// main zoom function, can zoom to banding, last, whole scene or selected points
		/// </summary>
		/// <param name="zoomtype">Banding, Selected, All or Last</param>
		public void Zoom(ZoomType zoomtype)
		{
			// Collects a world-space region into xzoom and yzoom, then sets zoom and scroll so
			// that region is centred and fits the control. The 200 world-unit margin is added for
			// every type except Banding.
			RectangleF 	bounds = new RectangleF();

			float[]		xzoom = new float[] {0f, 0f};
			float[] 	yzoom = new float[] {0f, 0f};

			//extra space for visual appeal
			float		edge = 200.0f;	

			// check if zoom selected but there's nothing selected
			if ( zoomtype == ZoomType.Selected   &&   UCPanel.sSelectedPathCollection.Count == 0 && UCPanel.sSelectedPointCollection.Count == 0 )
				zoomtype = ZoomType.All;
			
			// check if zoom last clicked but nothing has happened yet
			if ( zoomtype == ZoomType.Last )
			{
				// A Last request replays the stored type and does not overwrite it. A stored
				// Banding or Nothing becomes All, so a resize refits the whole scene instead of a
				// stale band.
				zoomtype = UCPanel.mLastzoom;	
				
				// if last zoom was banding or none was stored yet, use all
				if ( zoomtype == ZoomType.Banding || zoomtype == ZoomType.Nothing )
					zoomtype = ZoomType.All;
			}
			else
				UCPanel.mLastzoom = zoomtype;	// save this function

			switch ( zoomtype )
			{
				case ZoomType.Last				: break;

				case ZoomType.ControlPoint		: GraphicsPath 	gp = new GraphicsPath();
												
													try
													{
														foreach(ControlPoint p in UCPanel.sSelectedPointCollection.Values)
														{
															// Outlines with no points are skipped so they do not
															// pull the union bounds toward the origin.
															if( p.mShape.PointCount == 0 ) continue;
															else
																gp.AddPath(p.mShape, false);
														}

														bounds = gp.GetBounds();
													}
													finally
													{
														if ( gp != null )
															gp.Dispose();
													}

													xzoom[0] = bounds.X - edge;
													xzoom[1] = bounds.X + bounds.Width + edge;

													yzoom[0] = bounds.Y - edge;
													yzoom[1] = bounds.Y + bounds.Height + edge;

												
												break;

				case ZoomType.All				: gp = new GraphicsPath();

													try
													{
														foreach ( ClassPath pth in ClassPath.sSimObjects.Values )
														{
															if( pth.CenterLineGP.PointCount == 0 ) continue;
															else
																gp.AddPath(pth.CenterLineGP, false);
														}

														bounds = gp.GetBounds();
													}
													finally
													{
														if ( gp != null )
															gp.Dispose();
													}

													xzoom[0] = bounds.X - edge;
													xzoom[1] = bounds.X + bounds.Width + edge;

													yzoom[0] = bounds.Y - edge;
													yzoom[1] = bounds.Y + bounds.Height + edge;

													break;

				// Both band corners are divided by the zoom to get world units and truncated to
				// int. No margin is added. If the drag went up or left, the width or height is
				// negative, which the Abs and midpoint below still handle.
				case ZoomType.Banding			: SizeF 	sz 	= new SizeF(this.mPmousedownf1.X/UCPanel.sZoomlevel - this.mMousedownf1.X/UCPanel.sZoomlevel,this.mPmousedownf1.Y/UCPanel.sZoomlevel - this.mMousedownf1.Y/UCPanel.sZoomlevel);
												  Rectangle rc	= new Rectangle( (int)(this.mMousedownf1.X/UCPanel.sZoomlevel), (int)( this.mMousedownf1.Y/UCPanel.sZoomlevel), (int)sz.Width, (int)( sz.Height ) );
												  bounds 		= rc;

												  xzoom[0] = bounds.X;
												  xzoom[1] = bounds.X + bounds.Width;

												  yzoom[0] = bounds.Y;
												  yzoom[1] = bounds.Y + bounds.Height;

												  break;

				case ZoomType.Selected			:  gp = new GraphicsPath();

													try
													{
														foreach ( ClassPath pth in UCPanel.sSelectedPathCollection.Values )
														{
															if( pth.CenterLineGP.PointCount == 0 ) continue;
															else
																gp.AddPath(pth.CenterLineGP, false);
														}

														bounds = gp.GetBounds();
													}
													finally
													{
														if ( gp != null )
															gp.Dispose();
													}

													xzoom[0] = bounds.X - edge;
													xzoom[1] = bounds.X + bounds.Width + edge;

													yzoom[0] = bounds.Y - edge;
													yzoom[1] = bounds.Y + bounds.Height + edge;

													break;
			} //switch(zoomtype)

			// Centre of the region in world X, the midpoint of its two ends.
			float tmpx = xzoom[0]+(xzoom[1]-xzoom[0])/2;

			float dx = Math.Abs(xzoom[1]-xzoom[0]);
			float dy = Math.Abs(yzoom[1]-yzoom[0]);

					// Fits the limiting side. On an 800x600 control, a 4000x2000 region has aspect
					// 2, which is wider than 1.33, so zoom = 800/4000 = 0.2.
					if ( dx/dy < (float)this.Width/(float)this.Height)
		                ZoomLevel = (this.Height/dy);
			        else
			        	ZoomLevel = (this.Width/dx);

			        // Half the visible width in world units. Shifting the centre by this and
			        // negating times the zoom puts the centre in mid-view. With centre 3000 and
			        // half 2000, scroll X = -(1000)*0.2 = -200, so world 1000 lands on pixel 0.
			        float half = this.Width/UCPanel.sZoomlevel/2;

			        UCPanel.sScroll.X = tmpx - half; // display scroll position

			        UCPanel.sScroll.X = -UCPanel.sScroll.X * UCPanel.sZoomlevel;

			// The same centring for Y, using the control height.
			tmpx = yzoom[0]+(yzoom[1]-yzoom[0])/2;

			        half = this.Height/UCPanel.sZoomlevel/2;

			        UCPanel.sScroll.Y = tmpx - half; // display scroll position

			        UCPanel.sScroll.Y = -UCPanel.sScroll.Y * UCPanel.sZoomlevel;

			this.DrawAll();
		}

		#endregion zoom functions

		#region Events:  loads, key downs, double click (right button for pan/zoom toggle)

		private void uc_panel_Load(object sender, System.EventArgs e)
		{
			// The panel starts in Edit mode once loaded.
			this.mMouseMode	= MouseMode.Edit;
		}

		private void uc_panel_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			switch ( e.KeyCode )			
			{
				// Acts on key release. Releasing Shift while Ctrl alone is still held enters Pan;
				// any other Shift release returns to Edit, which also leaves Zoom mode. The
				// toolbar buttons are kept in step.
				case Keys.ShiftKey			: if(Control.ModifierKeys == Keys.Control )
											  {
													MyMainForm.ButtonPan.Checked = true;
													MyMainForm.ButtonZoom.Checked = false;
													mMouseMode		= MouseMode.Pan;
													this.Cursor = Cursors.SizeAll;
											  }
											  else
											  {
													MyMainForm.ButtonPan.Checked = false;
													MyMainForm.ButtonZoom.Checked = false;
													mMouseMode		= MouseMode.Edit;
													this.Cursor = Cursors.Default;
											  }
											  break;
				// Mirror of the Shift case: releasing Ctrl while only Shift is held enters Pan,
				// and otherwise the mode returns to Edit.
				case Keys.ControlKey		: if(Control.ModifierKeys == Keys.Shift )
											  {
													MyMainForm.ButtonPan.Checked = true;
													MyMainForm.ButtonZoom.Checked = false;
													mMouseMode		= MouseMode.Pan;
													this.Cursor = Cursors.SizeAll;
											  }
											  else
											  {
													MyMainForm.ButtonPan.Checked = false;
													MyMainForm.ButtonZoom.Checked = false;
													mMouseMode		= MouseMode.Edit;
													this.Cursor = Cursors.Default;
											  }
											  break;
				// With paths selected and the canvas or one of the two path lists focused, the
				// selected paths' added points are counted and the delete worker is started after
				// confirmation. The userspec branch below runs only when no path is selected.
				case Keys.Delete			: if(UCPanel.sSelectedPathCollection.Count > 0 )
											  {
											  	if( this.Focused  ||  MyMainForm.lvpaths.Focused  ||  MyMainForm.lvpnts_added.Focused)
											  	{
												  	int ag  = 0 ;
												  
												  	foreach(ClassPath pth in sSelectedPathCollection.Values)
													{
														ag +=	pth.GuidePath.addedPoints.Count;
													}										  
												  
													if( ag == 0)
														MessageBox.Show( "There are no Added Points to delete!",
														                 "Attention",
														                 MessageBoxButtons.OK,
														                 MessageBoxIcon.Asterisk,
														                 MessageBoxDefaultButton.Button1,
														                 MessageBoxOptions.RightAlign );
													else
														if( MessageBox.Show
														                  ( "Delete " + ag + " selected Added points?",
														                    "Attention",
														                    MessageBoxButtons.OKCancel,
														                    MessageBoxIcon.Asterisk,
														                    MessageBoxDefaultButton.Button1,
														                    MessageBoxOptions.RightAlign
														                  ) == DialogResult.OK )
														{
															MyMainForm.BackGroundWorkerDelete.RunWorkerAsync(false);
														}
												}
											}
											else
											  	if(MyMainForm.lvuserspecs.SelectedIndices.Count > 0  &&  MyMainForm.lvuserspecs.Focused)
												{
													if( MessageBox.Show
													                  ( "This action removes spec from userspec file!",
													                    "Attention",
													                    MessageBoxButtons.OKCancel,
													                    MessageBoxIcon.Asterisk,
													                    MessageBoxDefaultButton.Button1,
													                    MessageBoxOptions.RightAlign
													                  ) == DialogResult.OK )
													{
														// Removes the first selected spec by its item text,
														// after confirmation.
														UserSpec.delete( MyMainForm.lvuserspecs.Items[MyMainForm.lvuserspecs.SelectedIndices[0]].Text, MyMainForm.lvuserspecs );
													}
												}

											break;
				// V frames the whole scene, and F frames the selection (or the whole scene if
				// nothing is selected). Both become the stored last zoom.
				case Keys.V				:	this.Zoom(UCPanel.ZoomType.All);
										break;
				case Keys.F				:	this.Zoom(UCPanel.ZoomType.Selected);
											break;
				// Ctrl+A with no other modifier selects everything through the main form, then
				// redraws.
				case Keys.A				:	if( Control.ModifierKeys == Keys.Control)
											{
												MyMainForm.select_all();
												DrawAll();
											}
											break;

			} //switch(e.KeyCode)
		}

		private void uc_panel_MouseWheel(object sender, System.Windows.Forms.MouseEventArgs e)
		{}

		private void uc_panel_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			switch( e.Button )
			{
				case MouseButtons.Right		:
					// The cursor's string form tells the modes apart. The pan cursor goes back to
					// Edit, the default cursor switches to Zoom with the embedded magnify cursor,
					// and any other cursor, including the magnifier, goes back to Edit.
					switch ( this.Cursor.ToString() )
						{						
							case "[Cursor: SizeAll]"	: this.Cursor = Cursors.Default;
														  MyMainForm.ButtonPan.Checked = false;
														  MyMainForm.ButtonZoom.Checked = false;
														  this.mMouseMode		= MouseMode.Edit;
														  break;

							case "[Cursor: Default]"	: System.Reflection.Assembly asm = System.Reflection.Assembly.GetExecutingAssembly();
														  Stream stream = asm.GetManifestResourceStream("PathEditor.magnify.cur");

														  this.Cursor = new Cursor( stream );
														  MyMainForm.ButtonPan.Checked = false;
														  MyMainForm.ButtonZoom.Checked = true;
														  mMouseMode		= MouseMode.Zoom;
														  break;
							default						: this.Cursor = Cursors.Default;
														  MyMainForm.ButtonPan.Checked = false;
														  MyMainForm.ButtonZoom.Checked = false;
														  this.mMouseMode		= MouseMode.Edit;
														  break;
						}
					break;
			}
		}

		#endregion Events:  loads, key downs, double click

		#region Release resources

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			// The backbuffer belongs to this control and is released with it.
			this.mBackbuffer.Dispose();
			base.Dispose( disposing );
		}

		#endregion

		#region Designer generated code
		
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// uc_panel
			// 
			this.AllowDrop = true;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(224)))), ((int)(((byte)(192)))));
			BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.DoubleBuffered = true;
			this.Name = "uc_panel";
			this.Size = new System.Drawing.Size(353, 260);
			this.Load += new System.EventHandler(uc_panel_Load);
			this.MouseWheel += new System.Windows.Forms.MouseEventHandler(uc_panel_MouseWheel);
			this.Paint += new System.Windows.Forms.PaintEventHandler(uc_panel_Paint);
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(uc_panel_MouseMove);
			this.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(uc_panel_MouseDoubleClick);
			this.DragDrop += new System.Windows.Forms.DragEventHandler(this.ucpanel_DragDrop);
			this.KeyUp += new System.Windows.Forms.KeyEventHandler(uc_panel_KeyUp);
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(uc_panel_MouseDown);
			this.Resize += new System.EventHandler(uc_panel_Resize);
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(uc_panel_MouseUp);
			this.DragEnter += new System.Windows.Forms.DragEventHandler(this.ucpanel_DragEnter);
			this.ResumeLayout(false);
		}
		#endregion

	}
}
