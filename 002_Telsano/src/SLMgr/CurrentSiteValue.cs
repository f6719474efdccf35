/*
 * Keeps the settings of the site being worked on as mutable static fields, so any code reads and
 * writes one shared copy without an instance being passed around. Fields start at the defaults
 * given here and hold whatever was last assigned.
 */
namespace SLMgr
{
    /// <summary>
    /// 現在のサイトの設定値です。
    /// </summary>
    public class CurrentSiteValue
    {
        /// <summary>
        /// 対象拡張子の既定値
        /// </summary>
        public const string TargetExtensionsDefaultValue = "html htm shtml shtm text txt asp aspx";

        /// <summary>
        /// xmlnsの既定値
        /// </summary>
        public const string XmlnsDefaultValue = "http://www.sitemaps.org/schemas/sitemap/0.9";

        public static string SiteName = "";
        public static string TopPageUrl = "";
        /// <summary>
        /// A space-separated extension list that starts from the constant above rather than empty.
        /// </summary>
        public static string TargetExtensions = TargetExtensionsDefaultValue;
        public static bool IncludeEndsWithSlash = true;
        public static bool IncludeExternalDetailed = true;
        public static string Xmlns = XmlnsDefaultValue;
        /// <summary>
        /// Starts as the date-only format; the other choice in LastmodFormatValue adds time and
        /// zone offset.
        /// </summary>
        public static string LastmodFormat = LastmodFormatValue.yyyyMMdd;
        public static string DefaultChangefreq = ChangefreqValue.Monthly;
        /// <summary>
        /// Priority is kept as a string and starts at 0.5, the middle of the 0.0 to 1.0 range that
        /// sitemaps use.
        /// </summary>
        public static string DefaultPriority = "0.5";
        public static string SitemapUrl = "";
        public static bool UseSitemapValue = true;
        public static string SitemapLocalDirectory = "";
        public static bool OutputLastmod = true;
        public static bool OutputChangefreq = true;
        public static bool OutputPriority = true;
    }
}
