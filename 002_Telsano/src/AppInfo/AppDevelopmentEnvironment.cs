namespace AppInfo
{
    /// <summary>
    /// Display names for development languages; each constant is the text shown, with the Visual
    /// Studio release in its name where one applies.
    /// </summary>
    public static class AppDevelopmentEnvironment
    {
        /// <summary>
        /// 開発言語C#
        /// </summary>
        public const string CS = "Microsoft Visual C#";

        /// <summary>
        /// 開発言語VB
        /// </summary>
        public const string VB = "Microsoft Visual Basic";

        /// <summary>
        /// 開発言語C# .NET 2002(Visual Studio .NET 2002)
        /// </summary>
        public const string CS2002 = "Microsoft Visual C# .NET 2002";

        /// <summary>
        /// 開発言語VB .NET 2002(Visual Studio .NET 2002)
        /// </summary>
        public const string VB2002 = "Microsoft Visual Basic .NET 2002";

        /// <summary>
        /// 開発言語C# .NET 2003(Visual Studio .NET 2003)
        /// </summary>
        public const string CS2003 = "Microsoft Visual C# .NET 2003";

        /// <summary>
        /// 開発言語VB .NET 2003(Visual Studio .NET 2003)
        /// </summary>
        public const string VB2003 = "Microsoft Visual Basic .NET 2003";

        /// <summary>
        /// 開発言語C# 2005(Visual Studio 2005, Visual Studio Express)
        /// </summary>
        public const string CS2005 = "Microsoft Visual C# 2005";

        /// <summary>
        /// 開発言語VB 2005(Visual Studio 2005, Visual Studio Express)
        /// </summary>
        public const string VB2005 = "Microsoft Visual Basic 2005";

        /// <summary>
        /// 開発言語C# 2008(Visual Studio 2008, Visual Studio Express)
        /// </summary>
        public const string CS2008 = "Microsoft Visual C# 2008";

        /// <summary>
        /// 開発言語VB 2008(Visual Studio 2008, Visual Studio Express)
        /// </summary>
        public const string VB2008 = "Microsoft Visual Basic 2008";

        /// <summary>
        /// 開発言語C# 2010(Visual Studio 2010, Visual Studio Express)
        /// </summary>
        public const string CS2010 = "Microsoft Visual C# 2010";

        /// <summary>
        /// 開発言語VB 2010(Visual Studio 2010, Visual Studio Express)
        /// </summary>
        public const string VB2010 = "Microsoft Visual Basic 2010";
    }
}
