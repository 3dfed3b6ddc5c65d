using System;
using System.Windows.Forms;

namespace PathEditor
{
    static class Program
    {
        /// <summary>
        /// Starts the editor; an optional argument names a movement file (.asy) to open.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain(args.Length > 0 ? args[0] : null));
        }
    }
}
