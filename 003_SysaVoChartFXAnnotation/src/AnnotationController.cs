/*
 * Turns clicks on the annotation tool bar and edit menu into changes to the chart's annotation
 * list. A command in the range starting at FirstCommand only picks the object type the next mouse
 * drawing creates. List commands (colours, border width and style) take their entry from the
 * notification's sub-index, or else from the list's current choice. Other commands call the list's
 * editing methods, or apply a change to each selected object through ForSelection. Any command
 * that reaches the end of the switch then raises SelectionChanged, refreshes the command states
 * and repaints the chart window.
 */
namespace SysaVo.ChartFX.Annotation {
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.IO;
	using System.Windows.Forms;
	using SysaVo.ChartFX.Base;

	internal partial class AnnotationToolbarController {
		/// <summary>
		/// Runs a command of the annotation tool bar or edit menu on the selection: the New commands
		/// pick the type of the next object the mouse draws, the colour and line lists apply the
		/// entry chosen, and the rest edit, arrange, group, turn or attach the selected objects.
		/// </summary>
		internal void OnCommand(object sender, CommandsEventArgs e) {
			// Only Click notifications act; any other notification for the same command is
			// ignored.
			if (e.nNotify != CommandEventNotify.Click)
				return;
			AnnotationList items = Owner.AnnotationItems;
			AnnCommandID nID = (AnnCommandID)e.nID;
			// The offset of the command from FirstCommand indexes AnnotationTypes, so these
			// command IDs must stay in the same order as that array.
			int offset = e.nID - (int)AnnCommandID.FirstCommand;
			if (offset >= 0 && offset < AnnotationTypes.Length) {
				Owner.NewObjectType = AnnotationTypes[offset];
				return;
			}
			// A negative sub-index means the notification did not name an entry, so the list's
			// selected entry is used; it can still be -1.
			int sub = e.nSubIndex >= 0 ? e.nSubIndex : ((ICommand)Commands[e.nID]).List.Selected;
			switch (nID) {
			case AnnCommandID.FillColor:
			case AnnCommandID.BorderColor:
				if (sub < 0)
					return;
				Color color = Container.GetPaletteColors()[sub];
				// With a selection the colour goes to the selected objects; with none it becomes
				// the default that AnnotationList.Create gives new objects.
				if (items.IsAll()) {
					if (nID == AnnCommandID.FillColor)
						items.ForSelection(o => o.Color = color);
					else
						items.ForSelection(o => o.Border.Color = color);
				}
				else if (nID == AnnCommandID.FillColor)
					Owner.DefaultFillColor = color;
				else
					Owner.DefaultBorderColor = color;
				break;
			case AnnCommandID.BorderWidth:
				if (sub >= 0)
					items.ForSelection(o => o.Border.Width = sub + 1);
				break;
			case AnnCommandID.BorderStyle:
				if (sub >= 0)
					items.ForSelection(o => o.Border.Style = (DashStyle)sub);
				break;
			case AnnCommandID.Cut:
				// Copy must come first, because delete removes the selected objects and disposes
				// them.
				items.copy();
				items.delete();
				Owner.OnSelectionDeleted(EventArgs.Empty);
				break;
			case AnnCommandID.Copy:
				items.copy();
				break;
			case AnnCommandID.Paste:
				items.paste();
				break;
			case AnnCommandID.Delete:
				if (items.delete())
					Owner.OnSelectionDeleted(EventArgs.Empty);
				break;
			case AnnCommandID.BringToFront:
			case AnnCommandID.SendToBack:
				items.arrange(nID == AnnCommandID.BringToFront);
				break;
			case AnnCommandID.Group:
				items.group();
				break;
			case AnnCommandID.Ungroup:
				items.ungroup();
				break;
			case AnnCommandID.FlipVertical:
			case AnnCommandID.FlipHorizontal: {
				Rectangle r = items.SelectionBounds();
				bool vertical = nID == AnnCommandID.FlipVertical;
				// One object flips in place; several mirror about the middle of the selection.
				int axis = items.selectionList.Count == 1 ? -1 : vertical ? (r.Top + r.Bottom) / 2 : (r.Left + r.Right) / 2;
				items.ForSelection(o => o.Flip(vertical, axis));
				break;
			}
			case AnnCommandID.RotateRight:
			case AnnCommandID.RotateLeft: {
				Rectangle r = items.SelectionBounds();
				// Point.Empty tells Rotate to turn a single object about its own centre; several
				// objects turn together about the selection's centre, rounded up.
				Point center = items.selectionList.Count == 1 ? Point.Empty : new Point((r.Left + r.Right + 1) / 2, (r.Top + r.Bottom + 1) / 2);
				items.ForSelection(o => o.Rotate(nID == AnnCommandID.RotateRight, center));
				break;
			}
			case AnnCommandID.Detach:
			case AnnCommandID.AttachCenter:
			case AnnCommandID.AttachElastic:
				// The command's distance from Detach becomes the AttachPosition value, so these
				// three IDs must keep the same order and spacing as the values they map to.
				items.ForSelection(o => o.ArrangeObject((AttachPosition)(e.nID - (int)AnnCommandID.Detach), null));
				break;
			case AnnCommandID.Lock:
				// When the Lock command is checked the Unlocked bit is set, otherwise it is
				// cleared; the Editable bit of each object is left as it was.
				bool locked = Commands[(int)AnnCommandID.Lock].Checked;
				items.ForSelection(o => o.SetStdAttr(StdAttr.Enable, 0,
					locked ? (SelectionFlags)o.GetStdAttr(StdAttr.Enable, 0) | SelectionFlags.Unlocked : (SelectionFlags)o.GetStdAttr(StdAttr.Enable, 0) & ~SelectionFlags.Unlocked));
				break;
			case AnnCommandID.ChangeFont:
				// The dialog starts from the first selected object's font and applies only when
				// that object is text; the result then goes to every text object in the selection.
				AnnotationText text = items.IsAll() ? items.selectionList[0] as AnnotationText : null;
				if (text != null) {
					using (FontDialog dlg = new FontDialog()) {
						dlg.Font = text.Font;
						if (dlg.ShowDialog(Container.Window) == DialogResult.OK)
							items.ForSelection(o => { if (o is AnnotationText) ((AnnotationText)o).Font = dlg.Font; });
					}
				}
				break;
			case AnnCommandID.LoadPicture:
				AnnotationPicture picture = items.IsAll() ? items.selectionList[0] as AnnotationPicture : null;
				if (picture != null) {
					using (OpenFileDialog dlg = new OpenFileDialog()) {
						dlg.Filter = "Pictures (*.bmp;*.png;*.gif;*.jpg)|*.bmp;*.png;*.gif;*.jpg";
						if (dlg.ShowDialog(Container.Window) == DialogResult.OK) {
							picture.LoadFromStream(File.OpenRead(dlg.FileName));
							picture.SizeToFit();
						}
					}
				}
				break;
			// Commands not handled here return before the refresh below.
			default:
				return;
			}
			// The refresh runs after every handled edit, so command states follow the new
			// selection.
			Owner.OnSelectionChanged(EventArgs.Empty);
			UpdateCommandStates();
			if (Container != null)
				Container.Window.Invalidate();
		}
	}
}
