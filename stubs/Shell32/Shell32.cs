// Stand-in for the Windows shell COM library (Shell32, "Microsoft Shell Controls And Automation"),
// which cannot be had outside Windows. It holds only the Shell, Folder and FolderItem members that
// 015 (EvmeLix FileSystemListView) calls, and answers them from the file system through System.IO.
// The shell's Desktop namespace is a folder titled "Desktop" that holds the drives and the entries
// of the user's desktop directory; the parent of a drive is that Desktop.
using System;
using System.Collections;
using System.IO;

namespace Shell32 {
	public interface IShellDispatch {
		/// <summary>
		/// vDir is a folder path, or a special folder number (0 the Desktop, 0x10 the desktop
		/// directory). A path that is no folder gives null.
		/// </summary>
		Folder NameSpace(object vDir);
	}

	public interface Shell : IShellDispatch {
	}

	public class ShellClass : Shell {
		public const int Desktop = 0x0;
		public const int DesktopDirectory = 0x10;

		public Folder NameSpace(object vDir) {
			String path = vDir as String;
			if(path == null) {
				switch(Convert.ToInt32(vDir)) {
					case Desktop:
						return new Folder(null);
					case DesktopDirectory:
						return new Folder(DesktopDirectoryPath);
					default:
						return null;
				}
			}
			return Directory.Exists(path) ? new Folder(System.IO.Path.GetFullPath(path)) : null;
		}

		/// <summary>
		/// The user's desktop directory, or the home folder where there is none.
		/// </summary>
		internal static String DesktopDirectoryPath {
			get {
				String path = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
				if(String.IsNullOrEmpty(path) || !Directory.Exists(path)) {
					path = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
				}
				return path;
			}
		}
	}

	/// <summary>
	/// A folder of the file system, or the Desktop when its path is null.
	/// </summary>
	public class Folder {
		private readonly String _path;

		internal Folder(String path) {
			_path = path;
		}

		public String Title {
			get {
				if(_path == null) {
					return "Desktop";
				}
				return new DirectoryInfo(_path).Name;
			}
		}

		public Folder ParentFolder {
			get {
				if(_path == null) {
					return null;
				}
				DirectoryInfo parent = new DirectoryInfo(_path).Parent;
				return new Folder(parent == null ? null : parent.FullName);
			}
		}

		public FolderItems Items() {
			ArrayList items = new ArrayList();
			String[] folders;
			String[] files;
			if(_path == null) {
				foreach(String drive in Directory.GetLogicalDrives()) {
					items.Add(new FolderItem(drive, true));
				}
				folders = Directory.GetDirectories(ShellClass.DesktopDirectoryPath);
				files = Directory.GetFiles(ShellClass.DesktopDirectoryPath);
			} else {
				folders = Directory.GetDirectories(_path);
				files = Directory.GetFiles(_path);
			}
			foreach(String folder in folders) {
				items.Add(new FolderItem(folder, true));
			}
			foreach(String file in files) {
				items.Add(new FolderItem(file, false));
			}
			return new FolderItems(items);
		}
	}

	public class FolderItems : IEnumerable {
		private readonly ArrayList _items;

		internal FolderItems(ArrayList items) {
			_items = items;
		}

		public IEnumerator GetEnumerator() {
			return _items.GetEnumerator();
		}
	}

	/// <summary>
	/// A file or folder. Type is "File Folder" for folders and the extension's name for files.
	/// </summary>
	public class FolderItem {
		private readonly String _path;
		private readonly bool _isFolder;

		internal FolderItem(String path, bool isFolder) {
			_path = path;
			_isFolder = isFolder;
		}

		public String Path {
			get { return _path; }
		}

		public String Name {
			get { return _isFolder ? new DirectoryInfo(_path).Name : System.IO.Path.GetFileName(_path); }
		}

		public String Type {
			get {
				if(_isFolder) {
					return "File Folder";
				}
				String extension = System.IO.Path.GetExtension(_path).TrimStart('.');
				return extension.Length > 0 ? extension.ToUpper() + " File" : "File";
			}
		}

		public bool IsFolder {
			get { return _isFolder; }
		}

		public bool IsFileSystem {
			get { return true; }
		}

		/// <summary>
		/// Plain files and folders are never browsable; only the shell's own containers are.
		/// </summary>
		public bool IsBrowsable {
			get { return false; }
		}

		public DateTime ModifyDate {
			get { return _isFolder ? Directory.GetLastWriteTime(_path) : File.GetLastWriteTime(_path); }
		}

		public long Size {
			get { return _isFolder ? 0 : new FileInfo(_path).Length; }
		}

		/// <summary>
		/// The Folder of a folder item, null for a file.
		/// </summary>
		public object GetFolder {
			get { return _isFolder ? new Folder(System.IO.Path.GetFullPath(_path)) : null; }
		}
	}
}
