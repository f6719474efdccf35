Imports System.Windows.Forms

Namespace Telsano.Utility

    ''' <summary>
    ''' フォームの位置・大きさ・ウィンドウの状態を設定ファイルに対し保存したり復元したりします。
    ''' </summary>
    Public Class AwFormSettings

        ''' <summary>
        ''' The instance from this initializer is replaced in both constructors before any method
        ''' runs.
        ''' </summary>
        Private _ini As New AwIni

        ''' <summary>
        ''' 新しいインスタンスを初期化します。
        ''' </summary>
        ''' <param name="fileName">設定データを保存するファイルパスを指定します。</param>
        Public Sub New(ByVal fileName As String)
            _ini = New AwIni(fileName)
        End Sub

        ''' <summary>
        ''' 新しいインスタンスを初期化します。
        ''' </summary>
        ''' <remarks>設定データを保存するファイルパスは、“起動中の実行可能ファイルがある場所\実行可能ファイル名.ini”が自動的に設定されます。</remarks>
        Public Sub New()
            _ini = New AwIni(Application.StartupPath + "\" + Application.ProductName + ".ini")
        End Sub

        ''' <summary>
        ''' フォームの位置をセクションフォーム名、キーをLeft,Topにして保存します。
        ''' </summary>
        ''' <param name="target">保存するフォーム</param>
        Public Sub SaveLocation(ByVal target As Form)
            ' Bounds are saved only in the Normal state, so closing while maximized or minimized
            ' keeps the last normal position rather than the maximized or minimized one.
            If target.WindowState = FormWindowState.Normal Then
                _ini.WriteValue(target.Name, "Left", target.Left.ToString)
                _ini.WriteValue(target.Name, "Top", target.Top.ToString)
            End If
        End Sub

        ''' <summary>
        ''' フォームの位置をセクションフォーム名、キーをLeft,Topにして復元します。
        ''' </summary>
        ''' <param name="target">復元するフォーム</param>
        Public Sub RestoreLocation(ByVal target As Form)
            ' The form's current values are the defaults, so a missing section or key leaves the
            ' form where it is. Each form is its own section, keyed by Name, so two forms with the
            ' same Name share settings.
            Dim left As String = _ini.GetValue(target.Name, "Left", target.Left.ToString)
            Dim top As String = _ini.GetValue(target.Name, "Top", target.Top.ToString)

            ' A non-numeric value stops the restore silently. If Left parses but Top does not,
            ' Left has already been applied.
            Try
                target.Left = Integer.Parse(left)
                target.Top = Integer.Parse(top)
            Catch
                '失敗してもキャッチしないでスルーする
            End Try
        End Sub

        ''' <summary>
        ''' フォームの大きさをセクションフォーム名、キーをWidth,Heightにして保存します。
        ''' </summary>
        ''' <param name="target">保存するフォーム</param>
        Public Sub SaveSize(ByVal target As Form)
            ' As with SaveLocation, only sizes from the Normal state are written.
            If target.WindowState = FormWindowState.Normal Then
                _ini.WriteValue(target.Name, "Width", target.Width.ToString)
                _ini.WriteValue(target.Name, "Height", target.Height.ToString)
            End If
        End Sub

        ''' <summary>
        ''' フォームの大きさをセクションフォーム名、キーをWidth,Heightにして復元します。
        ''' </summary>
        ''' <param name="target">復元するフォーム</param>
        Public Sub RestoreSize(ByVal target As Form)
            ' The same defaults and parse rules as RestoreLocation apply here to Width and Height.
            Dim width As String = _ini.GetValue(target.Name, "Width", target.Width.ToString)
            Dim height As String = _ini.GetValue(target.Name, "Height", target.Height.ToString)

            Try
                target.Width = Integer.Parse(width)
                target.Height = Integer.Parse(height)
            Catch
                '失敗してもキャッチしないでスルーする
            End Try
        End Sub

        ''' <summary>
        ''' フォームのウィンドウの状態をセクションフォーム名、キーをWindowStateにして保存します。
        ''' </summary>
        ''' <param name="target">保存するフォーム</param>
        Public Sub SaveWindowState(ByVal target As Form)
            ' The enum name is stored, e.g. "Maximized" or "Minimized", and it is saved in every
            ' state.
            _ini.WriteValue(target.Name, "WindowState", target.WindowState.ToString)
        End Sub

        ''' <summary>
        ''' フォームのウィンドウの状態をセクションフォーム名、キーをWindowStateにして復元します。
        ''' </summary>
        ''' <param name="target">復元するフォーム</param>
        Public Sub RestoreWindowState(ByVal target As Form)
            Dim sWindowState As String = _ini.GetValue(target.Name, "WindowState", FormWindowState.Normal.ToString)

            ' Only "Maximized" is restored as such. "Minimized", a missing key or any other text
            ' becomes Normal, so the form never starts minimized from these settings.
            If sWindowState = FormWindowState.Maximized.ToString Then
                target.WindowState = FormWindowState.Maximized
            Else
                target.WindowState = FormWindowState.Normal
            End If
        End Sub

    End Class

End Namespace
