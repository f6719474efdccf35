Imports System.Runtime.InteropServices
Imports System.Text

Namespace Telsano.Utility

    ''' <summary>
    ''' iniファイルに対する操作を行います。
    ''' </summary>
    Public Class AwIni

        ''' <summary>
        ''' 新しいインスタンスを初期化します。
        ''' </summary>
        ''' <param name="fileName">設定データを保存するファイルパスを指定します。</param>
        Public Sub New(ByVal fileName As String)
            ' The path is passed to the Windows profile API as given. That API resolves a name
            ' without a directory against the Windows directory, not the current one.
            _fileName = fileName
        End Sub

        ''' <summary>
        ''' 新しいインスタンスを初期化します。
        ''' </summary>
        ''' <remarks>設定データを保存するファイルパスは、“起動中の実行可能ファイルがある場所\実行可能ファイル名.ini”が自動的に設定されます。</remarks>
        Public Sub New()
            _fileName = Application.StartupPath + "\" + Application.ProductName + ".ini"
        End Sub

        Private _fileName As String

        ''' <summary>
        ''' Ansi marshalling converts strings to the system code page, so characters outside it
        ''' cannot round-trip through the file.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Ansi)> _
        Private Shared Function apiGetPrivateProfileString( _
            ByVal lpAppName As String, _
            ByVal lpKeyName As String, _
            ByVal lpDefault As String, _
            ByVal lpReturnedString As StringBuilder, _
            ByVal nSize As Integer, _
            ByVal lpFileName As String) As Integer
        End Function

        <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileString", CharSet:=CharSet.Ansi)> _
        Private Shared Function apiWritePrivateProfileString(ByVal lpAppName As String, _
                ByVal lpKeyName As String, _
                ByVal lpString As String, _
                ByVal lpFileName As String) As Integer
        End Function

        ''' <summary>
        ''' セクション名とキー名を指定して設定データを取得します。
        ''' </summary>
        ''' <param name="section">設定データのセクション名を指定します。</param>
        ''' <param name="key">設定データのキー名を指定します。</param>
        ''' <param name="defaultValue">設定データが見つからない場合に返される値を指定します。</param>
        ''' <returns>設定データの値を返します。</returns>
        Public Function GetValue(ByVal section As String, ByVal key As String, _
            ByVal defaultValue As String) As String
            ' The buffer holds 256 characters including the terminator, so longer values come back
            ' truncated to 255.
            Dim retVal As New StringBuilder(256)

            ' When the section or key is missing, the API copies defaultValue into the buffer.
            apiGetPrivateProfileString _
                (section, key, defaultValue, retVal, 256, _fileName)

            Return retVal.ToString
        End Function

        ''' <summary>
        ''' セクション名とキー名を指定して設定データを保存します。
        ''' </summary>
        ''' <param name="section">設定データのセクション名を指定します。</param>
        ''' <param name="key">設定データのキー名を指定します。</param>
        ''' <param name="value">設定データの値を指定します。</param>
        Public Sub WriteValue(ByVal section As String, ByVal key As String, _
            ByVal value As String)
            ' Nothing also compares equal to "" here. An empty string is written rather than
            ' Nothing, so the key stays in the file with an empty value instead of being deleted.
            If value = "" Then
                apiWritePrivateProfileString(section, key, "", _fileName)
            Else
                ' Surrounding whitespace is trimmed before writing, e.g. " 120 " is stored as
                ' "120".
                value = value.Trim()
                apiWritePrivateProfileString(section, key, value, _fileName)
            End If
        End Sub

    End Class

End Namespace
