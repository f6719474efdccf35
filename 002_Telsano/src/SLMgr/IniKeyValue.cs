/*
 * Names the ini keys under which site settings are stored. They are kept as constants so that
 * reading and writing code use the same spelling.
 */
namespace SLMgr
{
    /// <summary>
    /// iniファイルのキー名です。
    /// </summary>
    public class IniKeyValue
    {
        /// <summary>
        /// Most of these names match a CurrentSiteValue field, so a key can be paired with the
        /// field whose value it stores.
        /// </summary>
        public const string SiteName = "SiteName";
        public const string TopPageUrl = "TopPageUrl";
        public const string TargetExtensions = "TargetExtensions";
        public const string IncludeEndsWithSlash = "IncludeEndsWithSlash";
        public const string IncludeExternalDetailed = "IncludeExternalDetailed";
        public const string Xmlns = "Xmlns";
        public const string IncludeTime = "IncludeTime";
        public const string DefaultChangefreq = "DefaultChangefreq";
        public const string DefaultPriority = "DefaultPriority";
        public const string SitemapUrl = "SitemapUrl";
        public const string UseSitemapValue = "UseSitemapValue";
        public const string SitemapLocalDirectory = "SitemapLocalDirectory";
        public const string OutputLastmod = "OutputLastmod";
        public const string OutputChangefreq = "OutputChangefreq";
        public const string OutputPriority = "OutputPriority";
    }
}
