/*
 * Builds a list row from a shell FolderItem and sorts it into one of three kinds: non-file-system
 * folders become special folders, file system folders get a modified date, and everything else is
 * treated as a file with a size in KB and a date. The FolderItem is kept for subclasses and the
 * owning list.
 */
using System;
using Shell32;
using EvmeLix.Resources;

namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  This class is used internally to hold all list items
	///  in the ListView class.
	/// </summary>
	public abstract class ExplorerListViewItem : BaseExplorerListViewItem {
		#region Fields

		ShellItemType _itemType;
		FolderItem _folderItem;

		#endregion

		#region Constructors

		/// <summary>
		///  Constructor to construct the ListItem.
		/// </summary>
		/// <param name="folderItem">The <see cref="Shell32.FolderItem"/> to use internally.</param>
		protected internal ExplorerListViewItem(FolderItem folderItem) : base(folderItem.Name, folderItem.Type) {
			_folderItem = folderItem;
			SubItemName = folderItem.Name;
			SubItemTypeName = folderItem.Type;

			if((folderItem.IsFolder) && !(folderItem.IsFileSystem)) {
				_itemType = ShellItemType.SpecialFolder;
			} else if((folderItem.IsFolder) && (folderItem.IsFileSystem)) {
				// A modify date whose year is 1899 leaves the date column empty.
				if(folderItem.ModifyDate.Year != 1899) {
					SubItemModifiedDate = folderItem.ModifyDate.ToShortDateString() + " " + folderItem.ModifyDate.ToLongTimeString();
				}
				_itemType = ShellItemType.FileSystemFolder;
			} else {
				// Integer division truncates, and anything under 1 KB shows as 1: 500 bytes gives
				// 0 and displays "1 KB", while 5000 bytes gives "4 KB".
				Int64 fileKBSize = (folderItem.Size / 1024);

				if(fileKBSize > 0) {
					SubItemSize = fileKBSize.ToString("#,0") + " " + ResourceFactory.GetLabel(FileSystemListViewLabels.SizeInKB);
				} else {
					SubItemSize = (1).ToString("#,0") + " " + ResourceFactory.GetLabel(FileSystemListViewLabels.SizeInKB);
				}

				if(folderItem.ModifyDate.Year != 1899) {
					SubItemModifiedDate = folderItem.ModifyDate.ToShortDateString() + " " + folderItem.ModifyDate.ToLongTimeString();
				}

				_itemType = ShellItemType.File;
			}
		}

		#endregion

		#region Properties

		public ShellItemType ShellItemType {
			get { return _itemType; }
		}

		protected internal FolderItem ShellFolderItem {
			get { return _folderItem; }
		}

		#endregion
	}
}
