Imports System.Windows.Forms

Namespace Telsano.IO

    ''' <summary>
    ''' Windowsのファイルダイアログを操作するクラス
    ''' </summary>
    Public Class AwFileDialog

        ''' <summary>
        ''' The constructor is private, so the class is used only through its shared methods.
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' OpenFileDialogを開き、選択したファイルパスを取得します。
        ''' </summary>
        ''' <param name="title">ファイルダイアログのタイトルを指定します。</param>
        ''' <param name="initialDirectory">ファイルダイアログの初期表示フォルダを指定します。</param>
        ''' <param name="filter">ファイルダイアログのファイルフィルタを指定します。</param>
        ''' <returns>選択されたファイルパスを返します。</returns>
        ''' <remarks>フォルダを選択できません。</remarks>
        Public Shared Function GetOpenFileName(ByVal title As String, ByVal initialDirectory As String, ByVal filter As String) As String
            ' Passes Nothing as the owner, so the dialog is shown without an owner window.
            Return GetOpenFileName(Nothing, title, initialDirectory, filter)
        End Function

        ''' <summary>
        ''' OpenFileDialogを開き、選択したファイルパスを取得します。
        ''' </summary>
        ''' <param name="owner">ファイルダイアログのオーナーウィンドウを指定します。</param>
        ''' <param name="title">ファイルダイアログのタイトルを指定します。</param>
        ''' <param name="initialDirectory">ファイルダイアログの初期表示フォルダを指定します。</param>
        ''' <param name="filter">ファイルダイアログのファイルフィルタを指定します。</param>
        ''' <returns>選択されたファイルパスを返します。</returns>
        ''' <remarks>フォルダを選択できません。</remarks>
        Public Shared Function GetOpenFileName(ByVal owner As IWin32Window, ByVal title As String, ByVal initialDirectory As String, ByVal filter As String) As String
            Dim retVal As String = ""

            Dim ofd As New OpenFileDialog()

            ' In VB, Nothing compares equal to "", so a Nothing or empty title, folder or filter
            ' leaves the dialog's own default in place.
            If title <> "" Then
                ofd.Title = title
            End If
            If initialDirectory <> "" Then
                ofd.InitialDirectory = initialDirectory
            End If

            If filter <> "" Then
                ofd.Filter = filter
            Else
                ' Filter text is made of description|pattern pairs. A caller's filter lacking that
                ' pairing makes this setter throw ArgumentException, which is not caught and
                ' reaches the caller before the dialog opens.
                ofd.Filter = "すべてのファイル (*.*)|*.*"
            End If

            Dim result As DialogResult
            ' With an owner, the dialog is modal to that window; otherwise ShowDialog uses the
            ' currently active window.
            If Not owner Is Nothing Then
                result = ofd.ShowDialog(owner)
            Else
                result = ofd.ShowDialog()
            End If

            ' Any result other than OK, such as Cancel, returns the empty string, so callers test
            ' for "" to detect cancellation.
            If result = DialogResult.OK Then
                retVal = ofd.FileName
            End If
            ' FileName has been copied into retVal before the dialog is released.
            ofd.Dispose()

            Return retVal
        End Function

        ''' <summary>
        ''' OpenFileDialogを開き、選択したファイルパスを取得します。
        ''' </summary>
        ''' <param name="title">ファイルダイアログのタイトルを指定します。</param>
        ''' <param name="initialDirectory">ファイルダイアログの初期表示フォルダを指定します。</param>
        ''' <param name="filter">ファイルダイアログのファイルフィルタを指定します。</param>
        ''' <returns>選択されたファイルパスの配列を返します。</returns>
        ''' <remarks>フォルダを選択できません。</remarks>
        Public Shared Function GetOpenFileNames(ByVal title As String, ByVal initialDirectory As String, ByVal filter As String) As String()
            ' Passes Nothing as the owner, as the single-file overload does.
            Return GetOpenFileNames(Nothing, title, initialDirectory, filter)
        End Function

        ''' <summary>
        ''' OpenFileDialogを開き、選択したファイルパスを取得します。
        ''' </summary>
        ''' <param name="owner">ファイルダイアログのオーナーウィンドウを指定します。</param>
        ''' <param name="title">ファイルダイアログのタイトルを指定します。</param>
        ''' <param name="initialDirectory">ファイルダイアログの初期表示フォルダを指定します。</param>
        ''' <param name="filter">ファイルダイアログのファイルフィルタを指定します。</param>
        ''' <returns>選択されたファイルパスの配列を返します。</returns>
        ''' <remarks>フォルダを選択できません。</remarks>
        Public Shared Function GetOpenFileNames(ByVal owner As IWin32Window, ByVal title As String, ByVal initialDirectory As String, ByVal filter As String) As String()
            ' Cancellation or a failure returns Nothing rather than an empty array, so callers
            ' must test for Nothing before using the result.
            Dim retVal() As String = Nothing

            Dim ofd As New OpenFileDialog()

            If title <> "" Then
                ofd.Title = title
            End If
            If initialDirectory <> "" Then
                ofd.InitialDirectory = initialDirectory
            End If

            ' The filter is set before the Try, so an ill-formed filter throws to the caller
            ' instead of being shown in the message box below.
            If filter <> "" Then
                ofd.Filter = filter
            Else
                ofd.Filter = "すべてのファイル (*.*)|*.*"
            End If

            ofd.Multiselect = True

            ' Exceptions from showing the dialog are reported to the user in a message box. The
            ' method then returns Nothing and still disposes the dialog.
            Try
                Dim result As DialogResult
                If Not owner Is Nothing Then
                    result = ofd.ShowDialog(owner)
                Else
                    result = ofd.ShowDialog()
                End If

                If result = DialogResult.OK Then
                    ' FileNames holds every selected path when several were chosen.
                    retVal = ofd.FileNames
                End If
            Catch ex As Exception
                ' The trailing spaces pad the message box text, as the other messages in this
                ' library do.
                Dim message As String = ex.Message + "    "
                MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
            ofd.Dispose()

            Return retVal
        End Function

        ''' <summary>
        ''' SaveFileDialogを開き、選択したファイルパスを取得します。
        ''' </summary>
        ''' <param name="title">ファイルダイアログのタイトルを指定します。</param>
        ''' <param name="initialDirectory">ファイルダイアログの初期表示フォルダを指定します。</param>
        ''' <param name="fileName">最初に表示されるファイル名を指定します。</param>
        ''' <param name="filter">ファイルダイアログのファイルフィルタを指定します。</param>
        ''' <returns>選択されたファイルパスを返します。</returns>
        Public Shared Function GetSaveFileName(ByVal title As String, ByVal initialDirectory As String, _
            ByVal fileName As String, ByVal filter As String) As String
            ' Passes Nothing as the owner to the overload below.
            Return GetSaveFileName(Nothing, title, initialDirectory, fileName, filter)
        End Function

        ''' <summary>
        ''' SaveFileDialogを開き、選択したファイルパスを取得します。
        ''' </summary>
        ''' <param name="owner">ファイルダイアログのオーナーウィンドウを指定します。</param>
        ''' <param name="title">ファイルダイアログのタイトルを指定します。</param>
        ''' <param name="initialDirectory">ファイルダイアログの初期表示フォルダを指定します。</param>
        ''' <param name="fileName">最初に表示されるファイル名を指定します。</param>
        ''' <param name="filter">ファイルダイアログのファイルフィルタを指定します。</param>
        ''' <returns>選択されたファイルパスを返します。</returns>
        Public Shared Function GetSaveFileName(ByVal owner As IWin32Window, ByVal title As String, ByVal initialDirectory As String, _
            ByVal fileName As String, ByVal filter As String) As String
            Dim retVal As String = ""

            Dim sfd As New SaveFileDialog()

            If title <> "" Then
                sfd.Title = title
            End If
            If initialDirectory <> "" Then
                sfd.InitialDirectory = initialDirectory
            End If
            ' A non-empty fileName prefills the name box.
            If fileName <> "" Then
                sfd.FileName = fileName
            End If

            If filter <> "" Then
                sfd.Filter = filter
            Else
                sfd.Filter = "すべてのファイル (*.*)|*.*"
            End If

            Dim result As DialogResult
            If Not owner Is Nothing Then
                result = sfd.ShowDialog(owner)
            Else
                result = sfd.ShowDialog()
            End If

            ' Only OK returns the chosen path. SaveFileDialog's overwrite prompt stays at its
            ' default since it is not changed here, and this method writes nothing to disk.
            If result = DialogResult.OK Then
                retVal = sfd.FileName
            End If
            sfd.Dispose()

            Return retVal
        End Function

    End Class

End Namespace
