using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Shell32;
using EvmeLix.Resources;

namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  A ListView Control with basic explorer listview properties for browsing file systems and other locations
	///  on your computer.
	/// </summary>
	[ToolboxItem(true)]
	public class BaseExplorerListView : System.Windows.Forms.ListView {
		#region Interface Objects

		protected System.Windows.Forms.ColumnHeader columnHeaderName;
		protected System.Windows.Forms.ColumnHeader columnHeaderSize;
		protected System.Windows.Forms.ColumnHeader columnHeaderType;
		protected System.Windows.Forms.ColumnHeader columnHeaderDateModified;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		#endregion

		#region Fields

		protected bool _displayNameColumn = true;
		protected bool _displayTypeColumn = true;
		protected bool _displaySizeColumn = true;
		protected bool _displayDateColumn = true;

		#endregion

		#region Enums

		/// <summary>
		/// These are subitem positions in each item, not header positions. Hiding a column removes
		/// only its header, and the item subitems keep these indexes.
		/// </summary>
		public enum ColumnIndexes {Name = 0, Size = 1, Type = 2, Date = 3}

		#endregion

		#region Constructors

		public BaseExplorerListView() {
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			columnHeaderName = new System.Windows.Forms.ColumnHeader();
			columnHeaderSize = new System.Windows.Forms.ColumnHeader();
			columnHeaderType = new System.Windows.Forms.ColumnHeader();
			columnHeaderDateModified = new System.Windows.Forms.ColumnHeader();

			Columns.Add(columnHeaderName);
			Columns.Add(columnHeaderSize);
			Columns.Add(columnHeaderType);
			Columns.Add(columnHeaderDateModified);

			View = View.LargeIcon;
			columnHeaderName.Text = "Name";
			columnHeaderName.Width = 136;
			columnHeaderSize.Text = "Size";
			columnHeaderSize.TextAlign = HorizontalAlignment.Right;
			columnHeaderType.Text = "Type";
			columnHeaderType.Width = 77;
			columnHeaderDateModified.Text = "Date modified";
			columnHeaderDateModified.Width = 150;
			// The resource labels replace the English defaults assigned above.
			columnHeaderName.Text = ResourceFactory.GetLabel(ExplorerListViewLabels.NameColumn);
			columnHeaderSize.Text = ResourceFactory.GetLabel(ExplorerListViewLabels.SizeColumn);
			columnHeaderType.Text = ResourceFactory.GetLabel(ExplorerListViewLabels.TypenameColumn);
			columnHeaderDateModified.Text = ResourceFactory.GetLabel(ExplorerListViewLabels.DateModifiedColumn);
		}

		#endregion

		protected override void Dispose( bool disposing ) {
			if( disposing ) {
				if(components != null) {
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Properties

		[Category("Appearance")]
		public bool DisplayNameColumn {
			get { return _displayNameColumn; }
			set {
				_displayNameColumn = value;

				if(_displayNameColumn == false) {
					// Removing a header that is already absent leaves the collection unchanged.
					Columns.Remove(columnHeaderName);
				} else {
					if(Columns.Contains(columnHeaderName) == false) {
						if(Columns.Count > 0) {
							Columns.Insert(0, columnHeaderName);
						} else {
							Columns.Add(columnHeaderName);
						}
					}
				}
			}
		}

		[Category("Appearance")]
		public bool DisplaySizeColumn {
			get { return _displaySizeColumn; }
			set {
				_displaySizeColumn = value;

				if(_displaySizeColumn == false) {
					Columns.Remove(columnHeaderSize);
				} else {
					if(Columns.Contains(columnHeaderSize) == false) {
						// The header goes back in at position 1, over subitem 1, only when at least two
						// columns remain. Otherwise it is appended at the end.
						if(Columns.Count > 1) {
							Columns.Insert(1, columnHeaderSize);
						} else {
							Columns.Add(columnHeaderSize);
						}
					}
				}
			}
		}

		[Category("Appearance")]
		public bool DisplayTypeColumn {
			get { return _displayTypeColumn; }
			set {
				_displayTypeColumn = value;

				if(_displayTypeColumn == false) {
					Columns.Remove(columnHeaderType);
				} else {
					if(Columns.Contains(columnHeaderType) == false) {
						// The header goes back in at position 2, over subitem 2, only when at least three
						// columns remain. Otherwise it is appended at the end.
						if(Columns.Count > 2) {
							Columns.Insert(2, columnHeaderType);
						} else {
							Columns.Add(columnHeaderType);
						}
					}
				}
			}
		}

		[Category("Appearance")]
		public bool DisplayDateColumn {
			get { return _displayDateColumn; }
			set {
				_displayDateColumn = value;

				if(_displayDateColumn == false) {
					Columns.Remove(columnHeaderDateModified);
				} else {
					if(Columns.Contains(columnHeaderDateModified) == false) {
						if(Columns.Count > 3) {
							Columns.Insert(3, columnHeaderDateModified);
						} else {
							Columns.Add(columnHeaderDateModified);
						}
					}
				}
			}
		}

		/// <summary>
		/// Hidden from the property grid and IntelliSense because the constructor and the
		/// Display*Column properties manage the headers.
		/// </summary>
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public new ColumnHeaderCollection Columns {
			get { return base.Columns; }
		}

		#endregion

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
