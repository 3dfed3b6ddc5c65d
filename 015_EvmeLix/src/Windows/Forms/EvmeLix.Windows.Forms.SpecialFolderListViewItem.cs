/*
 * Row for a shell folder outside the file system, exposing the shell path and name it was built
 * from.
 */
using System;
using Shell32;

namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  An ExplorerListViewItem class wrapper
	///  for a Special Folder
	/// </summary>
	public class SpecialFolderListViewItem : ExplorerListViewItem {
		#region Constructors

		protected internal SpecialFolderListViewItem(FolderItem folderItem) : base(folderItem) {
		}

		#endregion

		#region Properties

		public String InternalPath {
			get { return ShellFolderItem.Path; }
		}

		/// <summary>
		/// Unlike SubItemName, unaffected by DisplayFile renaming.
		/// </summary>
		public String InternalName {
			get { return ShellFolderItem.Name; }
		}

		#endregion
	}
}
