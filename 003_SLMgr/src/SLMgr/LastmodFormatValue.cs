/*
 * Date-only and date-time-with-offset formats for lastmod values.
 */
namespace SLMgr
{
    public class LastmodFormatValue
    {
        public const string yyyyMMdd = "yyyy-MM-dd";

        public const string yyyyMMddTHHmmsszzz = "yyyy-MM-ddTHH:mm:sszzz";
    }
}
