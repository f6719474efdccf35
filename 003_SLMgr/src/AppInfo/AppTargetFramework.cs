namespace AppInfo {
    #region 公開ターゲット .NET Framework 情報
    /// <summary>
    /// アプリケーションが対応している .NET Framework の情報を保持する公開クラスです。
    /// </summary>
    public static class AppTargetFramework {

        /// <summary>Microsoft .NET Framework 1.0</summary>
        public const string DNF10 = "Microsoft .NET Framework 1.0";

        /// <summary>Microsoft .NET Framework 1.1</summary>
        public const string DNF11 = "Microsoft .NET Framework 1.1";

        /// <summary>Microsoft .NET Framework 2.0</summary>
        public const string DNF20 = "Microsoft .NET Framework 2.0";

        /// <summary>Microsoft .NET Framework 3.0</summary>
        public const string DNF30 = "Microsoft .NET Framework 3.0";

        /// <summary>Microsoft .NET Framework 3.5</summary>
        public const string DNF35 = "Microsoft .NET Framework 3.5";

        /// <summary>Microsoft .NET Framework 4.0</summary>
        public const string DNF40 = "Microsoft .NET Framework 4.0";
    }
    #endregion
}
