/*
 * Names the keys of the settings file, one per site setting, so each key's spelling lives in one
 * place.
 */
namespace SLMgr
{
    public class IniKeyValue
    {
        public const string SiteName = "SiteName";

        public const string TopPageUrl = "TopPageUrl";

        public const string TargetExtensions = "TargetExtensions";

        public const string IncludeEndsWithSlash = "IncludeEndsWithSlash";

        public const string IncludeExternalDetailed = "IncludeExternalDetailed";

        public const string Xmlns = "Xmlns";

        /// <summary>
        /// Unlike the other keys, IncludeTime matches no CurrentSiteValue field by name.
        /// </summary>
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
