Namespace AppInfo

    ''' <summary>
    ''' この版のアプリケーション情報です。C# 版の値で、開発言語だけが Visual Basic です。
    ''' </summary>
    Public Class AppValue
        ''' <summary>
        ''' Shared fields rather than constants, so each value is read without an instance and can
        ''' be reassigned at run time.
        ''' </summary>
        Public Shared ApplicationName As String = "Sitemap Link Manager"
        Public Shared Edition As String = AppEdition.LightEdition
        Public Shared DevelopmentEnvironment As String = AppDevelopmentEnvironment.VB
        Public Shared TargetFramework As String = AppTargetFramework.DNF20
        Public Shared LinkUrl As String = "http://www.softvendor.example/ja/soft/018.html"
        ''' <summary>
        ''' Kept as a string so its leading zeros survive; the update-check tests look up an entry
        ''' whose id element holds this same text.
        ''' </summary>
        Public Shared UpdateCheckId As String = "018"
    End Class

End Namespace
