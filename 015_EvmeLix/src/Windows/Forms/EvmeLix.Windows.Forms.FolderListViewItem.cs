using Shell32;
using System.IO;

namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  An ExplorerListViewItem class wrapper
	///  for a file system folder.
	/// </summary>
	public class FolderListViewItem : ExplorerListViewItem {
		#region Constructors

		protected internal FolderListViewItem(FolderItem folderItem)
			: base(folderItem) {
		}

		#endregion

		#region Properties

		/// <summary>
		/// A new DirectoryInfo is built from the shell path on every read.
		/// </summary>
		public DirectoryInfo DirectoryInfo {
			get { return new DirectoryInfo(ShellFolderItem.Path); }
		}

		#endregion
	}
}
