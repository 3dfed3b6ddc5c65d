using Shell32;
using System.IO;

namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  An ExplorerListViewItem class wrapper
	///  for a File.
	/// </summary>
	public class FileListViewItem : ExplorerListViewItem {
		#region Constructors

		/// <summary>
		///  Constructor to create a FileListViewItem.
		/// </summary>
		/// <param name="folderItem">The <see cref="Shell32.FolderItem"/> to use internally.</param>
		protected internal FileListViewItem(FolderItem folderItem) : base (folderItem) {
		}
		#endregion

		#region Properties
		/// <summary>
		///  Returns a FileInfo object for this particular file.
		/// </summary>
		public FileInfo FileInfo {
			// A new FileInfo is built from the shell path on every read, so it reflects the file
			// as it is now, not as it was when listed.
			get { return new FileInfo(ShellFolderItem.Path); }
		}
		#endregion
	}
}
