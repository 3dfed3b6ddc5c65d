namespace EvmeLix.Windows.Interop {
	public class Win32API {
		/// <summary>
		///  The shell's special folder numbers, as IShellDispatch.NameSpace takes them.
		/// </summary>
		public enum ShellFolder {Desktop = 0x0, DesktopDirectory = 0x10}
	}
}
