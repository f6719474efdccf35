/*
 * Format strings for lastmod: date only, or date plus time and zone offset.
 */
namespace SLMgr
{
    /// <summary>
    /// lastmodの書式です。
    /// </summary>
    public class LastmodFormatValue
    {
        public const string yyyyMMdd = "yyyy-MM-dd";
        public const string yyyyMMddTHHmmsszzz = "yyyy-MM-ddTHH:mm:sszzz";
    }
}
