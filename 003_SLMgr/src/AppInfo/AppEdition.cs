namespace AppInfo {
    #region 公開エディション情報

    /// <summary>
    /// アプリケーションエディション情報の公開クラスです。
    /// </summary>
    public static class AppEdition {

        /// <summary>軽量版エディションの定数名称</summary>
        public const string LightEdition = "Light Edition";

        /// <summary>標準エディションの定数名称</summary>
        public const string StandardEdition = "Standard Edition";

        /// <summary>プロフェッショナルエディションの定数名称</summary>
        public const string ProfessionalEdition = "Professional Edition";

    }

    #endregion
}
