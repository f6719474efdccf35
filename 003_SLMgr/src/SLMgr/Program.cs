/*
 * Entry point: turns on visual styles and GDI text rendering, both of which must come before any
 * window is created, then runs FormMain until it closes.
 */
using System;
using System.Windows.Forms;

namespace SLMgr
{
    static class Program
    {
        /// <summary>
        /// アプリケーションのメイン エントリ ポイントです。
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FormMain());
        }
    }
}
