namespace AppInfo
{
    /// <summary>
    /// Application-wide identity values; these are mutable static fields, so any code may change
    /// them at run time.
    /// </summary>
    public static class AppValue
    {
        /// <summary>
        /// アプリケーション名
        /// </summary>
        public static string ApplicationName = "Sitemap Link Manager";

        /// <summary>
        /// エディション
        /// </summary>
        public static string Edition = AppEdition.LightEdition;

        /// <summary>
        /// 開発言語
        /// </summary>
        public static string DevelopmentEnvironment = AppDevelopmentEnvironment.CS;

        /// <summary>
        /// ターゲットフレームワーク
        /// </summary>
        public static string TargetFramework = AppTargetFramework.DNF20;

        /// <summary>
        /// リンクURL
        /// </summary>
        public static string LinkUrl = "http://www.softvendor.example/ja/soft/018.html";

        /// <summary>
        /// 更新確認ID
        /// </summary>
        public static string UpdateCheckId = "018";

        /// <summary>
        /// データバージョン
        /// （シリアライズ化したデータの互換性を保つために使用）
        /// </summary>
        public static string DataVersion = "";

        /// <summary>
        /// ライトエディション用登録情報
        /// </summary>
        public static string LicenseKeyLE = "";

        /// <summary>
        /// スタンダードエディション用登録情報
        /// </summary>
        public static string LicenseKeySE = "";

        /// <summary>
        /// プロフェッショナルエディション用登録情報
        /// </summary>
        public static string LicenseKeyPE = "";
    }
}
