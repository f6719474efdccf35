/*
 * Reads and writes ini values through the Win32 private profile string functions, bound to one
 * file path that is fixed at construction. Both imports marshal strings as ANSI, so characters
 * outside the system code page may not survive a write and a later read.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace Telsano.Utility
{
    /// <summary>
    /// Iniファイルを管理するクラスです。
    /// </summary>
    public class AwIni
    {
        private string _fileName;

        [DllImport("kernel32.dll", EntryPoint = "GetPrivateProfileString", CharSet = CharSet.Ansi)]
        private static extern int apiGetPrivateProfileString(
            string lpAppName, string lpKeyName, string lpDefault,
            StringBuilder lpReturnedString, int nSize,
            string lpFileName);

        [DllImport("kernel32.dll", EntryPoint = "WritePrivateProfileString", CharSet = CharSet.Ansi)]
        private static extern int apiWritePrivateProfileString(
            string lpAppName, string lpKeyName, string lpString, string lpFileName);

        /// <summary>
        /// AwIniクラスを初期化するための新しいインスタンスを生成します。
        /// </summary>
        /// <param name="fileName">iniファイル名（フルパス）</param>
        public AwIni(string fileName)
        {
            _fileName = fileName;
        }

        /// <summary>
        /// Defaults to ProductName.ini in the application's startup directory.
        /// </summary>
        public AwIni()
        {
            _fileName = Application.StartupPath +
                @"\" + Application.ProductName + ".ini";
        }

        /// <summary>
        /// iniファイルから情報を取得します。
        /// </summary>
        /// <param name="section">iniファイルのセクションの名前</param>
        /// <param name="key">iniファイルのキーの名前</param>
        /// <param name="defaultValue">
        /// セクションまたはキーが見つからなかった場合に返される既定値</param>
        /// <returns>iniファイルから取得した文字列</returns>
        public string GetValue(string section, string key, string defaultValue)
        {
            // The buffer holds 256 characters including the terminator, so longer values come back
            // cut to 255 characters. The API's returned length is not checked.
            StringBuilder returnedString = new StringBuilder(256);
            apiGetPrivateProfileString(section, key, defaultValue, returnedString, 256, _fileName);
            return returnedString.ToString();
        }

        /// <summary>
        /// iniファイルへ情報を書き込みます。
        /// </summary>
        /// <param name="section">iniファイルのセクションの名前</param>
        /// <param name="key">iniファイルのキーの名前</param>
        /// <param name="value">iniファイルに書き込む値</param>
        public void WriteValue(string section, string key, string value)
        {
            // Empty input writes an empty value, which keeps the key in the file. Any other value
            // is trimmed first, so leading and trailing spaces are never stored.
            if (value == "")
            {
                apiWritePrivateProfileString(section, key, "", _fileName);
                return;
            }
            value = value.Trim();
            apiWritePrivateProfileString(section, key, value, _fileName);
        }
    }
}
