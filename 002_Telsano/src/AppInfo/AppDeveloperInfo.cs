/*
 * Holds fixed developer web addresses as compile-time constants: the text shown for a developer
 * link, the page that link opens, and the address queried for update information.
 */
namespace AppInfo
{
    public static class AppDeveloperInfo
    {
        /// <summary>
        /// リンクテキスト。
        /// </summary>
        public const string DeveloperLinkText = "http://www.softvendor.example/";

        /// <summary>
        /// リンクURL。
        /// </summary>
        public const string DeveloperLinkUrl = "http://www.softvendor.example/ja/index.html";

        /// <summary>
        /// 更新情報確認URL。
        /// </summary>
        public const string UpdateCheckUrl = "http://www.softvendor.example/ja/updateinfo.xml";
    }
}
