namespace AppInfo {
    #region 公開開発環境情報
    /// <summary>
    /// アプリケーションの開発環境情報を保持する公開クラスです。
    /// </summary>
    public static class AppDevelopmentEnvironment {

        /// <summary>Microsoft Visual C#</summary>
        public const string CS = "Microsoft Visual C#";

        /// <summary>Microsoft Visual Basic</summary>
        public const string VB = "Microsoft Visual Basic";

        /// <summary>Microsoft Visual C# .NET 2002</summary>
        public const string CS2002 = "Microsoft Visual C# .NET 2002";

        /// <summary>Microsoft Visual Basic .NET 2002</summary>
        public const string VB2002 = "Microsoft Visual Basic .NET 2002";

        /// <summary>Microsoft Visual C# .NET 2003</summary>
        public const string CS2003 = "Microsoft Visual C# .NET 2003";

        /// <summary>Microsoft Visual Basic .NET 2003</summary>
        public const string VB2003 = "Microsoft Visual Basic .NET 2003";

        /// <summary>Microsoft Visual C# 2005</summary>
        public const string CS2005 = "Microsoft Visual C# 2005";

        /// <summary>Microsoft Visual Basic 2005</summary>
        public const string VB2005 = "Microsoft Visual Basic 2005";

        /// <summary>Microsoft Visual C# 2008</summary>
        public const string CS2008 = "Microsoft Visual C# 2008";

        /// <summary>Microsoft Visual Basic 2008</summary>
        public const string VB2008 = "Microsoft Visual Basic 2008";

        /// <summary>Microsoft Visual C# 2010</summary>
        public const string CS2010 = "Microsoft Visual C# 2010";

        /// <summary>Microsoft Visual Basic 2010</summary>
        public const string VB2010 = "Microsoft Visual Basic 2010";
    }
    #endregion
}
