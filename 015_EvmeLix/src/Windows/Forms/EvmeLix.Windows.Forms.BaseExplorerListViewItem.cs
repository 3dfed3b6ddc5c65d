using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  The base ExplorerListView item class for use by the BaseExplorerListView class.
	/// </summary>
	public class BaseExplorerListViewItem : ListViewItem {
		#region Constructors

		/// <summary>
		///  Constructor to create a BaseExplorerListViewItem.
		/// </summary>
		/// <param name="name">The name of the item.</param>
		/// <param name="typeName">The type name of the item.</param>
		public BaseExplorerListViewItem(String name, String typeName) : base(new String[] {name, "", typeName, ""}, -1) {
		}

		/// <summary>
		/// The date is formatted as short date plus long time, the same format ExplorerListViewItem
		/// writes.
		/// </summary>
		public BaseExplorerListViewItem(String name, String typeName, DateTime date)
				: base(new String[] {name, "", typeName,  date.ToShortDateString() + " " + date.ToLongTimeString()}, -1) {
		}

		/// <summary>
		/// Integer division truncates: 1,536 bytes shows "1 KB" and 500 bytes shows "0 KB".
		/// </summary>
		public BaseExplorerListViewItem(String name, String typeName, Int64 fileSize, DateTime date)
				: base(new String[] {name, (fileSize / 1024).ToString("#,0") + " KB", typeName, date.ToShortDateString() + " " + date.ToLongTimeString()}, -1) {
		}

		#endregion

		#region Properties

		/// <summary>
		/// Subitem indexes follow ColumnIndexes (Name 0, Size 1, Type 2, Date 3). Every constructor
		/// creates all four subitems, so these indexes always exist.
		/// </summary>
		[Browsable(false)]
		public String SubItemSize {
			get { return SubItems[1].Text; }
			set { SubItems[1].Text = value; }
		}

		[Browsable(false)]
		public String SubItemName {
			get { return SubItems[0].Text; }
			set { SubItems[0].Text = value; }
		}

		[Browsable(false)]
		public String SubItemModifiedDate {
			get { return SubItems[3].Text; }
			set { SubItems[3].Text = value; }
		}

		[Browsable(false)]
		public String SubItemTypeName {
			get { return SubItems[2].Text; }
			set { SubItems[2].Text = value; }
		}

		#endregion
	}
}
