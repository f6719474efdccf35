/*
 * Wraps the Windows Forms open and save file dialogs in static calls that return plain paths. Each
 * overload without an owner forwards null to the core overload, which shows the dialog modal to
 * the owner when one is given. An empty title, directory or file name leaves the dialog's own
 * default, and an empty filter becomes an all-files filter. A cancelled single-file dialog returns
 * an empty string, while the multi-select dialog returns null. The private constructor keeps the
 * class from being instantiated.
 */
using System;
using System.Windows.Forms;

namespace Telsano.IO
{
    /// <summary>
    /// ファイルダイアログを提供するクラスです。
    /// </summary>
    public class AwFileDialog
    {
        /// <summary>
        /// 開くファイルダイアログを表示して、ファイルパスを取得します。
        /// </summary>
        /// <param name="title">
        /// 開くファイルダイアログのタイトル</param>
        /// <param name="initialDirectory">
        /// 開くファイルダイアログ起動時のディレクトリ</param>
        /// <param name="filter">
        /// 開くファイルダイアログのファイルフィルタ</param>
        /// <returns>
        /// 指定したファイルの絶対パス</returns>
        public static string GetOpenFileName(
            string title, string initialDirectory, string filter)
        {
            // Passing null makes the core overload show the dialog without an explicit owner.
            return GetOpenFileName(null, title, initialDirectory, filter);
        }

        /// <summary>
        /// 開くファイルダイアログを表示して、ファイルパスを取得します。
        /// </summary>
        /// <param name="owner">
        /// ファイルダイアログの親のウィンドウ</param>
        /// <param name="title">
        /// 開くファイルダイアログのタイトル</param>
        /// <param name="initialDirectory">
        /// 開くファイルダイアログ起動時のディレクトリ</param>
        /// <param name="filter">
        /// 開くファイルダイアログのファイルフィルタ</param>
        /// <returns>
        /// 指定したファイルの絶対パス</returns>
        public static string GetOpenFileName(
            IWin32Window owner, string title, string initialDirectory, string filter)
        {
            // Stays empty unless the user confirms, so callers compare against an empty string to
            // detect cancel.
            string result = "";
            OpenFileDialog ofd = new OpenFileDialog();
            // Only non-empty arguments are applied, so each empty one keeps the dialog's own
            // default.
            if (title != "")
            {
                ofd.Title = title;
            }
            if (initialDirectory != "")
            {
                ofd.InitialDirectory = initialDirectory;
            }
            if (filter != "")
            {
                ofd.Filter = filter;
            }
            else
            {
                // Filters are description|pattern pairs; this default has one pair that matches
                // every file.
                ofd.Filter = "すべてのファイル (*.*)|*.*";
            }
            DialogResult dr;
            // With an owner the dialog is modal to that window. Without one, ShowDialog uses the
            // currently active window.
            if (owner != null)
            {
                dr = ofd.ShowDialog(owner);
            }
            else
            {
                dr = ofd.ShowDialog();
            }
            if (dr == DialogResult.OK)
            {
                result = ofd.FileName;
            }
            ofd.Dispose();
            return result;
        }

        /// <summary>
        /// 開くファイルダイアログを表示して、ファイルパス群を取得します。
        /// </summary>
        /// <param name="title">
        /// 開くファイルダイアログのタイトル</param>
        /// <param name="initialDirectory">
        /// 開くファイルダイアログ起動時のディレクトリ</param>
        /// <param name="filter">
        /// 開くファイルダイアログのファイルフィルタ</param>
        /// <returns>
        /// 指定したファイルの絶対パス群</returns>
        public static string[] GetOpenFileNames(
            string title, string initialDirectory, string filter)
        {
            return GetOpenFileNames(null, title, initialDirectory, filter);
        }

        /// <summary>
        /// 開くファイルダイアログを表示して、ファイルパス群を取得します。
        /// </summary>
        /// <param name="owner">
        /// ファイルダイアログの親のウィンドウ</param>
        /// <param name="title">
        /// 開くファイルダイアログのタイトル</param>
        /// <param name="initialDirectory">
        /// 開くファイルダイアログ起動時のディレクトリ</param>
        /// <param name="filter">
        /// 開くファイルダイアログのファイルフィルタ</param>
        /// <returns>
        /// 指定したファイルの絶対パス群</returns>
        public static string[] GetOpenFileNames(
            IWin32Window owner, string title, string initialDirectory, string filter)
        {
            // Null, not an empty array, signals cancel or failure, so callers must check for null
            // before using the result.
            string[] result = null;
            OpenFileDialog ofd = new OpenFileDialog();
            if (title != "")
            {
                ofd.Title = title;
            }
            if (initialDirectory != "")
            {
                ofd.InitialDirectory = initialDirectory;
            }
            if (filter != "")
            {
                ofd.Filter = filter;
            }
            else
            {
                ofd.Filter = "すべてのファイル (*.*)|*.*";
            }
            // Multiselect lets the user pick several files, and FileNames then returns every
            // chosen path.
            ofd.Multiselect = true;

            // Unlike the single-file version, an exception while showing the dialog is caught and
            // reported in a message box, and null is returned.
            try
            {
                DialogResult dr;
                if (owner != null)
                {
                    dr = ofd.ShowDialog(owner);
                }
                else
                {
                    dr = ofd.ShowDialog();
                }
                if (dr == DialogResult.OK)
                {
                    result = ofd.FileNames;
                }
            }
            catch (Exception ex)
            {
                string msg = ex.Message + "    ";
                MessageBox.Show(msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            ofd.Dispose();

            return result;
        }

        /// <summary>
        /// 名前を付けて保存ダイアログを表示して、ファイルパスを取得します。
        /// </summary>
        /// <param name="title">名前を付けて保存ダイアログのタイトル</param>
        /// <param name="initialDirectory">
        /// 名前を付けて保存ダイアログ起動時のディレクトリ</param>
        /// <param name="fileName">
        /// 名前を付けて保存ダイアログ起動時のファイル名</param>
        /// <param name="filter">名前を付けて保存ダイアログのファイルフィルタ</param>
        /// <returns>
        /// 指定したファイルの絶対パス</returns>
        public static string GetSaveFileName(string title, string initialDirectory,
            string fileName, string filter)
        {
            return GetSaveFileName(null, title, initialDirectory, fileName, filter);
        }

        /// <summary>
        /// 名前を付けて保存ダイアログを表示して、ファイルパスを取得します。
        /// </summary>
        /// <param name="owner">
        /// ファイルダイアログの親のウィンドウ</param>
        /// <param name="title">名前を付けて保存ダイアログのタイトル</param>
        /// <param name="initialDirectory">
        /// 名前を付けて保存ダイアログ起動時のディレクトリ</param>
        /// <param name="fileName">
        /// 名前を付けて保存ダイアログ起動時のファイル名</param>
        /// <param name="filter">名前を付けて保存ダイアログのファイルフィルタ</param>
        /// <returns>
        /// 指定したファイルの絶対パス</returns>
        public static string GetSaveFileName(IWin32Window owner, string title, string initialDirectory,
            string fileName, string filter)
        {
            // Stays empty on cancel. On OK it receives the full path the user chose, which may
            // differ from the pre-filled name.
            string result = "";
            SaveFileDialog sfd = new SaveFileDialog();
            if (title != "")
            {
                sfd.Title = title;
            }
            if (initialDirectory != "")
            {
                sfd.InitialDirectory = initialDirectory;
            }
            if (fileName != "")
            {
                // Pre-fills the name box so the user can accept or edit a suggested name.
                sfd.FileName = fileName;
            }
            if (filter != "")
            {
                sfd.Filter = filter;
            }
            else
            {
                sfd.Filter = "すべてのファイル (*.*)|*.*";
            }
            DialogResult dr;
            if (owner != null)
            {
                dr = sfd.ShowDialog(owner);
            }
            else
            {
                dr = sfd.ShowDialog();
            }
            if (dr == DialogResult.OK)
            {
                result = sfd.FileName;
            }
            sfd.Dispose();
            return result;
        }

        /// <summary>
        /// AwFileDialogクラスを初期化するための
        /// 新しいインスタンスを生成します。
        /// </summary>
        private AwFileDialog()
        {
        }
    }
}
