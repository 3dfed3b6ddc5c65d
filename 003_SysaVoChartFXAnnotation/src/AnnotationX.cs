using System;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Annotation
{
/// <summary>
///	Encapsulates annotation capability that can be added to a Chart instance.
/// </summary>
///
public class AnnotationX : MarshalByRefObject, Extensions.IExtensionX, Extensions.IPaintX,
	Extensions.IMouseX, Extensions.IKeyboardX, IPersistable, IDisposable
{
	/// <summary>
	///		Internal constructor.
	/// </summary>
	///
	public AnnotationX()
	{
		// The list must exist before the controller, which is handed this instance and may read
		// the list's state.
		this.AnnotationItems = new AnnotationList();
		this.Controller = new AnnotationToolbarController( this );
	}

	/// <summary>
	///		Type of object to be added.
	/// </summary>
	///
	public Type NewObjectType
	{
		get
		{
			return( AnnotationItems.newObjectType );
		}
		set
		{
			AnnotationItems.newObjectType = value;
			// Toolbar buttons reflect the pending object type, so their states are refreshed on
			// every change.
			Controller.UpdateCommandStates();
		}
	}
	
	/// <summary>
	///		Collection of annotated objects.
	/// </summary>
	///
	public AnnotationList List
	{
		get
		{
			return( AnnotationItems );
		}
	}
	
	/// <summary>
	///		Collection of currently selected objects.
	/// </summary>
	///
	public AnnotationListBase SelectionList
	{
		get
		{
			return( AnnotationItems.selectionList );
		}
	}
	
	/// <summary>
	///		Indicates whether the annotation layer is enabled for user input.
	/// </summary>
	///
	public bool Enabled
	{
		get
		{
			return( AnnotationItems.enabled );
		}
		set
		{
			AnnotationItems.enabled = value;
		}
	}

	/// <summary>
	///		Indicates whether the annotation toolbar is visible.
	/// </summary>
	///
	public bool ToolBar
	{
		get
		{
			return( Controller.CommandToolBar.Visible );
		}
		set
		{
			Controller.CommandToolBar.Visible = value;
			// The container's toolbar command is checked only while attached; with no container
			// just the toolbar's own visibility changes.
			if( AnnotationItems.container != null )
				AnnotationItems.container.Commands[Controller.ToolbarCommandId].Checked = value;
		}
	}
	
	/// <summary>
	///		Object returned for special toolbar requests.
	/// </summary>
	///
	public SysaVo.ChartFX.Base.ToolBar ToolBarObj
	{
		get
		{
			return( Controller.CommandToolBar );
		}
	}
	
	/// <summary>
	///		Default fill color for adding a new object of a type that supports fill
	///		colors.
	/// </summary>
	///
	public Color DefaultFillColor
	{
		get
		{
			return( AnnotationItems.defaultFillColor );
		}
		set
		{
			AnnotationItems.defaultFillColor = value;
			Controller.UpdateCommandStates();
		}
	}
	
	/// <summary>
	///		Default border color for adding a new object of a type that supoorts border
	///		colors.
	/// </summary>
	///
	public Color DefaultBorderColor
	{
		get
		{
			return( AnnotationItems.defaultBorderColor );
		}
		set
		{
			AnnotationItems.defaultBorderColor = value;
			Controller.UpdateCommandStates();
		}
	}

	/// <summary>
	///		Returns Boolean indicating whether current state differs from
	///		original state since last save/load.
	/// </summary>
	///
	public bool IsDirty
	{
		get
		{
			return( AnnotationItems.isDirty );
		}
		set
		{
			AnnotationItems.isDirty = value;
		}
	}

	/// <summary>
	///		Returns object located at specified point.
	/// </summary>
	///
	public AnnotationObject HitTest( int x, int y )
	{
		// The hit flag is required by List.Hit but its result is discarded here; only the object
		// found is returned.
		HitFlag hitFlag = HitFlag.NoHit;

		return( List.Hit( new Point( x, y ), ref hitFlag ) );
	}
	
	///
	/// Implements IExtensionX
	///
	string SysaVo.ChartFX.Extensions.IExtensionX.AssemblyName 
	{
		get{ return "ChartFX.Annotation"; }
		set{}
	}

	///
	///	Implements IExtensionX.Attach
	///

	bool SysaVo.ChartFX.Extensions.IExtensionX.Attach(SysaVo.ChartFX.Extensions.IContainerX container)
	{
		/* Detach from current container */
		
		if(container == null)
			AnnotationItems.container = null;

		/* Keep an existing connection */

		if(AnnotationItems.container != null)
			return( true );
			
		/* If enabled then attach the toolbar */
		
		if(AnnotationItems.enabled)
			Controller.AttachToContainer( container );
			
		/* Attach to new container and populate it with annotation objects */
		
		AnnotationItems.container = container;
		// The selection list keeps its own container reference, so it is updated together with the
		// list's.
		AnnotationItems.selectionList.container = container;
		
		if(AnnotationItems.container != null)
		{
			// Objects loaded or created before attaching are given the container now, so they can
			// paint and navigate through it.
			foreach(AnnotationObject annObj in AnnotationItems)
				annObj.SetContainer(AnnotationItems.container);

			Controller.UpdateCommandStates();
			// Returns false after a fresh attach with a container, and true when an existing
			// connection is kept or nothing is attached.
			return(false);
		}

		return( true );
	}

	///
	/// Implements IExtensionX.ExtensionInfo
	///
	SysaVo.ChartFX.Extensions.ExtensionInfo SysaVo.ChartFX.Extensions.IExtensionX.ExtensionInfo
	{
		get
		{
			SysaVo.ChartFX.Extensions.ExtensionInfo extInfo = new SysaVo.ChartFX.Extensions.ExtensionInfo();
			extInfo.Name = "Annotation Objects";
			extInfo.Version = 1;
			return(extInfo);
		}
	}
	
	///
	///	Implements IPaintX.PaintBackground
	///
	bool SysaVo.ChartFX.Extensions.IPaintX.PaintBackground(SysaVo.ChartFX.Base.IGraphicsEx graphicsEx, System.Drawing.Rectangle clipRect, bool clipValid, int pieceNum, int yItem)
	{
		return(false);
	}

	///
	///	Implements IPaintX.PaintBefore
	///
	bool SysaVo.ChartFX.Extensions.IPaintX.PaintBefore(SysaVo.ChartFX.Base.IGraphicsEx graphicsEx, System.Drawing.Rectangle clipRect, bool clipValid, int pieceNum, int yItem)
	{
		// The same list paints twice per pass; the flag tells it whether this is the pass before
		// the chart or after it.
		AnnotationItems.Paint(graphicsEx, clipRect, clipValid, true, pieceNum, yItem);
		return(false);
	}
	
	///
	///	Implements IPaintX.PaintAfter
	///
	bool SysaVo.ChartFX.Extensions.IPaintX.PaintAfter(SysaVo.ChartFX.Base.IGraphicsEx graphicsEx, System.Drawing.Rectangle clipRect, bool clipValid, int pieceNum, int yItem)
	{
		AnnotationItems.Paint(graphicsEx, clipRect, clipValid, false, pieceNum, yItem);
		return(false);
	}

	///
	///	Implements IPaintX.PaintRecalc
	///
	bool SysaVo.ChartFX.Extensions.IPaintX.PaintRecalc(SysaVo.ChartFX.Base.IGraphicsEx graphicsEx, System.Drawing.Rectangle clipRect, bool clipValid)
	{
		return(false);
	}
	
	///
	/// Implements IMouseX.MouseDown
	///
	bool SysaVo.ChartFX.Extensions.IMouseX.MouseDown(MouseEventArgs e)
	{
		// With input disabled the layer still follows links: a left press navigates to the link of
		// the object under the cursor.
		if(AnnotationItems.enabled == false)
		{
			if(e.Button == MouseButtons.Left)
			{
				AnnotationObject annObj = HitTest(e.X,e.Y);
				return( hyperlinkTrack( annObj, true ) );
			}
			else
				return(false);
		}

		OnMouseDown(e);
		
		Keys    keys    = Control.ModifierKeys;
		bool	handled = false;
		
		// A double click arrives as a second press with Clicks above one, so it is routed before
		// the single-click handlers.
		if(e.Clicks > 1)
		{
			if(e.Button == MouseButtons.Left)
				handled = HandleLeftDoubleClick(e.X,e.Y,keys);
			else if(e.Button == MouseButtons.Right)
				handled = HandleRightDoubleClick(e.X,e.Y,keys);
		}
		else
		{	
			if(e.Button == MouseButtons.Left)
				handled = HandleLeftClick(e.X,e.Y,keys);
			else if(e.Button == MouseButtons.Right)
				handled = HandleRightClick(e.X,e.Y,keys);
		}
			
		return( handled );
		}
		
	///
	/// Implements IMouseX.MouseUp
	///	
	bool SysaVo.ChartFX.Extensions.IMouseX.MouseUp(MouseEventArgs e)
	{
		if(AnnotationItems.enabled == false)
			return(false);

		Keys    keys    = Control.ModifierKeys;
		bool	handled = false;

		OnMouseUp(e);
		
		if(e.Button == MouseButtons.Left)
			handled = HandleLeftRelease(e.X,e.Y,keys);
		else if(e.Button == MouseButtons.Right)
			handled = HandleRightRelease(e.X,e.Y,keys);
			
		return( handled );
	}
	
	///
	///	Implements IMouseX.MouseMove
	///
	bool SysaVo.ChartFX.Extensions.IMouseX.MouseMove(MouseEventArgs e)
	{	
		if(AnnotationItems.enabled == false)
		{
			AnnotationObject annObj = HitTest(e.X,e.Y);
			// While disabled, moving the mouse only updates link tracking, so the cursor can react
			// when entering or leaving a linked object.
			return( hyperlinkTrack( annObj, false) );
		}

		OnMouseMove(e);
		
		int 			x    = e.X;
		int 			y    = e.Y;
	
		Keys    keys    = Control.ModifierKeys;
		bool			handled = false;
		
		Point	ptPos = new Point(0,0);
		ptPos.X = x;
		ptPos.Y = y;
		
		// Holding Control is passed through to the list's move handling; when it reports a drag,
		// link tracking follows the dragged object.
		if(AnnotationItems.mouseMove(ptPos,(keys&Keys.Control) == Keys.Control))
		{
			hyperlinkTrack(AnnotationItems.dragObject,false);
			return( true );
		}
		
		return( handled );
	}
	
	///
	/// Handle left mouse down event.
	///
	internal bool HandleLeftClick(int x, int y, Keys modKeys)
	{
		Point 			ptPos = Point.Empty;
		AnnotationObject	annObj = null;

		ptPos = new Point(x,y);
		
		/* Capture? */
		if(AnnotationItems.dragObject != null && (AnnotationItems.dragFlag&HitFlag.Capture) == HitFlag.Capture)
		{
			/* Add new vertex */
			AnnotationItems.dragObject.AddVertex(x,y);

			AnnotationItems.dragStart = AnnotationItems.dragPos = ptPos;
				
			return( true );
		}

		/* Create */
		annObj = AnnotationItems.Create(AnnotationItems.newObjectType,x,y,0,0);
		if(annObj != null)
		{
			AnnotationItems.dragObject = annObj;
			// Move appears twice in this mask; the duplicate has no effect on the combined flags.
			AnnotationItems.dragFlag = (HitFlag.Move|HitFlag.Click|HitFlag.Move|HitFlag.Select|HitFlag.Modify);
			// AddVertex may add further flags, such as Capture for shapes that take several
			// points.
			AnnotationItems.dragFlag |= AnnotationItems.dragObject.AddVertex(x,y);
		}
		else
		{
			/* Handle url's ... */
			AnnotationObject hObj = AnnotationItems.dragObject;
			// Only objects that can be neither moved nor modified act as links on press, so
			// editable objects stay draggable.
			if( hObj != null && !hObj.AllowModify && !hObj.AllowMove )
			{
				if( hyperlinkTrack( hObj, true ) )
					return( true );
			}
		}

		if(AnnotationItems.mouseDown(ptPos,modKeys == Keys.Control))
			return( true );

		// A plain press on empty space clears the selection; Control keeps it so the selection can
		// be extended.
		if((modKeys&Keys.Control) != Keys.Control)
		{
			AnnotationItems.deSelect();
			OnSelectionChanged( EventArgs.Empty );
			Controller.UpdateCommandStates();
		}
		return(false);
		}

	///
	///	Handle left mouse up event.
	///
	internal bool HandleLeftRelease(int x, int y, Keys modKeys)
	{
		Point	ptPos = new Point(x,y);

		if(AnnotationItems.mouseUp(ptPos,modKeys == Keys.Control))
		{
			// newObjectType is still set only when this release finished creating an object, so
			// ObjectCreated is raised once; it is then cleared so the next press selects instead
			// of creating.
			if(AnnotationItems.newObjectType != null)
				OnObjectCreated( new AnnotationEventArgs( AnnotationItems.dragObject ) );
			OnSelectionChanged( EventArgs.Empty );
			AnnotationItems.newObjectType = null;
			Controller.UpdateCommandStates();
			return( true );
		}
		
		return(false);
	}
	
	///
	/// Handle right mouse down event.
	///
	internal bool HandleRightClick(int x, int y, Keys modKeys)
	{
		if(AnnotationItems.dragObject != null && (AnnotationItems.dragFlag&HitFlag.Modify) == HitFlag.Modify)
		{
			AnnotationItems.menuEdit(AnnotationItems.dragObject,(modKeys&Keys.Control) == Keys.Control,true);
			OnSelectionChanged( EventArgs.Empty );
			return( true );
		}

		return(false);
	}

	///
	///	Handle right mouse up event.
	///
	internal bool HandleRightRelease(int x, int y, Keys modKeys)
	{
		Point	ptPos = Point.Empty;

		if(AnnotationItems.dragObject != null && (AnnotationItems.dragFlag&HitFlag.Modify) != 0)
		{
			ptPos.X = x;
			ptPos.Y = y;
			
			/* Invoke the edit menu */
			Controller.ShowContextMenu(ptPos, MenuTarget.Edit);
			
			Controller.UpdateCommandStates();
			return(true);
		}

		return(false);
	}

	///
	/// Handle left double click event.
	///
	internal bool HandleLeftDoubleClick(int x, int y, Keys modKeys)
	{
		if((AnnotationItems.dragFlag&HitFlag.Capture) == HitFlag.Capture)
		{
			// A double click ends vertex capture and completes the shape as if the button had been
			// released.
			AnnotationItems.dragFlag &= ~HitFlag.Capture;
			HandleLeftRelease(x,y,modKeys);
			return( true );
		}
		
		return(hyperlinkTrack(AnnotationItems.dragObject,true));
	}

	///
	/// Handle right double click event.
	///
	internal bool HandleRightDoubleClick(int x, int y, Keys modKeys)
	{
		if(AnnotationItems.dragObject != null) 
			return(true);
		
		return( false );
	}

	/// <summary>
	///		Process URL enter and exit events for clicking and tracking mouse.
	/// </summary>
	///
	bool hyperlinkTrack (AnnotationObject Obj, bool doNav)
	{
		string UrlStr=null;
		string WinStr=null;

		if(Obj!=null)
		{
			// Attribute index 1 holds the link address and index 2 the target window; the window
			// is read only when an address exists.
			UrlStr = (string)Obj.GetStdAttr(StdAttr.ObjectString,1);
			if(UrlStr!=null)
			{
				WinStr = (string)Obj.GetStdAttr(StdAttr.ObjectString,2);
			}
		}

		if(UrlStr!=null)
		{
			AnnotationItems.container.NavigateToUrl(UrlStr,WinStr,doNav);	
			UrlActive = true;
			return (true);
		}
		else
		{
			// When the pointer leaves a linked object during a move, the container is told once
			// with a null address so it can reset its link state.
			if(UrlActive)
			{
				UrlActive = false;
				if(!doNav)
				{
					AnnotationItems.container.NavigateToUrl(UrlStr,WinStr,doNav);	
				}
			}
	
		}
		
		return(false);

	}

	///
	/// Handles a key down event by a Chart client.
	///
	bool SysaVo.ChartFX.Extensions.IKeyboardX.KeyDown(KeyEventArgs e)
	{
		if(AnnotationItems.enabled == false)
			return(false);

		Keys        keys   = e.KeyData;
		Keys		key    = e.KeyCode;
		bool		shift  = false;
		AnnotationObject	annObj  = null;
		Point       ptPos  = Point.Empty;

		if((keys&Keys.Shift) != 0)
			shift = true;

		switch(key)
		{
			case Keys.Insert:
				// Insert places a 50 by 50 object at the current mouse position, converted from
				// screen to chart client coordinates.
				Control window = AnnotationItems.container.Window;
				ptPos = window.PointToClient(Control.MousePosition);
				annObj = AnnotationItems.Create(AnnotationItems.newObjectType,ptPos.X,ptPos.Y,50,50);
				if(annObj != null)
				{
					OnObjectCreated( new AnnotationEventArgs( annObj ) );
					AnnotationItems.menuEdit(annObj,false,false);
					OnSelectionChanged( EventArgs.Empty );
					Controller.UpdateCommandStates();
				}
				return(true);

			case Keys.Delete:
				if(!AnnotationItems.delete())
					break;
				
				OnSelectionDeleted( EventArgs.Empty );
				Controller.UpdateCommandStates();
				return(true);
							
			case Keys.X:
				// Clipboard shortcuts need Shift; without it the key is left for the chart to
				// handle.
				if(!shift)
					break;
				
				AnnotationItems.copy();
				AnnotationItems.delete();
				OnSelectionDeleted( EventArgs.Empty );
				// Cut and copy fall through to return false, so the chart still sees the key.
				break;

			case Keys.C:
				if(!shift)
					break;
				
				AnnotationItems.copy();
				break;

			case Keys.V:
				if(!shift)
					break;
				
				AnnotationItems.paste();
				break;

			case Keys.Escape:
				// Escape deselects everything; the zero point serves only as a required argument.
				ptPos.X = ptPos.Y = 0;
				if(!AnnotationItems.deSelectAll(ptPos,false,true))
					break;
				else
					return(true);
		}

		return(false);
	}
	
	///
	/// Handles a key up event by a Chart client.
	///
	bool SysaVo.ChartFX.Extensions.IKeyboardX.KeyUp(KeyEventArgs e)
	{
		return(false);
	}
	
	///
	/// Handles a focus message by a Chart client.
	///
	bool SysaVo.ChartFX.Extensions.IKeyboardX.SetFocus(bool set)
	{
		return( false );
	}	

	void SysaVo.ChartFX.Base.IPersistable.Serialize( bool saving, SysaVo.ChartFX.Base.IPersistBase ar )
	{
		int ver = 1;
		int oldver = ar.FileVersion;
		// The build number is written only for real saves, not when storing defaults.
		if( 0 == (ar.Flags & SaveFlags.SetDefault) )
			ar.Serialize( "_Build", ref ver, ver );
		// The archive's file version is switched to this layer's version while its members are
		// serialized and restored at the end, so the chart's own version is unaffected.
		ar.FileVersion = ver;

		// On restore the archive may return a new list instance, so the field is replaced and the
		// default color and enabled fields below are read into that instance.
		AnnotationItems = (AnnotationList)ar.Serialize
			( "List", AnnotationItems, null, ObjFlags.EmbedBegin );
		ar.Serialize( "DefaultFillColor", ref AnnotationItems.defaultFillColor, Color.Transparent );
		ar.Serialize( "DefaultBorderColor", ref AnnotationItems.defaultBorderColor, Color.Black );
		ar.Serialize( "Enabled", ref AnnotationItems.enabled, false );

		Controller.SerializeToolBar( saving, ar );

		// Toolbar visibility is kept only in the defaults set; there it is applied back to the
		// toolbar when not saving.
		if( 0 != (ar.Flags & SaveFlags.SetDefault) )
		{
			bool viz = Controller.CommandToolBar.Visible;
			ar.Serialize( "ToolBar", ref viz, false );
			if( ! saving )
				Controller.CommandToolBar.Visible = viz;
		}
		ar.FileVersion = oldver;
	}

	/// <summary>
	///		Disposes this annotation extension.
	/// </summary>
	///
	public void Dispose()
	{
		// Every object is disposed before the commands, since objects may still refer to the
		// container.
		foreach( AnnotationObject annObj in AnnotationItems )
			annObj.Dispose();
		if( Resources != null )
			Resources.Dispose();
		Controller.DisposeCommands();
	}

	/// <summary>
	///		Invoked when any mouse down event occurs
	/// </summary>
	///
	public event MouseEventHandler MouseDown;
	
	/// <summary>
	///		Invoked when any mouse up event occurs
	/// </summary>
	///
	public event MouseEventHandler MouseUp;
	
	/// <summary>
	///		Invoked when any mouse move event occurs
	/// </summary>
	///
	public event MouseEventHandler MouseMove;
	
	/// <summary>
	///		Invoked when any annotation object has been created
	/// </summary>
	///
	public event AnnotationEventHandler ObjectCreated;
	
	/// <summary>
	///		Invoked when any change to the selection occurs
	/// </summary>
	///
	public event EventHandler SelectionChanged;
	
	/// <summary>
	///		Invoked when the current selection has been deleted by the user
	/// </summary>
	///
	public event EventHandler SelectionDeleted;

	/// <summary>
	///		Raises the MouseDown event
	/// </summary>
	///
	protected internal virtual void OnMouseDown( MouseEventArgs e )
	{
		if( MouseDown != null )
			MouseDown( this, e );
	}
	
	/// <summary>
	///		Raises the MouseUp event
	/// </summary>
	///	
	protected internal virtual void OnMouseUp( MouseEventArgs e )
	{
		if( MouseUp != null )
			MouseUp( this, e );
	}
	
	/// <summary>
	///		Raises the MouseMove event
	/// </summary>
	///
	protected internal virtual void OnMouseMove( MouseEventArgs e )
	{
		if( MouseMove != null )
			MouseMove( this, e );
	}
	
	/// <summary>
	///		Raises the ObjectCreated event
	/// </summary>
	///
	protected internal virtual void OnObjectCreated( AnnotationEventArgs e )
	{
		if( ObjectCreated != null )
			ObjectCreated( this, e );
	}
	
	/// <summary>
	///		Raises the SelectionChanged event
	/// </summary>
	///
	protected internal virtual void OnSelectionChanged( EventArgs e )
	{
		if( SelectionChanged != null )
			SelectionChanged( this, e );
	}
	
	/// <summary>
	///		Raises the SelectionDeleted event
	/// </summary>
	///
	protected internal virtual void OnSelectionDeleted( EventArgs e )
	{
		if( SelectionDeleted != null )
			SelectionDeleted( this, e );
	}

	internal AnnotationList  AnnotationItems = null;
	internal AnnotationToolbarController	Controller = null;
	internal ResourceSet Resources = null;
	internal bool UrlActive = false;

	internal static string QualifyResourceName( string name )
		{ return( typeof( AnnotationX ).Namespace + '.' + name ); }
	internal static ResourceManager CreateResourceManager( string resName, Type type )
		{ return( new ResourceManager( QualifyResourceName(resName), Assembly.GetExecutingAssembly(), type ) ); }
	internal ResourceSet LoadResourceSet( string resName, Type type )
	{
		ResourceManager resManager = CreateResourceManager( resName, type );
		return( resManager.GetResourceSet
			( System.Globalization.CultureInfo.CurrentUICulture, true, true ) );
	}
	internal void EnsureResources()
	{
		// The string table for the current UI culture is loaded on first use and kept until
		// Dispose.
		if( Resources == null )
			Resources = LoadResourceSet( "Strings", null );
	}
	internal string GetLocalizedString( string name )
	{
		if( Resources == null )
			EnsureResources();
		return( Resources.GetString( name ) );
	}
}

/// <summary>
///		Provides additional information when an annotation object has been created.
/// </summary>
///
public class AnnotationEventArgs : EventArgs
{
	private AnnotationObject	annObj;			// the annotated object
	
	/// <summary>
	///		Construct the event
	/// </summary>
	///
	internal AnnotationEventArgs(AnnotationObject annObj)
	{
		this.annObj = annObj;
	}

	/// <summary>
	///		The annotation object instance.
	/// </summary>
	///
	public AnnotationObject Object
	{
		get{ return( annObj ); }
	}
}

}
