/*
 * Defines the command IDs, shape kinds, hit-test, attribute and text-style enumerations for the
 * annotation layer, plus a controller that builds the annotation command bar and a hidden toolbar,
 * hooks a toggle for that toolbar into a host container's system menu, owner-draws the colour and
 * border picker items, and refreshes command enabled and checked states from the current
 * selection. The constructor loads the command resources and builds the toolbar. AttachToContainer
 * must run with a container before colour items are drawn or states refreshed, since both read the
 * container's palette. Calling it with null undoes the system-menu hookup of the earlier
 * container. UpdateCommandStates does nothing until an attach has set Activated.
 */
namespace SysaVo.ChartFX.Annotation {
   using System;
   using System.Drawing;
   using System.Resources;
   using System.Windows.Forms;
   using SysaVo.ChartFX;
   using SysaVo.ChartFX.Base;
   using SysaVo.ChartFX.Extensions;
   using ToolBar = SysaVo.ChartFX.Base.ToolBar;

   /// <summary>Specifies command IDs for AnnotationX.Commands.</summary>
   public enum AnnCommandID {
      // built-in commands
      FirstCommand = 25856,
      /// <summary>
      /// Selector shares FirstCommand's value, so the members that follow number upward by one from
      /// 25856. UpdateCommandStates relies on this order for its Cut..AttachElastic and
      /// Delete..LoadPicture ranges and for Detach plus an AttachPosition offset.
      /// </summary>
      Selector = 25856,
      NewRectangle,
      NewCircle,
      NewArrow,
      NewArc,
      NewPicture,
      NewText,
      NewBalloon,
      NewPolygon,
      FillColor,
      BorderColor,
      Cut,
      Copy,
      Paste,
      BringToFront,
      SendToBack,
      Group,
      Ungroup,
      FlipVertical,
      FlipHorizontal,
      RotateRight,
      RotateLeft,
      Attach,
      Detach,
      AttachCenter,
      AttachElastic,
      Lock,
      Delete,
      Object,
      BorderWidth,
      BorderStyle,
      ChangeFont,
      LoadPicture,
      /// <summary>
      /// Reserved is passed to the command bar's Init together with the first and last IDs.
      /// </summary>
      Reserved = 26111,
      LastCommand = 26112
   }


   /// <summary>Specifies the type of AnnotationX object.</summary>
   public enum ObjType {
      None,
      Rect,
      Circle,
      Arrow,
      Arc,
      Picture,
      Text,
      Balloon,
      Group,
      Polygon
   }
   /// <summary>The different flags you can specify for hit tests.</summary>
   public enum HitFlag {
      /// <summary>
      /// Cursor masks the low four bits, which hold a cursor code such as ResizeTopRight = 2; the
      /// bits above it are flags that can be combined. SizeUp is 0x0040 | 0x0100 = 0x0140, so a
      /// test for Size also matches it.
      /// </summary>
      NoHit       = 0,
      Move        = 0x0010,
      Select      = 0x0020,
      Size        = 0x0040,
      Click       = 0x0080,
      SizeUp      = Size | 0x0100,
      SizeDown    = Size | 0x0200,
      SizeLeft    = Size | 0x0400,
      SizeRight   = Size | 0x0800,
      Multi       = 0x1000,
      Activate    = 0x2000,
      Modify      = 0x4000,
      Capture     = 0x8000,

      // all cursors to 0x000f, remainder are flags
      Cursor      = 0x000f,
      ResizeTopLeft     = 0x0001,
      ResizeTopRight    = 0x0002,
      ResizeBottomLeft  = 0x0003,
      ResizeBottomRight = 0x0004
   }


   /// <summary>Standard attributes enumeration.</summary>
   public enum StdAttr {
      Color,
      Border,
      BorderColor,
      BorderWidth,
      BorderStyle,
      Attach,
      Enable,
      ObjectString,
      Visible,
      Pattern
   }
   /// <summary>Text annotation style specifiers.</summary>
   [Flags]
   public enum TextStyle {
      /// <summary>
      /// Horizontal alignment uses the lowest nibble, vertical alignment the next, and line options
      /// the third.
      /// </summary>
      Left = 0x0001,
      Center = 0x0002,
      Right = 0x0004,
      Top = 0x0010,
      VCenter = 0x0020,
      Bottom = 0x0040,
      SingleLine = 0x0100,
      NoClip = 0x0200,
      WordBreak = 0x0400
   }
   /// <summary>Annotation image drawing option.</summary>
   public enum AnnImageMode {
      Original,
      Stretch,
      Tile
   }
   /// <summary>Customized annotation object commands.</summary>
   public enum AnnObjCustCmd {
      RightClick
   }
   /// <summary>Object attach options.</summary>
   public enum AttachPosition {
      None,
      Center,
      Elastic
   }


   /// <include file='Include/Master.xml' path='doc/Annotation/Obj/class[@name="AnnotationEventHandler"]/*'/>
   public delegate void AnnotationEventHandler(object sender, AnnotationEventArgs e);

   internal enum ArrangeMode {
      Default,
      Forward,
      Backward
   }

   /// <summary>
   /// Unlocked = 1, Editable = 2, Move = 4 and Resize = 8 are separate bits. UpdateCommandStates
   /// ANDs each selected item's Enable attribute into one value, so a bit survives only if every
   /// item has it.
   /// </summary>
   internal enum SelectionFlags {
      None,
      Unlocked,
      Editable,
      Move = 4,
      Resize = 8
   }

   internal enum AnnotationKind {
      None,
      Rectangle,
      Circle,
      Arrow,
      Arc,
      Picture,
      Text,
      Balloon,
      Polygon
   }

   internal enum AnnotationSlotMap {
      Slot00,
      Slot01,
      Slot02,
      Slot03,
      Slot04,
      Slot05,
      Slot06,
      Slot07,
      Slot08,
      Slot09,
      Slot10,
      Slot11,
      Slot12,
      Slot13,
      Slot14,
      Slot15,
      Slot16,
      Slot17,
      Slot18,
      Slot19,
      Slot20,
      Slot21,
      Slot22,
      Slot23,
      Slot24,
      Slot25,
      Slot26,
      Slot27,
      Slot28,
      Slot29,
      Slot30,
      Slot31,
      Slot32,
      Slot33,
      Slot34,
      Slot35
   }

   internal enum MenuTarget {
      Target00,
      Target01,
      Target02,
      Target03,
      Target04,
      Target05,
      Target06,
      Target07,
      Target08,
      Target09,
      Target10,
      Target11,
      Target12,
      Target13,
      Target14,
      Edit
   }

   internal partial class AnnotationToolbarController {
      internal ToolBar CommandToolBar;
      internal CommandBar Commands;
      internal AnnotationX Owner;
      internal IContainerX Container;
      internal bool Activated = false;
      internal int ToolbarCommandId;

      /// <summary>
      /// A type's index equals its NewXxx command's offset from FirstCommand and its AnnotationKind
      /// value; index 0 is null, for the Selector.
      /// </summary>
      internal Type[] AnnotationTypes = new Type[] {
         null, typeof(AnnotationRectangle), typeof(AnnotationCircle), typeof(AnnotationArrow),
         typeof(AnnotationArc), typeof(AnnotationPicture), typeof(AnnotationText),
         typeof(AnnotationBalloon), typeof(AnnotationPolygon)
      };

      /// <summary>
      /// The owner must be stored before InitCmdBar, which loads its resources through Owner.
      /// </summary>
      public AnnotationToolbarController(AnnotationX annX) {
	      this.Owner = annX;
         InitCmdBar();
      }
      /// <summary>
      /// The toolbar is passed to baseX under the name ToolBar, and whatever Serialize returns
      /// becomes the current CommandToolBar.
      /// </summary>
      internal void SerializeToolBar(bool bSave, IPersistBase baseX) {
         CommandToolBar = (ToolBar)baseX.Serialize("ToolBar", CommandToolBar, null, SysaVo.ChartFX.Base.ObjFlags.None);
      }
      internal void DisposeCommands() {
         if (Commands != null)
            Commands.Dispose();
      }

      void InitCmdBar() {
         Commands = new CommandBar();
         Commands.CommandEvent += new CommandEventHandler(this.OnCommand);

         // The resource set is handed to the command bar's Init along with the full AnnCommandID
         // range, so Commands can be indexed by those IDs.
         ResourceSet res = Owner.LoadResourceSet("Commands", null);
         ((ICommandBar)Commands).Init(res, 16, (int)AnnCommandID.FirstCommand, (int)AnnCommandID.LastCommand, (int)AnnCommandID.Reserved);
         CommandToolBar = new ToolBar();
         // -1 entries are separators. Cut, Lock, Delete, the attach commands, border width and
         // style, font and picture exist in the command bar but are left off this toolbar.
         int[] items = new int[] {
            (int)AnnCommandID.Selector,
            (int)AnnCommandID.NewRectangle,
            (int)AnnCommandID.NewCircle,
            (int)AnnCommandID.NewArrow,
            (int)AnnCommandID.NewArc,
            (int)AnnCommandID.NewPicture,
            (int)AnnCommandID.NewText,
            (int)AnnCommandID.NewBalloon,
            (int)AnnCommandID.NewPolygon,
            -1,
            (int)AnnCommandID.FillColor,
            (int)AnnCommandID.BorderColor,
            -1,
            (int)AnnCommandID.Copy,
            (int)AnnCommandID.Paste,
            -1,
            (int)AnnCommandID.BringToFront,
            (int)AnnCommandID.SendToBack,
            -1,
            (int)AnnCommandID.Group,
            (int)AnnCommandID.Ungroup,
            -1,
            (int)AnnCommandID.FlipVertical,
            (int)AnnCommandID.FlipHorizontal,
            (int)AnnCommandID.RotateRight,
            (int)AnnCommandID.RotateLeft
         };
         CommandToolBar.Commands = Commands;
         ((IToolBar)CommandToolBar).Init(items);
         // The toolbar starts hidden; the user shows it through the checked system-menu command
         // added in AttachToContainer.
         CommandToolBar.Visible = false;
         Commands.DrawItem += new DrawItemCmdEventHandler(this.DrawItem);
         Commands.MeasureItem += new MeasureItemCmdEventHandler(this.MeasureItem);
      }
      /// <summary>
      /// A non-null container attaches the toolbar and system-menu entry; null with a previous
      /// container removes the entry and hides the toolbar.
      /// </summary>
      internal void AttachToContainer(IContainerX cX) {
         if (cX != null) {
            // Only containers that allow the native dialog set Activated. Nothing here resets it,
            // so a later attach to a disallowing container leaves it as it was.
            if ((cX.Flags & ContainerXFlags.DisallowNativeDialog) == 0)
               Activated = true;
            // When DelayedInit reports true, the toolbar is told it is dirty so it rebuilds from
            // the commands.
            if (((ICommandBar)Commands).DelayedInit(false))
               ((IBarClient)CommandToolBar).BarEvent(BarEvent.Dirty, null);
            cX.AddBar(CommandToolBar, false);

            // add command to system menu
            CommandBar cmds = cX.Commands;
            ICommandBar icmds = cmds;
            // The reserved ID is kept so OnToolbarCommand and the detach branch can recognise this
            // command.
            ToolbarCommandId = icmds.GetNextReservedID();
            // Dirty tracking on the container's command bar is suppressed while the entry is
            // added, and its previous setting restored afterwards.
            bool saveDirty = icmds.IgnoreDirty;
            icmds.IgnoreDirty = true;
            Command cmd = cmds.AddCommand(ToolbarCommandId);
            cmd.Text = Owner.GetLocalizedString("Toolbar");
            cmd.Style = CommandStyle.Checked;
            cmd.Picture = -1;
            cmd.Checked = CommandToolBar.Visible;
            ((ICommand)cmd).State &= ~CommandState.Visible;
            int sysIdx = cX.GetSpecialCommand(SpecialCommand.System);
            Command sysCmd = cmds[sysIdx];
            // Writing at index Count appends the ID as the last sub-command.
            sysCmd.SubCommandID[sysCmd.SubCommandID.Count] = ToolbarCommandId;
            icmds.IgnoreDirty = saveDirty;
            // This handler receives every container command event and acts only on clicks of
            // ToolbarCommandId.
            cmds.CommandEvent += new CommandEventHandler(this.OnToolbarCommand);
         }
         else if (this.Container != null) {
            CommandBar cmds = this.Container.Commands;
            ICommandBar icmds = cmds;
            bool saveDirty = icmds.IgnoreDirty;
            icmds.IgnoreDirty = true;
            int sysIdx = this.Container.GetSpecialCommand(SpecialCommand.System);
            Command sysCmd = cmds[sysIdx];
            // A negative index means the entry is not there, and nothing is removed.
            int subIdx = sysCmd.FindSubCommandID(ToolbarCommandId);
            if (subIdx >= 0)
               sysCmd.RemoveSubCommand(subIdx);
            CommandToolBar.Visible = false;
            icmds.IgnoreDirty = saveDirty;
         }
         // Container is replaced last, so the detach branch above still worked on the previous
         // container.
         Container = cX;
      }
      internal void OnToolbarCommand(object sender, CommandsEventArgs e) {
         if (e.nNotify == CommandEventNotify.Click && e.nID == ToolbarCommandId) {
            // toggle tool bar
            CommandToolBar.Visible = !CommandToolBar.Visible;
         }
      }
      /// <summary>
      /// Only the border width and style lists are widened to 90; other items keep their measured
      /// width.
      /// </summary>
      internal void MeasureItem(object sender, MeasureItemCmdEventArgs e) {
         AnnCommandID nID = (AnnCommandID)e.Index;
         switch (nID) {
         case AnnCommandID.BorderWidth:
         case AnnCommandID.BorderStyle:
            e.ItemWidth = 90;
            break;
         }
      }
      internal void DrawItem(object sender, DrawItemCmdEventArgs e) {
         AnnCommandID nID = (AnnCommandID)e.Index;
         switch (nID) {
         case AnnCommandID.FillColor:
         case AnnCommandID.BorderColor:
            DrawColorItem(e, nID);
            break;
         case AnnCommandID.BorderWidth:
         case AnnCommandID.BorderStyle:
            DrawBorderItem(e, nID);
            break;
         }
      }

      /// <summary>
      /// A negative SubIndex uses palette entry 0. Example with 16×16 bounds at (0,0): with
      /// PopupList the swatch is a strip at X 2, Y 11, 12×5; otherwise Inflate(-3,-3) gives a 10×10
      /// square at (3,3).
      /// </summary>
      internal void DrawColorItem(DrawItemCmdEventArgs e, AnnCommandID nID) {
         Rectangle rClip = e.Bounds;
         int i = e.SubIndex;
         Color color = Container.GetPaletteColors()[(i < 0) ? 0 : i];
         rClip.Width = rClip.Height;      // rClip is square swatch
         if ((e.State & CommandState.PopupList) != 0) {
            rClip.X += 2;
            rClip.Y = rClip.Bottom - 5;
            rClip.Width -= 4;
            rClip.Height = 5;
         }
         else
            rClip.Inflate(-3, -3);
         Brush brush = new SolidBrush(color);
         e.Graphics.FillRectangle(brush, rClip);
         e.Graphics.DrawRectangle(SystemPens.ControlDark, rClip);
         brush.Dispose();
      }
      /// <summary>
      /// A negative SubIndex draws nothing. For width, entry n uses a pen n+1 wide, matching the
      /// Border.Width - 1 selection in UpdateCommandStates; for style, entry n is cast to
      /// DashStyle, so 0 is Solid and 1 is Dash.
      /// </summary>
      internal void DrawBorderItem(DrawItemCmdEventArgs e, AnnCommandID nID) {
         if (e.SubIndex < 0)
            return;
         Rectangle rClip = e.Bounds;
         if ((e.State & CommandState.PopupList) != 0)
            rClip.Width = rClip.Height;
         Pen pen;
         if (nID == AnnCommandID.BorderWidth)
            pen = new Pen(Color.Black, e.SubIndex+1);
         else {
            pen = new Pen(Color.Black, 2);
            pen.DashStyle = (System.Drawing.Drawing2D.DashStyle)e.SubIndex;
         }
         // A horizontal sample line through the vertical centre, inset 2 pixels at each end.
         int yCenter = (rClip.Y + rClip.Bottom) / 2;
         e.Graphics.DrawLine(pen, rClip.X + 2, yCenter, rClip.Right - 2, yCenter);
         pen.Dispose();
      }
      internal void UpdateCommandStates() {
         if (!Activated) return;
         bool bAll, bAnyGrp, bGrpEnable;
         int nID;
         // The index into AnnotationTypes is also the offset from FirstCommand, so the type of the
         // next new shape checks its matching button. For example, AnnotationCircle sits at index
         // 2, which gives 25856 + 2 = 25858 (NewCircle). A null newObjectType matches index 0, which
         // checks Selector.
         int nIdx = Array.IndexOf(AnnotationTypes, Owner.AnnotationItems.newObjectType);
         if (nIdx >= 0)
            Commands[(int)AnnCommandID.FirstCommand + nIdx].Checked = true;

         // attributes of objects
         SelectionFlags stat = SelectionFlags.Unlocked | SelectionFlags.Editable;
         // bAll starts from IsAll and is cleared if any selected item lacks the Editable bit.
         bAll = Owner.AnnotationItems.IsAll();
         if (bAll) {
            SelectionFlags aflags;
            foreach (AnnotationObject item in Owner.AnnotationItems.selectionList) {
               // The Enable attribute is read as SelectionFlags and folded into stat.
               aflags = (SelectionFlags)item.GetStdAttr(StdAttr.Enable, 0);
               stat &= aflags;
               if ((aflags & SelectionFlags.Editable) == 0)
                  bAll = false;        // not all editable
            }
         }

         // Lock, which sits between AttachElastic and Delete, is not covered by these two loops.
         for (nID = (int)AnnCommandID.Cut; nID <= (int)AnnCommandID.AttachElastic; nID++)
            Commands[nID].Enabled = bAll;
         for (nID = (int)AnnCommandID.Delete; nID <= (int)AnnCommandID.LoadPicture; nID++)
            Commands[nID].Enabled = bAll;
         Commands[(int)AnnCommandID.Delete].Enabled = bAll;

         // now adjust individual ones
         bool bSel = ((stat & SelectionFlags.Editable) != 0);
         // When the loop above never runs, stat keeps Editable, so the colour commands stay
         // enabled and the palette selection below shows the default colours.
         Commands[(int)AnnCommandID.FillColor].Enabled = bSel;
         Commands[(int)AnnCommandID.BorderColor].Enabled = bSel;

         bool bClip;
         // Any exception from clipboard access, including one from a null data object, counts as
         // nothing to paste.
         try {
            IDataObject obj = Clipboard.GetDataObject();
            bClip = obj.GetDataPresent(typeof(AnnotationClipboardData));
         }
         catch {
            bClip = false;
         }
         Commands[(int)AnnCommandID.Paste].Enabled = bClip;

         bAnyGrp = Owner.AnnotationItems.IsAnyGroup();
         Color clr, clrBorder;
         AnnotationObject ao;
         // Palette selection is skipped only when bAll is true and IsAnyGroup reports a group;
         // otherwise it shows the first selected item's colours or the defaults.
         if (!bAll || !bAnyGrp) {
            if (bAll) {
               ao = Owner.AnnotationItems.selectionList[0];
               clr = ao.Color;
               clrBorder = ao.Border.Color;
            }
            else {
               clr = Owner.AnnotationItems.defaultFillColor;
               clrBorder = Owner.AnnotationItems.defaultBorderColor;
            }
            Color [] palette = Container.GetPaletteColors();
            // A colour not found in the palette leaves that list's selection unchanged.
            int i = Array.IndexOf(palette, clr);
            if (i >= 0) {
               ((ICommand)Commands[(int)AnnCommandID.FillColor]).List.Selected = i;
            }
            i = Array.IndexOf(palette, clrBorder);
            if (i >= 0) {
               ((ICommand)Commands[(int)AnnCommandID.BorderColor]).List.Selected = i;
            }
         }

         // Without bAll, the change is announced and group, lock, attach and border states keep
         // their previous values.
         if (!bAll) {
            ((ICommandBar)Commands).OnCommandChange(null, -1, -1, -1, -1);
            return;
         }

         bGrpEnable = Owner.AnnotationItems.IsGroupEnable();
         Commands[(int)AnnCommandID.Group].Enabled = bAnyGrp;
         Commands[(int)AnnCommandID.Ungroup].Enabled = bGrpEnable;
         Commands[(int)AnnCommandID.Group].Checked = bGrpEnable;

         // Lock is checked when at least one selected item lacks Unlocked, since stat is the AND
         // over the selection.
         Commands[(int)AnnCommandID.Lock].Checked = ((stat & SelectionFlags.Unlocked) == 0);

         AnnotationObject ao1;
         if (!bAnyGrp) {
            ao1 = Owner.AnnotationItems.selectionList[0];
            nIdx = (int)ao1.AttachedPosition;
            // AttachPosition None, Center and Elastic are 0, 1 and 2, matching Detach,
            // AttachCenter and AttachElastic; Center gives Detach + 1 = AttachCenter. The border
            // lists then show the first selected item's width and style.
            Commands[(int)AnnCommandID.Detach + nIdx].Checked = true;

            ((ICommand)Commands[(int)AnnCommandID.BorderWidth]).List.Selected = ao1.Border.Width - 1;
            ((ICommand)Commands[(int)AnnCommandID.BorderStyle]).List.Selected = (int)ao1.Border.Style;

            // change font if text object
            Commands[(int)AnnCommandID.ChangeFont].Enabled = (ao1 is AnnotationText);
            // The loop above enabled ChangeFont and LoadPicture with bAll; here they are narrowed
            // to the first selected item's type.
            Commands[(int)AnnCommandID.LoadPicture].Enabled = (ao1 is AnnotationPicture);
         }

         ((ICommandBar)Commands).OnCommandChange(null, -1, -1, -1, -1);
      }

      /// <summary>
      /// States are refreshed first so the menu reflects the current selection and clipboard.
      /// </summary>
      internal void ShowContextMenu(Point pt, MenuTarget target) {
         UpdateCommandStates();
         ((ICommandBar)Commands).ShowCommandMenu(null, 28, Container.Window, pt, null, CommandMenuFlags.None, null); 
      }
	}
}
