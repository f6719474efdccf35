/*
 * Keeps the current site's settings as static fields, so all code in the program shares one
 * mutable set. Each field starts at a default, and the extension list and sitemap namespace keep
 * const defaults that can be used to reset them.
 */
namespace SLMgr
{
    public class CurrentSiteValue
    {
        public static string SiteName = "";

        public static string TopPageUrl = "";

        /// <summary>
        /// Reading a const declared further down is fine here, since consts are fixed at compile
        /// time.
        /// </summary>
        public static string TargetExtensions = TargetExtensionsDefaultValue;

        public static bool IncludeEndsWithSlash = true;

        public static bool IncludeExternalDetailed = true;

        public const string TargetExtensionsDefaultValue = "html htm shtml shtm text txt asp aspx";

        public const string XmlnsDefaultValue = "http://www.sitemaps.org/schemas/sitemap/0.9";

        public static string Xmlns = XmlnsDefaultValue;

        public static string LastmodFormat = LastmodFormatValue.yyyyMMdd;

        public static string DefaultChangefreq = ChangefreqValue.Monthly;

        public static string DefaultPriority = "0.5";

        public static string SitemapUrl = "";

        public static bool UseSitemapValue = true;

        public static string SitemapLocalDirectory = "";

        public static bool OutputLastmod = true;
        public static bool OutputChangefreq = true;
        public static bool OutputPriority = true;
    }
}
