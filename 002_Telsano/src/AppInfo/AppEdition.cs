namespace AppInfo
{
    /// <summary>
    /// Display names of product editions; AppValue.Edition selects one.
    /// </summary>
    public static class AppEdition
    {
        /// <summary>
        /// LIGHT EDITION（無料版，簡易版）
        /// </summary>
        public const string LightEdition = "Light Edition";

        /// <summary>
        /// Standard Edition（Professional Editionより機能制限がある製品版）
        /// </summary>
        public const string StandardEdition = "Standard Edition";

        /// <summary>
        /// PROFESSIONAL EDITION（最も機能が充実している製品版）
        /// </summary>
        public const string ProfessionalEdition = "Professional Edition";
    }
}
