/*
 * Starts the Windows Forms application with visual styles on, then runs FormMain's message loop
 * until that form closes.
 */
using System;
using System.Windows.Forms;

namespace Start
{
    /// <summary>
    /// アプリケーションのエントリーポイント
    /// </summary>
    static class Program
    {
        /// <summary>
        /// アプリケーションのエントリーポイント
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            // Must run before any window is created, so it has to stay ahead of constructing
            // FormMain.
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain());
        }
    }
}
