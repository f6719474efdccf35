Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Reflection
Imports System.Windows.Forms

Namespace Telsano.AppCommon

    ''' <summary>
    ''' アップデートをチェックします。
    ''' </summary>
    Public Class AwUpdateCheck
        'アップデート情報を記すデータファイルのURL
        Private _dataFileUrl As String
        'アップデート情報を記すデータファイルの文字コード
        Private _dataFileEncoding As Encoding
        'アップデート情報が存在するXmlDocumentオブジェクト
        Private _dataFileXmlDocument As New XmlDocument
        'データファイルの名前空間に関係するXmlNamespaceManagerオブジェクト
        Private _dataFileNsmgr As XmlNamespaceManager
        'データファイルの名前空間に関係するプレフィックス
        Private _dataFileNsPrefix As String = "ns"

        ''' <summary>
        ''' 新しいインスタンスを初期化します。
        ''' </summary>
        ''' <param name="executingAssembly">
        ''' 現在のアプリケーションのバージョン情報を取得するために、実行しているAssemblyオブジェクトを指定します。
        ''' </param>
        ''' <param name="dataFileUrl">
        ''' アップデート情報を記したデータファイルのURLを指定します。
        ''' </param>
        ''' <param name="dataFileEncoding">
        ''' アップデート情報を記したデータファイルの文字コードを指定します。
        ''' </param>
        Public Sub New(ByVal executingAssembly As Assembly, ByVal dataFileUrl As String, ByVal dataFileEncoding As Encoding)
            ' loadDataFile runs synchronously at the end of construction, so creating an instance
            ' blocks the caller until the data file is fetched or the request fails. The three
            ' fields must be set before that call because loadDataFile reads the URL and the
            ' encoding.
            _executingAssembly = executingAssembly
            _dataFileUrl = dataFileUrl
            _dataFileEncoding = dataFileEncoding
            loadDataFile()
        End Sub

        ''' <summary>
        ''' 新しいインスタンスを初期化します。
        ''' </summary>
        ''' <param name="dataFileUrl">
        ''' アップデート情報を記したデータファイルのURLを指定します。
        ''' </param>
        ''' <param name="dataFileEncoding">
        ''' アップデート情報を記したデータファイルの文字コードを指定します。
        ''' </param>
        ''' <remarks>現在のアプリケーションのバージョン情報はGetExecutingAssenblyから取得します。</remarks>
        Public Sub New(ByVal dataFileUrl As String, ByVal dataFileEncoding As Encoding)
            ' Assembly.GetExecutingAssembly returns the assembly that contains this code, so the
            ' version later compared in ExecuteUpdateCheck is this library's own version.
            _executingAssembly = Assembly.GetExecutingAssembly
            _dataFileUrl = dataFileUrl
            _dataFileEncoding = dataFileEncoding
            loadDataFile()
        End Sub

        'データファイルの要素名を定義したクラス
        Private Class nodeName
            ''' <summary>
            ''' These names are compared in GetUpdateInfo against XmlNode.Name, which includes any
            ''' prefix. Child elements are therefore matched only when written without one, e.g.
            ''' &lt;version&gt; but not &lt;u:version&gt;.
            ''' </summary>
            Public Const Id As String = "id"
            Public Const Name As String = "name"
            Public Const Version As String = "version"
            Public Const Url As String = "url"
            Public Const [Date] As String = "date"
            Public Const Message As String = "message"
        End Class

        ''' <summary>
        ''' アップデート情報をバインドしたAwUpdateInfo型オブジェクトを返します。
        ''' </summary>
        ''' <param name="id">取得するアップデート情報と対になっているID</param>
        ''' <returns>アップデート情報をバインドしたAwUpdateInfo型オブジェクト</returns>
        Public Function GetUpdateInfo(ByVal id As String) As AwUpdateInfo
            ' Every field of a new AwUpdateInfo starts as an empty string, so an unknown id or an
            ' unloaded data file yields an object whose Name and Version are both empty.
            Dim info As New AwUpdateInfo

            ' InnerXml stays empty when loadDataFile skipped or failed to load the file. This
            ' check also keeps _dataFileNsmgr, which is only bound after a load, from being used
            ' while it is unset.
            If _dataFileXmlDocument.InnerXml <> "" Then
                ' For id "app1" the path is //ns:id[text()='app1'], where ns is bound to the root
                ' element's namespace in loadDataFile. SelectSingleNode returns the first match in
                ' document order, so a duplicated id uses the first entry.
                Dim path As String = "//" + _dataFileNsPrefix + ":id[text()='" + id + "']"
                Dim node As XmlNode = _dataFileXmlDocument.SelectSingleNode(path, _dataFileNsmgr)

                If node IsNot Nothing Then
                    info.Id = id

                    ' The fields come from the id element's siblings: its parent's children are
                    ' scanned, and when a name appears more than once the last one wins.
                    node = node.ParentNode
                    For Each childNode As XmlNode In node.ChildNodes
                        Select Case childNode.Name
                            Case nodeName.Name
                                info.Name = childNode.InnerText
                            Case nodeName.Version
                                info.Version = childNode.InnerText
                            Case nodeName.Url
                                info.Url = childNode.InnerText
                            Case nodeName.Date
                                info.Date = childNode.InnerText
                            Case nodeName.Message
                                info.Message = childNode.InnerText
                        End Select
                    Next

                End If
            End If

            Return info
        End Function

        Private _executingAssembly As Assembly

        ''' <summary>
        ''' アップデートをチェックします。
        ''' </summary>
        ''' <param name="id">チェックするアップデート情報と対になっているID</param>
        ''' <remarks>アップデート情報が存在した場合、その情報を表示します。</remarks>
        Public Sub ExecuteUpdateCheck(ByVal id As String)
            Dim title As String
            Dim message As String

            ' With no data, Name is empty, so the title falls back to 確認. Version is also empty,
            ' so New Version below throws and the outer catch shows the failure message.
            Dim updateInfo As AwUpdateInfo = GetUpdateInfo(id)

            If updateInfo.Name <> "" Then
                title = updateInfo.Name
            Else
                title = "確認"
            End If

            Try
                Dim assemblyVersion As Version = _executingAssembly.GetName.Version
                ' Version needs two to four numeric parts. "1.2.3" parses with an undefined
                ' revision, while an empty or non-numeric string throws and goes to the outer
                ' catch.
                Dim dataVersion As New Version(updateInfo.Version)

                Select Case assemblyVersion.CompareTo(dataVersion)
                    Case Is >= 0 '新規バージョンなし
                        message = "このソフトウェアは最新版です。    "
                        MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case Else '新規バージョンあり
                        message = "このソフトウェアはアップデートされました。    "
                        message += vbCrLf + vbCrLf
                        message += "最新版のバージョン： " + dataVersion.ToString
                        message += vbCrLf + "アップデート日付： " + updateInfo.Date
                        If updateInfo.Message <> "" Then
                            message += vbCrLf + vbCrLf
                            message += updateInfo.Message
                        End If

                        ' With a URL the user is asked whether to download; without one the same
                        ' details are shown with only an OK button.
                        If updateInfo.Url <> "" Then
                            message += vbCrLf + vbCrLf
                            message += "ダウンロードしますか?    "
                            Dim result As DialogResult = MessageBox.Show(message, title, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                            If result = DialogResult.Yes Then
                                Try
                                    Dim downloadUri As Uri = Nothing
                                    ' Only absolute http or https URLs are opened; any other value
                                    ' does nothing after the user answers Yes. Failures while
                                    ' starting the browser are swallowed.
                                    If Uri.TryCreate(updateInfo.Url, UriKind.Absolute, downloadUri) AndAlso _
                                        (downloadUri.Scheme = Uri.UriSchemeHttp OrElse downloadUri.Scheme = Uri.UriSchemeHttps) Then
                                        ' Starting a URL hands it to the shell, which opens it
                                        ' with the default handler for its scheme.
                                        System.Diagnostics.Process.Start(downloadUri.AbsoluteUri)
                                    End If
                                Catch
                                    '失敗してもキャッチしないでスルーする
                                End Try
                            End If
                        Else
                            MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                End Select
            Catch
                ' The title here is fixed rather than the entry's name, because this path is also
                ' reached when no entry was found.
                message = "アップデート情報を取得できませんでした。    "
                MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Sub

        ''' <summary>
        ''' アップデート情報を記したデータファイルを読み込みます。
        ''' </summary>
        Private Sub loadDataFile()
            ' Only http and https URLs are fetched, compared without regard to case. Any other URL
            ' leaves the document empty, and every lookup then returns an empty AwUpdateInfo.
            If _dataFileUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse _dataFileUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                Dim req As HttpWebRequest = DirectCast(WebRequest.Create(_dataFileUrl), HttpWebRequest)

                Dim res As HttpWebResponse = Nothing
                Try
                    ' GetResponse throws for error statuses and network failures. Those land in
                    ' the catch below, so the constructor completes without update data.
                    res = DirectCast(req.GetResponse, HttpWebResponse)

                    If Not res Is Nothing AndAlso res.StatusCode = HttpStatusCode.OK Then
                        Dim stream As Stream = res.GetResponseStream

                        Dim sr As New StreamReader(stream, _dataFileEncoding)
                        Dim xml As String = sr.ReadToEnd

                        ' Clearing the resolver stops the document from fetching external DTDs or
                        ' entities while parsing.
                        _dataFileXmlDocument.XmlResolver = Nothing
                        _dataFileXmlDocument.LoadXml(xml)
                        Dim rootNode As XmlNode = _dataFileXmlDocument.SelectSingleNode("//*")
                        _dataFileNsmgr = New XmlNamespaceManager(_dataFileXmlDocument.NameTable)
                        ' In XPath 1.0, names without a prefix match only elements in no
                        ' namespace. The root's namespace is therefore bound to the ns prefix that
                        ' GetUpdateInfo puts in its query.
                        _dataFileNsmgr.AddNamespace(_dataFileNsPrefix, rootNode.NamespaceURI)
                        sr.Close()
                        sr = Nothing
                        stream.Close()
                        stream = Nothing
                    End If

                    res.Close()
                    res = Nothing
                Catch
                    '失敗してもキャッチしないでスルーする
                    If res IsNot Nothing Then res.Close()
                End Try
            End If
        End Sub

    End Class

    ''' <summary>
    ''' アップデート情報をバインドするクラス
    ''' </summary>
    Public Class AwUpdateInfo
        'アップデート情報に記されたID
        Public Id As String = ""
        'アップデート情報に記された名称
        Public Name As String = ""
        'アップデート情報に記されたバージョン
        Public Version As String = ""
        'アップデート情報に記されたURL
        Public Url As String = ""
        'アップデート情報に記された更新日付
        Public [Date] As String = ""
        'アップデート情報に記されたメッセージ
        Public Message As String = ""
    End Class

End Namespace
