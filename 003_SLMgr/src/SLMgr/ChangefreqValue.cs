/*
 * Holds the seven changefreq values a sitemap entry may carry, from "always" to "never", as string
 * constants.
 */
namespace SLMgr
{
	/// <summary>
	/// Summary description for ChangefreqValue.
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
