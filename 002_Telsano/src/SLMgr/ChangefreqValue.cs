/*
 * Lists the seven changefreq strings that a sitemap entry may carry, in lowercase as the sitemap
 * protocol expects; CurrentSiteValue takes its default from here.
 */
namespace SLMgr
{
    /// <summary>
    /// changefreqの値です。
    /// </summary>
    public class ChangefreqValue
    {
        public const string Always = "always";
        public const string Hourly = "hourly";
        public const string Daily = "daily";
        public const string Weekly = "weekly";
        public const string Monthly = "monthly";
        public const string Yearly = "yearly";
        public const string Never = "never";
    }
}
