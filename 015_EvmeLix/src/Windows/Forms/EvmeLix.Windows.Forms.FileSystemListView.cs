/*
 * Displays one shell folder at a time as folders followed by files, with an optional ".." row, and
 * moves into a folder when it is activated by double click or Return. Initialize, the Path setter,
 * folder activation and RefreshView all end in SetListViewItems, which rebuilds Items from the
 * shell folder. _parentListViewItem holds the item for the folder being shown; Path reads it and
 * RefreshView reloads it, so it is set before SetListViewItems runs. Events let a host filter
 * entries, rename them as shown, intercept activation and learn when the path changed.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections;
using Shell32;
using EvmeLix.Windows.Interop;
using EvmeLix.Resources;

namespace EvmeLix.Windows.Forms {
	/// <summary>
	///  A ListView Control which browses the file system and special folders
	///  on your computer.
	/// </summary>
	[ToolboxItem(true)]
	public class FileSystemListView : BaseExplorerListView {
		#region Fields
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Item for the folder currently listed, read by Path and RefreshView; Initialize and the
		/// Path setter build a new item for it, while activation reuses the row that was opened.
		/// </summary>
		protected ExplorerListViewItem _parentListViewItem;

		private SystemImageList _smallImageList;
		private SystemImageList _largeImageList;
		private bool _enableParentFolderSelection = true;
		#endregion

		#region Constructors

		public FileSystemListView() {
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The system image lists are created once here but are only attached to the control by
			// Initialize or the Path setter.
			_smallImageList = new SystemImageList(SystemImageListSize.SmallIcons);
			_largeImageList = new SystemImageList(SystemImageListSize.LargeIcons);
		}
		#endregion

		#region Events

		/// <summary>
		/// During a reload BeforeFilterFiles fires once, then FilterFile for each candidate entry,
		/// then DisplayFile for each row added, and PathChanged after the list is rebuilt.
		/// </summary>
		public event BeforeFilterFilesEventHandler BeforeFilterFiles;

		public event FilterFileEventHandler FilterFile;

		public event DisplayFileEventHandler DisplayFile;

		public event ActivateFileEventHandler ActivateFile;

		public event EventHandler PathChanged;

		#endregion

		#region Event Methods

		protected override void Dispose( bool disposing ) {
			if( disposing ) {
				if(components != null) {
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#endregion

		#region Methods

		/// <summary>
		/// Runs whenever the control gets a new parent, so each time it is placed in a container
		/// the list is reset to the Desktop namespace.
		/// </summary>
		private void FileSystemListView_ParentChanged(object sender, System.EventArgs e) {
			Initialize();
		}

		protected override void OnDoubleClick(EventArgs e) {
			base.OnDoubleClick (e);
			ActivateSelectedItems();
		}

		protected override void OnKeyUp(KeyEventArgs e) {
			base.OnKeyUp (e);

			// Return activates the selection; F5 refreshes only together with Ctrl. Keys already
			// marked handled by a KeyUp handler are ignored.
			if(e.Handled == false) {
				switch(e.KeyCode) {
					case (Keys.Return):
						ActivateSelectedItems();
						break;
					case Keys.F5:
						if(e.Control) {
							RefreshView();
						} break;
				}
			}
		}

		protected void ActivateSelectedItems() {
			Cursor.Current = Cursors.WaitCursor;

			// ActivateFile is raised for each selected item in turn; the first folder whose event
			// is not handled becomes the current folder and the loop stops, so later selected
			// items get no event.
			foreach(ExplorerListViewItem explorerListViewItem in SelectedItems) {
				FolderItem itemFolderItem = explorerListViewItem.ShellFolderItem;

				ActivateFileEventArgs e = new ActivateFileEventArgs(itemFolderItem.Path);
				OnActivateFile(e);

				if((!e.Handled) && (itemFolderItem.IsFolder)) {
					// Set before SetListViewItems so that Path, passed to BeforeFilterFiles and
					// read by PathChanged handlers, already reports the folder being opened.
					_parentListViewItem = explorerListViewItem;

					Folder shellFolder = (Folder)itemFolderItem.GetFolder;
					SetListViewItems(shellFolder);
					break;
				}
			}

			Cursor.Current = Cursors.Default;
		}

		private void SetListViewItems(Folder folder) {
			Cursor.Current = Cursors.WaitCursor;

			ArrayList folders = new ArrayList();
			ArrayList files = new ArrayList();
			IComparer currentSorter = ListViewItemSorter;

			// The sorter is removed while rows are added so they go in as parent row, folders,
			// then files; assigning the saved sorter back re-sorts the list when one was set.
			Items.Clear();
			BeginUpdate();
			ListViewItemSorter = null;

			// The parent row is worked out from the folder as passed in, before a "Desktop" folder
			// is swapped for the Desktop namespace.
			if(AllowParentFolderSelection) {
				AddParentItem(folder);
			}

			if(folder.Title == "Desktop") {
				Shell shell = new Shell32.ShellClass();
				folder = shell.NameSpace(Win32API.ShellFolder.Desktop);
			}

			FolderItems folderItems = folder.Items();

			OnBeforeFilterFiles(new BeforeFilterFilesEventArgs(Path));

			// Only entries that are file system items or folders, are not browsable and are not
			// named "Control Panel" reach FilterFile, and e.Include decides whether they are kept.
			// Folders and files go to separate lists so every kept folder is added before any
			// file.
			foreach (FolderItem folderItem in folderItems) {
				if((folderItem.IsFileSystem) || (folderItem.IsFolder)) {
					if((!folderItem.IsBrowsable) && (folderItem.Name != "Control Panel")) {
						FilterFileEventArgs e = new FilterFileEventArgs(folderItem.Path);
						OnFilterFile(e);

						if(e.Include) {
							if(folderItem.IsFolder) {
								folders.Add(folderItem);
							} else {
								files.Add(folderItem);
							}
						}
					}
				}
			}

			foreach(FolderItem folderItem in folders) {
				AddItem(folderItem);
			}

			foreach(FolderItem folderItem in files) {
				AddItem(folderItem);
			}

			ListViewItemSorter = currentSorter;
			EndUpdate();
			// Raised because the old selection went away with the cleared rows.
			OnSelectedIndexChanged(EventArgs.Empty);
			OnPathChanged(EventArgs.Empty);

			Cursor.Current = Cursors.Default;
		}

		/// <summary>
		/// Adds a ".." row for the parent of folder, found by title among the grandparent's items;
		/// when folder has a parent but no grandparent, the desktop directory's entry, found in its
		/// own parent folder, is used instead. Nothing is added for a folder titled "Desktop" or
		/// one without a parent.
		/// </summary>
		private void AddParentItem(Folder folder) {
			if(folder.Title != "Desktop") {
				String parentName = "";

				if(folder.ParentFolder != null) {
					if(folder.ParentFolder.ParentFolder != null) {
						FolderItems folderItems = folder.ParentFolder.ParentFolder.Items();

						foreach(FolderItem folderItem in folderItems) {
							if(folderItem.Name == folder.ParentFolder.Title) {
								AddItem(folderItem);
								parentName = folderItem.Name;
								break;
							}
						}
					} else {
						Shell32.Shell shell = new Shell32.ShellClass();
						Folder desktopFolder = shell.NameSpace(Win32API.ShellFolder.DesktopDirectory);

						FolderItems folderItems = desktopFolder.ParentFolder.Items();

						foreach(FolderItem folderItem in folderItems) {
							if(folderItem.Name == desktopFolder.Title) {
								AddItem(folderItem);
								parentName = folderItem.Name;
								break;
							}
						}
					} // end if

					// Items was cleared just before this call, so a nonzero count means the
					// parent's row was found and added. It is relabelled, so a parent named
					// "Windows" shows as ".. (Windows)", with the parent typename and blank size
					// and date.
					if(Items.Count > 0) {
						((ExplorerListViewItem) Items[Items.Count-1]).SubItemName = ".. ("+parentName+")";
						((ExplorerListViewItem) Items[Items.Count-1]).SubItemTypeName = ResourceFactory.GetLabel(FileSystemListViewLabels.ParentFolderTypename);
						((ExplorerListViewItem) Items[Items.Count-1]).SubItemModifiedDate = "";
						((ExplorerListViewItem) Items[Items.Count-1]).SubItemSize = "";
					}
				}
			}
		}

		/// <summary>
		/// Picks the row class by the same IsFolder and IsFileSystem tests as the
		/// ExplorerListViewItem constructor, so rows added here with ShellItemType.File are
		/// FileListViewItem instances, which the cast in SelectedFileItems relies on. DisplayFile
		/// handlers may replace DisplayName, and the row shows whatever they leave.
		/// </summary>
		private void AddItem(FolderItem folderItem) {
			ExplorerListViewItem explorerListViewItem = null;

			if((folderItem.IsFolder) && (!folderItem.IsFileSystem)) {
				explorerListViewItem = new SpecialFolderListViewItem(folderItem);
			} else if(folderItem.IsFolder) {
				explorerListViewItem = new FolderListViewItem(folderItem);
			} else {
				explorerListViewItem = new FileListViewItem(folderItem);
			}

			DisplayFileEventArgs e = new DisplayFileEventArgs(folderItem.Path);
			e.DisplayName = explorerListViewItem.SubItemName;
			OnDisplayFile(e);

			explorerListViewItem.SubItemName = e.DisplayName;

			Items.Add(explorerListViewItem);
			// The icon index comes from the small system image list and is set after the row is
			// added.
			Items[Items.Count-1].ImageIndex = _smallImageList.IconIndex(folderItem.Path, true);
		}

		/// <summary>
		/// Returns the entry in folder's parent whose name equals folder's title, or null when none
		/// matches; folder must have a parent folder.
		/// </summary>
		private FolderItem GetFolderItem(Folder folder) {
			Shell32.FolderItems folderItems = folder.ParentFolder.Items();
			FolderItem folderItemReturn = null;

			foreach(Shell32.FolderItem folderItem in folderItems) {
				if(folderItem.Name == folder.Title) {
					folderItemReturn = folderItem;
					break;
				}
			}

			return folderItemReturn;
		}

		public ExplorerListViewItem ParentItem {
			get { return _parentListViewItem; }
		}

		/// <summary>
		/// Shell path of the current folder item, or an empty string when none is set.
		/// </summary>
		public String Path {
			get {
				String returnPath = String.Empty;

				if(_parentListViewItem != null) {
					FolderItem parentFolderItem = _parentListViewItem.ShellFolderItem;
					returnPath = parentFolderItem.Path;
				}

				return returnPath;
			}
			set {
				// An empty string, or a folder the shell cannot open, clears the list and forgets
				// the current folder. If no item matches the folder, the previous current item is
				// kept.
				if(value.Length > 0) {
					// The image lists are attached again on every non-empty path, before any rows
					// are created.
					SystemImageListHelper.SetListViewImageList(this, _largeImageList, false);
					SystemImageListHelper.SetListViewImageList(this, _smallImageList, false);

					Shell shell = new Shell32.ShellClass();
					Folder folder = shell.NameSpace(value);
					if(folder == null) {
						Path = String.Empty;
						return;
					}

					FolderItem item = GetFolderItem(folder);

					if(item != null) {
						_parentListViewItem = new FolderListViewItem(item);
					}

					SetListViewItems(folder);
				} else {
					_parentListViewItem = null; // Reset everything
					this.Items.Clear();
				}
			}
		}

		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public new ImageList SmallImageList {
			get { return base.SmallImageList; }
			set { base.SmallImageList = value; }
		}

		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public new ImageList LargeImageList {
			get { return base.LargeImageList; }
			set { base.LargeImageList = value; }
		}

		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public new ImageList StateImageList {
			get { return base.StateImageList; }
			set { base.StateImageList = value; }
		}

		[Browsable(false)]
		public int SelectedFileCount {
			get { return SelectedFileItems.Length; }
		}

		[Browsable(false)]
		public FileListViewItem[] SelectedFileItems {
			// Two passes over SelectedItems: the first counts File rows to size the array, the
			// second fills it in selection order, skipping folders and special folders. With no
			// selection an empty array is returned rather than null.
			get {
				FileListViewItem[] fileListViewItem;

				if(SelectedItems.Count == 0) {
					fileListViewItem = new FileListViewItem[0];
				} else {
					int fileCount = 0;

					foreach(ExplorerListViewItem itemListViewItem in SelectedItems) {
						if(itemListViewItem.ShellItemType == ShellItemType.File) {
							fileCount = fileCount + 1;
						}
					}

					fileListViewItem = new FileListViewItem[fileCount];

					int current = 0;

					foreach(ExplorerListViewItem itemListViewItem in SelectedItems) {
						if(itemListViewItem.ShellItemType == ShellItemType.File) {
							fileListViewItem[current] = (FileListViewItem) itemListViewItem;
							current = current + 1;
						}
					}
				}

				return fileListViewItem;
			}
		}

		[Category("Behavior")]
		public bool AllowParentFolderSelection {
			get { return _enableParentFolderSelection; }
			set { _enableParentFolderSelection = value; }
		}

		#region Component Designer generated code
		private void InitializeComponent() {
			this.components = new System.ComponentModel.Container();
			this.ParentChanged += new System.EventHandler(this.FileSystemListView_ParentChanged);
		}
		#endregion

		/// <summary>
		/// Shows the Desktop namespace, with the desktop directory's entry recorded as the current
		/// folder item, so Path reports that directory.
		/// </summary>
		public void Initialize() {
			SystemImageListHelper.SetListViewImageList(this, _largeImageList, false);
			SystemImageListHelper.SetListViewImageList(this, _smallImageList, false);

			Shell shell = new Shell32.ShellClass();
			Folder myComputerFolder = shell.NameSpace(Win32API.ShellFolder.Desktop);
			Folder desktopFolder = shell.NameSpace(Win32API.ShellFolder.DesktopDirectory);

			FolderItem item = GetFolderItem(desktopFolder);
			if(item != null) {
				_parentListViewItem = new FolderListViewItem(item);
			}

			SetListViewItems(myComputerFolder);
		}

		/// <summary>
		/// Reloads the current folder from the shell; does nothing until a folder has been set.
		/// </summary>
		public void RefreshView() {
			if(_parentListViewItem != null) {
				FolderItem parentFolderItem = _parentListViewItem.ShellFolderItem;
				Folder parentFolder = (Folder) parentFolderItem.GetFolder;
				SetListViewItems(parentFolder);
			}
		}

		/// <summary>
		/// Each raiser checks for subscribers first, since invoking a null delegate throws.
		/// </summary>
		protected virtual void OnBeforeFilterFiles(BeforeFilterFilesEventArgs e) {
			if(BeforeFilterFiles != null) {
				BeforeFilterFiles(this, e);
			}
		}

		protected virtual void OnFilterFile(FilterFileEventArgs e) {
			if(FilterFile != null) {
				FilterFile(this, e);
			}
		}

		protected virtual void OnDisplayFile(DisplayFileEventArgs e) {
			if(DisplayFile != null) {
				DisplayFile(this, e);
			}
		}

		protected virtual void OnActivateFile(ActivateFileEventArgs e) {
			if(ActivateFile != null) {
				ActivateFile(this, e);
			}
		}

		protected virtual void OnPathChanged(EventArgs e) {
			if(PathChanged != null) {
				PathChanged(this, e);
			}
		}
		#endregion
	}

	/// <summary>
	/// Carries the Path of the folder whose entries are about to be filtered, taken before any
	/// FilterFile event.
	/// </summary>
	public class BeforeFilterFilesEventArgs : EventArgs {
		private String itsBasePath;

		public BeforeFilterFilesEventArgs(String basePath) {
			itsBasePath = basePath;
		}

		public String BasePath {
			get { return itsBasePath; }
		}
	}
}
