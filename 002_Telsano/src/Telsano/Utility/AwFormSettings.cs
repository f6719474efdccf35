/*
 * Saves and restores a form's position, size and window state in an ini file through AwIni. The
 * form's Name is the section, and Left, Top, Width, Height and WindowState are the keys, so forms
 * with the same Name share one section. Position and size are saved only while the form is in the
 * normal state, so a maximized or minimized form keeps its last normal bounds on disk. Restore
 * calls fall back to the form's current values when keys are missing, and they ignore values that
 * fail to parse.
 */
using System.Windows.Forms;

namespace Telsano.Utility
{
    /// <summary>
    /// Formの設定を管理するクラスです。
    /// </summary>
    public class AwFormSettings
    {
        private AwIni _ini = new AwIni();

        /// <summary>
        /// iniファイルを指定するコンストラクタです。
        /// </summary>
        /// <param name="fileName">iniファイル名（フルパス）</param>
        public AwFormSettings(string fileName)
        {
            _ini = new AwIni(fileName);
        }

        /// <summary>
        /// プログラム名.iniを使用するコンストラクタです。
        /// </summary>
        public AwFormSettings()
        {
            // This default path is the same as the one AwIni's parameterless constructor builds:
            // ProductName.ini in the startup directory.
            _ini = new AwIni(
                Application.StartupPath + @"\" +
                Application.ProductName + ".ini");
        }

        /// <summary>
        /// Formの表示位置を保存します。
        /// </summary>
        /// <param name="target">Form</param>
        public void SaveLocation(Form target)
        {
            // Bounds taken while maximized or minimized are not written, so a later restore
            // returns the normal bounds.
            if (target.WindowState == FormWindowState.Normal)
            {
                _ini.WriteValue(target.Name, "Left", target.Left.ToString());
                _ini.WriteValue(target.Name, "Top", target.Top.ToString());
            }
        }

        /// <summary>
        /// Formの表示位置を復元します。
        /// </summary>
        /// <param name="target">Form</param>
        public void RestoreLocation(Form target)
        {
            // The form's current value is used as the ini default, so a missing key leaves the
            // form where it is.
            string left = _ini.GetValue(
                target.Name, "Left", target.Left.ToString());
            string top = _ini.GetValue(
                target.Name, "Top", target.Top.ToString());
            try
            {
                // A non-numeric value throws in int.Parse and is ignored. If Left parses but Top
                // fails, Left has already been applied.
                target.Left = int.Parse(left);
                target.Top = int.Parse(top);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Formのサイズを保存します。
        /// </summary>
        /// <param name="target">Form</param>
        public void SaveSize(Form target)
        {
            if (target.WindowState == FormWindowState.Normal)
            {
                _ini.WriteValue(target.Name, "Width", target.Width.ToString());
                _ini.WriteValue(target.Name, "Height", target.Height.ToString());
            }
        }

        /// <summary>
        /// Formのサイズを復元します。
        /// </summary>
        /// <param name="target">Form</param>
        public void RestoreSize(Form target)
        {
            // Size follows the same rules: the current size is the default, and a value that fails
            // to parse is skipped.
            string width = _ini.GetValue(
                target.Name, "Width", target.Width.ToString());
            string height = _ini.GetValue(
                target.Name, "Height", target.Height.ToString());
            try
            {
                target.Width = int.Parse(width);
                target.Height = int.Parse(height);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Formのウィンドウの状態を保存します。
        /// </summary>
        /// <param name="target">Form</param>
        public void SaveWindowState(Form target)
        {
            // Stores the enum name, such as Maximized, which RestoreWindowState compares as a
            // string.
            _ini.WriteValue(target.Name, "WindowState", target.WindowState.ToString());
        }

        /// <summary>
        /// Formのウィンドウの状態を復元します。
        /// </summary>
        /// <param name="target">Form</param>
        public void RestoreWindowState(Form target)
        {
            string state = _ini.GetValue(
                target.Name, "WindowState", FormWindowState.Normal.ToString());

            // Only Maximized is restored as such. Minimized or any other text gives Normal, so a
            // form saved minimized reopens in the normal state.
            if (state == FormWindowState.Maximized.ToString())
            {
                target.WindowState = FormWindowState.Maximized;
            }
            else
            {
                target.WindowState = FormWindowState.Normal;
            }
        }
    }
}
