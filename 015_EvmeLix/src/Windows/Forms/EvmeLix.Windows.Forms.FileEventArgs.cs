using System;

namespace EvmeLix.Windows.Forms {
	public delegate void BeforeFilterFilesEventHandler(object sender, BeforeFilterFilesEventArgs e);
	public delegate void FilterFileEventHandler(object sender, FilterFileEventArgs e);
	public delegate void DisplayFileEventHandler(object sender, DisplayFileEventArgs e);
	public delegate void ActivateFileEventHandler(object sender, ActivateFileEventArgs e);

	/// <summary>
	///  Asks whether a file or folder is listed. Include starts true.
	/// </summary>
	public class FilterFileEventArgs : EventArgs {
		private String _filePath;
		private bool _include = true;

		public FilterFileEventArgs(String filePath) {
			_filePath = filePath;
		}

		public String FilePath {
			get { return _filePath; }
		}

		public bool Include {
			get { return _include; }
			set { _include = value; }
		}
	}

	/// <summary>
	///  Lets a handler replace the name an item is shown with.
	/// </summary>
	public class DisplayFileEventArgs : EventArgs {
		private String _filePath;
		private String _displayName;

		public DisplayFileEventArgs(String filePath) {
			_filePath = filePath;
		}

		public String FilePath {
			get { return _filePath; }
		}

		public String DisplayName {
			get { return _displayName; }
			set { _displayName = value; }
		}
	}

	/// <summary>
	///  Raised when an item is opened. A handler that opens it sets Handled, so a folder is not
	///  entered.
	/// </summary>
	public class ActivateFileEventArgs : EventArgs {
		private String _filePath;
		private bool _handled;

		public ActivateFileEventArgs(String filePath) {
			_filePath = filePath;
		}

		public String FilePath {
			get { return _filePath; }
		}

		public bool Handled {
			get { return _handled; }
			set { _handled = value; }
		}
	}
}
