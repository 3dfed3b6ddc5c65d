namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  The kind of shell item an ExplorerListViewItem wraps.
	/// </summary>
	public enum ShellItemType {SpecialFolder, FileSystemFolder, File}
}
