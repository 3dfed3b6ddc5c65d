using System;

namespace EvmeLix.Resources {
	/// <summary>
	///  Labels to use in the FileSystemListView class
	/// </summary>
	internal class FileSystemListViewLabels : ExplorerListViewLabels {
		/// <summary>
		/// Key for the type text shown on the ".." parent entry.
		/// </summary>
		public const String ParentFolderTypename = "FileSystemListView_ParentFolderTypename";
		public const String SizeInKB = "FileSystemListView_SizeInKB";
	}
}
