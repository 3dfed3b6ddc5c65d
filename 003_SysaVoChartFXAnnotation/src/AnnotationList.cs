using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SysaVo.ChartFX.Base;
using SysaVo.ChartFX.Extensions;

namespace SysaVo.ChartFX.Annotation
{
	/// <summary>
	///		An ordered list of annotation objects (the first is drawn first, so the last is on top).
	/// </summary>
	[Serializable]
	public class AnnotationListBase : CollectionBase
	{
		[NonSerialized]
		internal IContainerX container;

		public AnnotationListBase()
		{
		}

		public AnnotationObject this[int index]
		{
			get { return (AnnotationObject)List[index]; }
		}

		public int Add(AnnotationObject annObj)
		{
			return List.Add(annObj);
		}

		public void Insert(int index, AnnotationObject annObj)
		{
			List.Insert(index, annObj);
		}

		public void Remove(AnnotationObject annObj)
		{
			List.Remove(annObj);
		}

		/// <summary>Set on a selection list: being in it is what makes an object selected.</summary>
		internal bool isSelection;

		protected override void OnInsertComplete(int index, object value)
		{
			if (isSelection)
				((AnnotationObject)value)._selected = true;
		}

		protected override void OnRemoveComplete(int index, object value)
		{
			if (isSelection)
				((AnnotationObject)value)._selected = false;
		}

		protected override void OnClear()
		{
			if (isSelection)
				foreach (AnnotationObject annObj in List)
					annObj._selected = false;
		}

		public bool Contains(AnnotationObject annObj)
		{
			return List.Contains(annObj);
		}

		public int IndexOf(AnnotationObject annObj)
		{
			return List.IndexOf(annObj);
		}
	}

	/// <summary>What the annotation layer puts on the clipboard: copies of the selected objects.</summary>
	[Serializable]
	internal sealed class AnnotationClipboardData
	{
		[NonSerialized]
		internal List<AnnotationObject> Objects = new List<AnnotationObject>();
	}

	/// <summary>
	///		The annotation objects of a chart, with the selection, the defaults for new objects and
	///		the state of the mouse operation in progress (a drag of dragObject from dragStart).
	/// </summary>
	public class AnnotationList : AnnotationListBase
	{
		internal Type newObjectType;
		internal AnnotationListBase selectionList = new AnnotationListBase { isSelection = true };
		internal bool enabled = true;
		internal bool isDirty;
		internal Color defaultFillColor = Color.Transparent;
		internal Color defaultBorderColor = Color.Black;
		internal AnnotationObject dragObject;
		internal HitFlag dragFlag;
		internal Point dragStart;
		internal Point dragPos;
		bool dragging;
		static AnnotationClipboardData clipboard;

		/// <summary>Creates an object of type at (x, y) with the default colours, adds it on top and selects it alone.</summary>
		internal AnnotationObject Create(Type type, int x, int y, int width, int height)
		{
			if (type == null)
				return null;
			AnnotationObject annObj = (AnnotationObject)Activator.CreateInstance(type);
			annObj.Color = defaultFillColor;
			annObj.Border.Color = defaultBorderColor;
			annObj.SetContainer(container);
			annObj._rect = new Rectangle(x, y, width, height);
			annObj._oldRect = annObj._committedRect = annObj._rect;
			Add(annObj);
			deSelect();
			Select(annObj);
			isDirty = true;
			return annObj;
		}

		/// <summary>The top object under pt, and in hitFlag what the mouse would do with it.</summary>
		internal AnnotationObject Hit(Point pt, ref HitFlag hitFlag)
		{
			for (int i = Count - 1; i >= 0; i--)
			{
				AnnotationObject annObj = this[i];
				HitFlag resize = annObj.IsHitToResize(pt);
				if (resize != HitFlag.NoHit && annObj.AllowModify)
				{
					hitFlag = resize | HitFlag.Modify;
					return annObj;
				}
				if (annObj.HitTest(pt))
				{
					hitFlag = HitFlag.Select | (annObj.AllowMove ? HitFlag.Move : HitFlag.NoHit) | (annObj.AllowModify ? HitFlag.Modify : HitFlag.NoHit);
					return annObj;
				}
			}
			hitFlag = HitFlag.NoHit;
			return null;
		}

		internal void Paint(IGraphicsEx gx, Rectangle clipRect, bool clipValid, bool before, int pieceNum, int yItem)
		{
			// The objects sit on top of the chart, so they are drawn in the pass after it.
			if (before)
				return;
			foreach (AnnotationObject annObj in this)
				annObj.Paint(gx);
		}

		void Invalidate()
		{
			if (container != null)
				container.Window.Invalidate();
		}

		#region Selection

		/// <summary>Selects the object and the rest of its group.</summary>
		internal void Select(AnnotationObject annObj)
		{
			if (annObj._group != null)
			{
				foreach (AnnotationObject member in annObj._group)
					SelectOne(member);
			}
			else
				SelectOne(annObj);
		}

		void SelectOne(AnnotationObject annObj)
		{
			if (!selectionList.Contains(annObj))
				selectionList.Add(annObj);
		}

		void Unselect(AnnotationObject annObj)
		{
			IEnumerable members = annObj._group != null ? (IEnumerable)annObj._group : new AnnotationObject[] { annObj };
			foreach (AnnotationObject member in members)
				selectionList.Remove(member);
		}

		internal void deSelect()
		{
			selectionList.Clear();
			Invalidate();
		}

		/// <summary>Clears the selection; true when there was one.</summary>
		internal bool deSelectAll(Point pt, bool extend, bool update)
		{
			bool any = selectionList.Count > 0;
			deSelect();
			dragObject = null;
			dragging = false;
			return any;
		}

		/// <summary>Makes annObj the object the edit menu works on, selecting it (added to the selection when extend).</summary>
		internal void menuEdit(AnnotationObject annObj, bool extend, bool update)
		{
			if (!extend && !annObj._selected)
				deSelect();
			Select(annObj);
			dragObject = annObj;
			if (update)
				Invalidate();
		}

		/// <summary>True when something is selected.</summary>
		internal bool IsAll()
		{
			return selectionList.Count > 0;
		}

		/// <summary>True when more than one object is selected (they can be grouped).</summary>
		internal bool IsAnyGroup()
		{
			return selectionList.Count > 1;
		}

		/// <summary>True when the selection is exactly one group.</summary>
		internal bool IsGroupEnable()
		{
			if (selectionList.Count == 0)
				return false;
			AnnotationGroup group = selectionList[0]._group;
			if (group == null || group.Count != selectionList.Count)
				return false;
			foreach (AnnotationObject annObj in selectionList)
				if (annObj._group != group)
					return false;
			return true;
		}

		#endregion

		#region Mouse

		/// <summary>Starts a drag: of the object just created, of a resize handle, or of the object under pt (Control toggles its selection).</summary>
		internal bool mouseDown(Point pt, bool control)
		{
			if (dragObject != null && (dragFlag & (HitFlag.Click | HitFlag.Capture)) != 0)
			{
				dragStart = dragPos = pt;
				dragging = true;
				return true;
			}
			HitFlag hitFlag = HitFlag.NoHit;
			AnnotationObject annObj = Hit(pt, ref hitFlag);
			if (annObj == null)
			{
				dragObject = null;
				dragFlag = HitFlag.NoHit;
				return false;
			}
			if (control && annObj._selected && (hitFlag & HitFlag.Size) == 0)
			{
				Unselect(annObj);
				dragObject = null;
				Invalidate();
				return true;
			}
			if (!control && !annObj._selected)
				deSelect();
			Select(annObj);
			dragObject = annObj;
			dragFlag = hitFlag;
			dragStart = dragPos = pt;
			dragging = true;
			foreach (AnnotationObject sel in selectionList)
				sel._oldRect = sel._rect;
			Invalidate();
			return true;
		}

		/// <summary>Follows the mouse while a drag is on; true when it moved something.</summary>
		internal bool mouseMove(Point pt, bool control)
		{
			if (!dragging || dragObject == null)
				return false;
			int dx = pt.X - dragStart.X, dy = pt.Y - dragStart.Y;
			dragPos = pt;
			if ((dragFlag & (HitFlag.Click | HitFlag.Capture)) != 0)
				dragObject.Resize(dx, dy, false, HitFlag.SizeDown | HitFlag.SizeRight);
			else if ((dragFlag & HitFlag.Size) == HitFlag.Size)
				dragObject.Resize(dx, dy, false, dragFlag);
			else if ((dragFlag & HitFlag.Move) == HitFlag.Move)
				foreach (AnnotationObject sel in selectionList)
					if (sel.AllowMove)
						sel.Move(dx, dy, false);
			Invalidate();
			return true;
		}

		/// <summary>Ends a drag; true when an object was created, moved or resized. A shape still capturing points goes on.</summary>
		internal bool mouseUp(Point pt, bool control)
		{
			if (!dragging || dragObject == null || (dragFlag & HitFlag.Capture) != 0)
				return false;
			dragging = false;
			int dx = pt.X - dragStart.X, dy = pt.Y - dragStart.Y;
			if ((dragFlag & HitFlag.Click) != 0)
			{
				// A click without a drag gives the new object a default size.
				if (Math.Abs(dragObject._rect.Width + dx) < 4 && Math.Abs(dragObject._rect.Height + dy) < 4 && !(dragObject is AnnotationPolygon))
				{
					dx = 80;
					dy = 40;
				}
				dragObject.Resize(dx, dy, true, HitFlag.SizeDown | HitFlag.SizeRight);
				dragFlag &= ~HitFlag.Click;
			}
			else if ((dragFlag & HitFlag.Size) == HitFlag.Size)
				dragObject.Resize(dx, dy, true, dragFlag);
			else if ((dragFlag & HitFlag.Move) == HitFlag.Move && (dx != 0 || dy != 0))
			{
				foreach (AnnotationObject sel in selectionList)
					if (sel.AllowMove)
						sel.Move(dx, dy, true);
			}
			isDirty = true;
			Invalidate();
			return true;
		}

		#endregion

		#region Editing

		/// <summary>Removes the selected objects; true when there were any.</summary>
		internal bool delete()
		{
			if (selectionList.Count == 0)
				return false;
			foreach (AnnotationObject annObj in selectionList)
			{
				if (annObj._group != null)
					annObj._group.Remove(annObj);
				Remove(annObj);
				annObj.Dispose();
			}
			selectionList.Clear();
			dragObject = null;
			isDirty = true;
			Invalidate();
			return true;
		}

		internal void copy()
		{
			if (selectionList.Count == 0)
				return;
			AnnotationClipboardData data = new AnnotationClipboardData();
			foreach (AnnotationObject annObj in selectionList)
				data.Objects.Add(annObj.CloneOffset(0, 0));
			clipboard = data;
			try
			{
				Clipboard.SetDataObject(new DataObject(data), false);
			}
			catch
			{
				// The copies stay available to paste in this process.
			}
		}

		/// <summary>Adds copies of the clipboard objects, 10 pixels down and right, and selects them.</summary>
		internal void paste()
		{
			AnnotationClipboardData data = null;
			try
			{
				IDataObject obj = Clipboard.GetDataObject();
				if (obj != null)
					data = obj.GetData(typeof(AnnotationClipboardData)) as AnnotationClipboardData;
			}
			catch
			{
			}
			if (data == null || data.Objects == null)
				data = clipboard;
			if (data == null)
				return;
			deSelect();
			foreach (AnnotationObject annObj in data.Objects)
			{
				AnnotationObject copy = annObj.CloneOffset(10, 10);
				copy.SetContainer(container);
				Add(copy);
				Select(copy);
			}
			isDirty = true;
			Invalidate();
		}

		/// <summary>Groups the selected objects (leaving any groups they were in).</summary>
		internal void group()
		{
			if (selectionList.Count < 2)
				return;
			AnnotationGroup grp = new AnnotationGroup();
			foreach (AnnotationObject annObj in selectionList)
			{
				if (annObj._group != null)
					annObj._group.Remove(annObj);
				annObj._group = grp;
				grp.Add(annObj);
			}
			isDirty = true;
		}

		internal void ungroup()
		{
			foreach (AnnotationObject annObj in selectionList)
			{
				if (annObj._group != null)
					annObj._group.Remove(annObj);
				annObj._group = null;
			}
			isDirty = true;
		}

		/// <summary>Moves the selection to the top (front) or the bottom of the drawing order.</summary>
		internal void arrange(bool toFront)
		{
			List<AnnotationObject> moved = new List<AnnotationObject>();
			foreach (AnnotationObject annObj in this)
				if (annObj._selected)
					moved.Add(annObj);
			foreach (AnnotationObject annObj in moved)
				Remove(annObj);
			for (int i = 0; i < moved.Count; i++)
			{
				if (toFront)
					Add(moved[i]);
				else
					Insert(i, moved[i]);
			}
			isDirty = true;
			Invalidate();
		}

		/// <summary>Applies an edit to every selected object.</summary>
		internal void ForSelection(Action<AnnotationObject> edit)
		{
			foreach (AnnotationObject annObj in selectionList)
				edit(annObj);
			isDirty = true;
			Invalidate();
		}

		/// <summary>The union of the selected objects' rectangles.</summary>
		internal Rectangle SelectionBounds()
		{
			Rectangle r = Rectangle.Empty;
			foreach (AnnotationObject annObj in selectionList)
				r = r.IsEmpty ? annObj.Rectangle : Rectangle.Union(r, annObj.Rectangle);
			return r;
		}

		#endregion
	}
}
