/*
 * Starts the application. It turns on visual styles and selects GDI text rendering before any
 * window exists, then runs FormMain's message loop until that form closes.
 */
using System;
using System.Windows.Forms;

namespace SLMgr
{
    internal static class Program
    {
        /// <summary>
        /// アプリケーションのメイン エントリ ポイントです。
        /// </summary>
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain());
        }
    }
}
