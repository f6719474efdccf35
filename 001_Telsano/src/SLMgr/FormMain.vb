' Builds sitemap data for one of up to ten configured sites. It crawls the site's top page with
' AwWebsiteAnalyze and sorts each page into three list views: sitemap rows, internal links and
' external links. Changefreq and priority come from a sitemap already published online, or from
' site defaults, and the rows can be edited and saved as sitemap XML or a plain URL list.
' CurrentSiteValue is filled by loadCurrentSiteValue from the ini section of the selected site and
' is read by crawling and saving. The page counters and the three busy flags are shared state that
' updateStatus reads to choose the status bar text.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Telsano.AppCommon
Imports Telsano.CustomControl
Imports Telsano.IO
Imports Telsano.Utility
Imports Telsano.Website

Namespace SLMgr
''' <summary>
''' All work runs on the UI thread; the long loops call Application.DoEvents so the window keeps
''' repainting and accepting input while they run.
''' </summary>
Public Class FormMain

#Region "定数"

    ''' <summary>設定できるサイトの数</summary>
    Private Const SITE_COUNT As Integer = 10
    ''' <summary>LE サイトマップに掲載できるページ数</summary>
    Private Const LE_MAX_PAGE_COUNT As Integer = 50

#End Region ' #Region "定数"

#Region "内部クラス"

    ''' <summary>
    ''' サイトマップ一覧のカラムインデックス
    ''' </summary>
    Private Class sitemapListColumnIndex
        ''' <summary>
        ''' Column positions in listSitemap. They must match the order of the strings in the row
        ''' arrays built when opening a file and after a crawl, and the listSitemap0 to listSitemap4
        ''' width keys.
        ''' </summary>
        Public Const loc As Integer = 0
        Public Const lastmod As Integer = 1
        Public Const changefreq As Integer = 2
        Public Const priority As Integer = 3
        Public Const title As Integer = 4
    End Class

    ''' <summary>
    ''' サイトマップの XML ノードのノード名
    ''' </summary>
    Private Class sitemapNodeName
        ''' <summary>
        ''' Compared against XmlReader.Name and XmlNode.Name, which return the qualified name, so
        ''' only unprefixed elements, such as those in a default namespace, are recognised.
        ''' </summary>
        Public Const Urlset As String = "urlset"
        Public Const Url As String = "url"
        Public Const Loc As String = "loc"
        Public Const Lastmod As String = "lastmod"
        Public Const Changefreq As String = "changefreq"
        Public Const Priority As String = "priority"
    End Class

    ''' <summary>
    ''' 既存のサイトマップのページデータ
    ''' </summary>
    Private Class sitemapPageData
        ''' <summary>
        ''' Every field starts as an empty string, so a url element that lacks a child leaves that
        ''' field empty instead of Nothing.
        ''' </summary>
        Public Loc As String = ""
        Public Lastmod As String = ""
        Public Changefreq As String = ""
        Public Priority As String = ""
    End Class

#End Region ' #Region "内部クラス"

#Region "変数"

    ''' <summary>ウェブサイト解析クラス</summary>
    Private _websiteAnalyze As AwWebsiteAnalyze = New AwWebsiteAnalyze
    ''' <summary>Ini ファイル操作クラス</summary>
    Private _ini As AwIni = New AwIni

    ''' <summary>プロキシ</summary>
    Private _proxy As IWebProxy = Nothing
    ''' <summary>サイトマップに掲載されているページの数</summary>
    Private _sitemapPageCount As Integer = 0
    ''' <summary>内部ページの数</summary>
    Private _internalPageCount As Integer = 0
    ''' <summary>外部ページの数</summary>
    Private _externalPageCount As Integer = 0
    ''' <summary>サイトに存在する総ページ数</summary>
    Private _totalPageCount As Integer = 0
    ''' <summary>リストに表示されているページの数</summary>
    Private _listedPageCount As Integer = 0

    ''' <summary>コレクト動作中</summary>
    Private _collecting As Boolean = False
    ''' <summary>リスト表示中</summary>
    Private _listing As Boolean = False
    ''' <summary>ファイル読み込み中</summary>
    Private _fileloading As Boolean = False

    ''' <summary>
    ''' Reused for every crawl and emptied at the start of loadExistingSitemap. An empty InnerXml is
    ''' how getExistingSitemapPageData tells that no sitemap is loaded.
    ''' </summary>
    Private _existingSitemap As New XmlDocument
    ''' <summary>
    ''' Created only after a sitemap has been parsed. It maps _existingSitemapNsPrefix to the root
    ''' element's namespace, because an XPath query without a prefix matches only elements in no
    ''' namespace.
    ''' </summary>
    Private _existingSitemapNsmgr As XmlNamespaceManager
    ''' <summary>
    ''' Used only inside the XPath built in getExistingSitemapPageData, so any prefix text works as
    ''' long as both places use this field.
    ''' </summary>
    Private _existingSitemapNsPrefix As String = "ns"

#End Region ' #Region "変数"

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _proxy = WebRequest.DefaultWebProxy

    End Sub

#End Region ' #Region "コンストラクタ"

#Region "フォームイベント"

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' 各版に応じたカスタマイズ
        Select Case AppInfo.AppValue.Edition

            ' Light Edition の場合
            ' 列ヘッダークリックのソートを無効化
            Case AppInfo.AppEdition.LightEdition
                ' For this edition the column headers of all three lists ignore clicks.
                listSitemap.HeaderStyle = ColumnHeaderStyle.Nonclickable
                listInternal.HeaderStyle = ColumnHeaderStyle.Nonclickable
                listExternal.HeaderStyle = ColumnHeaderStyle.Nonclickable

            ' Other editions keep the header style set in the designer.
            Case AppInfo.AppEdition.StandardEdition

        End Select

        ' フォームの位置付け & サイズ
        Dim settings As AwFormSettings = New AwFormSettings
        ' Restores the values that FormClosing saves with the same three calls.
        settings.RestoreWindowState(Me)
        settings.RestoreLocation(Me)
        settings.RestoreSize(Me)

        ' siteIndex runs 0 to SITE_COUNT - 1 and selects the ini section through getSiteId.
        Dim siteIndex As Integer
        Dim siteId As String

        ' コンボボックスにサイト名を読み込む
        For siteIndex = 0 To SITE_COUNT - 1
            ' For example, index 0 gives section "01", and with no saved name the combo item reads
            ' "Site 01".
            siteId = getSiteId(siteIndex)
            comboSiteName.Items.Add(_ini.GetValue(siteId, IniKeyValue.SiteName, "Site " + siteId))
        Next

        ' One Try covers every setting. The first value that fails to parse, or a saved index
        ' outside 0 to 9, skips all the settings after it, which keep their designer values.
        ' Setting Checked raises CheckedChanged when the value changes, which sets the
        ' process-wide proxy. Setting SelectedIndex raises SelectedIndexChanged, which loads that
        ' site's settings.
        Try
            ' プロキシを使用しない
            menuToolWithoutProxy.Checked = Boolean.Parse(_ini.GetValue(Application.ProductName, "menuToolWithoutProxy", Boolean.TrueString))

            ' 選択されているサイト名
            comboSiteName.SelectedIndex = Integer.Parse(_ini.GetValue(Application.ProductName, "comboSiteNameSelectedIndex", "0"))

            ' 各列の幅
            listSitemap.Columns(sitemapListColumnIndex.loc).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listSitemap0", "300"))
            listSitemap.Columns(sitemapListColumnIndex.lastmod).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listSitemap1", "80"))
            listSitemap.Columns(sitemapListColumnIndex.changefreq).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listSitemap2", "60"))
            listSitemap.Columns(sitemapListColumnIndex.priority).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listSitemap3", "60"))
            listSitemap.Columns(sitemapListColumnIndex.title).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listSitemap4", "200"))
            listInternal.Columns(0).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listInternal0", "300"))
            listInternal.Columns(1).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listInternal1", "300"))
            listInternal.Columns(2).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listInternal2", "100"))
            listExternal.Columns(0).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listExternal0", "300"))
            listExternal.Columns(1).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listExternal1", "300"))
            listExternal.Columns(2).Width = Integer.Parse(_ini.GetValue(Application.ProductName, "listExternal2", "100"))

        Catch
            ' Nop.
        End Try


        ' If the Try stopped before the index was set, it is still -1. Forcing 0 keeps getSiteId
        ' and the later site lookups on a real entry.
        If 0 > comboSiteName.SelectedIndex Then
            comboSiteName.SelectedIndex = 0
        End If

        ' 一つ目のサイト情報を読み込む
        loadCurrentSiteValue()

        ' AwWebsiteAnalyze イベントの追加
        AddHandler _websiteAnalyze.PageDataAdded, AddressOf websiteAnalyze_PageDataAdded


    End Sub

    ''' <summary>
    ''' フォームクローズ
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' 各種設定の保持。

        ' フォームの位置付け & サイズ
        Dim settings As New AwFormSettings
        ' Saved values are read back by the matching Restore calls in FormMain_Load.
        settings.SaveWindowState(Me)
        settings.SaveLocation(Me)
        settings.SaveSize(Me)

        ' プロキシを使用しない
        _ini.WriteValue(Application.ProductName, "menuToolWithoutProxy", menuToolWithoutProxy.Checked.ToString)

        ' 選択しているサイト
        _ini.WriteValue(Application.ProductName, "comboSiteNameSelectedIndex", comboSiteName.SelectedIndex.ToString)

        ' 各列の幅
        _ini.WriteValue(Application.ProductName, "listSitemap0", listSitemap.Columns(sitemapListColumnIndex.loc).Width.ToString)
        ' The key names written here must match the names read in FormMain_Load, or saved widths
        ' are not found and the defaults come back.
        _ini.WriteValue(Application.ProductName, "listSitemap1", listSitemap.Columns(sitemapListColumnIndex.lastmod).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listSitemap2", listSitemap.Columns(sitemapListColumnIndex.changefreq).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listSitemap3", listSitemap.Columns(sitemapListColumnIndex.priority).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listSitemap4", listSitemap.Columns(sitemapListColumnIndex.title).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listInternal0", listInternal.Columns(0).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listInternal1", listInternal.Columns(1).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listInternal2", listInternal.Columns(2).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listExternal0", listExternal.Columns(0).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listExternal1", listExternal.Columns(1).Width.ToString)
        _ini.WriteValue(Application.ProductName, "listExternal2", listExternal.Columns(2).Width.ToString)

    End Sub

    ''' <summary>
    ''' フォームキー
    ''' </summary>
    Private Sub FormMain_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown

        ' Esc only acts while _collecting is set, which lasts from just before ExecuteCollect
        ' until it returns.
        If Keys.Escape = e.KeyCode AndAlso _collecting Then

            Dim MESSAGE As String = "処理を中断していいですか。    "
            ' Choosing Cancel leaves the crawl running.
            Dim result As DialogResult = MessageBox.Show(MESSAGE, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)

            ' CancelCollect only requests the stop; the status bar is refreshed whatever the
            ' answer.
            If DialogResult.OK = result Then
                ' キャンセル リクエスト
                _websiteAnalyze.CancelCollect()
            End If

            ' ステータスバー更新
            updateStatus()

        End If

    End Sub

#End Region ' #Region "フォームイベント"

#Region "メニュー項目"

    ''' <summary>
    ''' ファイル / 既存サイトマップを開く
    ''' </summary>
    Private Sub menuFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuFileOpen.Click

        ' 開くファイルの選択
        Dim filename As String = AwFileDialog.GetOpenFileName("開く", CurrentSiteValue.SitemapLocalDirectory, "XMLファイル (*.xml)|*.xml")

        ' ダイアログ操作で主画面が隠れる事が有るので、再描画する。
        MyBase.Update()

        ' An empty name from the dialog is treated as no file chosen, and the current lists are
        ' left untouched.
        If "" = filename Then
            Return
        End If

        ' 待機カーソル表示
        Me.Cursor = Cursors.WaitCursor

        ' リストビューの更新を停止する
        listSitemap.BeginUpdate()

        ' コレクトしたファイルを破棄する
        clearCollectedPageData()

        ' リストに追加するロード中
        _fileloading = True

        ' Declared outside the Try so the Catch can close the stream when parsing fails partway.
        Dim fileStream As FileStream = Nothing
        Try

            ' 選択されたファイルの読込
            fileStream = New FileStream(filename, FileMode.Open, FileAccess.Read)
            ' Forward-only reader; each url element is handled as soon as it is reached, so rows
            ' appear while the file is still being read.
            Dim reader As XmlReader = XmlReader.Create(fileStream)

            ' reader 読込
            Do While reader.Read()
                ' Runs once per XML node, so the status bar updates and the window repaints during
                ' large files.
                Application.DoEvents()

                ' urlノードの時
                If sitemapNodeName.Url = reader.Name Then
                    ' A new record for each url element keeps values from the previous page from
                    ' carrying over when a child element is missing.
                    Dim pageRecord As sitemapPageData = New sitemapPageData

                    ' 子要素読込
                    Dim urlsreader As XmlReader = reader.ReadSubtree()
                    ' ReadSubtree returns a reader limited to this url element. Closing it below
                    ' leaves the outer reader on the element's end tag, so the outer loop moves on
                    ' to the next sibling.
                    Do While urlsreader.Read()
                        Select Case urlsreader.Name
                            Case sitemapNodeName.Loc
                                ' ReadString returns the element's text content and moves past it.
                                pageRecord.Loc = urlsreader.ReadString
                            Case sitemapNodeName.Lastmod
                                pageRecord.Lastmod = urlsreader.ReadString
                            Case sitemapNodeName.Changefreq
                                pageRecord.Changefreq = urlsreader.ReadString
                            Case sitemapNodeName.Priority
                                pageRecord.Priority = urlsreader.ReadString
                        End Select
                    Loop
                    urlsreader.Close()

                    ' The fifth column, the title, stays empty because a sitemap file holds no
                    ' page titles.
                    Dim record() As String = {pageRecord.Loc, pageRecord.Lastmod, pageRecord.Changefreq, pageRecord.Priority, ""}
                    Dim lvi As ListViewItem = New ListViewItem(record)
                    listSitemap.Items.Add(lvi)

                    ' サイトマップに掲載されているページ数
                    _sitemapPageCount += 1
                    ' 全ページ数
                    _totalPageCount += 1

                    ' ステータスバー更新
                    updateStatus()

                End If
            Loop

            ' XmlReader.Create over a stream does not close the stream by default, so both are
            ' closed here.
            reader.Close()
            reader = Nothing
            fileStream.Close()
            fileStream = Nothing

        Catch
            ' Rows read before the error stay in the list.
            If fileStream IsNot Nothing Then fileStream.Close()
            ' After the message, control falls through to reset _fileloading, resume the list view
            ' and restore the cursor, so the list is never left frozen.
            MessageBox.Show("このファイルは読み込めません。    ", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' リストに追加するロード完了
        _fileloading = False

        ' リストビューの更新を再開する
        listSitemap.EndUpdate()

        ' ステータスバー更新
        updateStatus()

        ' 待機カーソル解除
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' ファイル / 保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuFileSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuFileSave.Click

        ' Light Edition の最大ページ数を超えた場合
        If AppInfo.AppValue.Edition = AppInfo.AppEdition.LightEdition _
                    AndAlso LE_MAX_PAGE_COUNT < listSitemap.Items.Count Then

            ' The limit applies only to more than LE_MAX_PAGE_COUNT rows: 50 rows save, 51 rows
            ' show this message and nothing is written.
            Dim MESSAGE As String = "Light Edition で出力できるページ数を超えています。    "
            MessageBox.Show(MESSAGE, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        ' サイトマップに掲載されているページがない場合
        If 0 = listSitemap.Items.Count Then

            ' An empty list stops here before any file dialog is shown.
            Dim MESSAGE As String = "サイトマップに出力するデータがありません。    "
            MessageBox.Show(MESSAGE, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return

        End If

        ' 保存するファイル名を取得
        Dim filename As String = AwFileDialog.GetSaveFileName("保存", CurrentSiteValue.SitemapLocalDirectory, "sitemap", "XMLファイル (*.xml)|*.xml")
        ' ダイアログ操作で主画面が隠れる事が有るので、再描画する。
        MyBase.Update()

        ' An empty name means the save dialog was cancelled.
        If "" = filename Then
            Return
        End If

        ' 待機カーソル表示
        Me.Cursor = Cursors.WaitCursor

        ' ファイルを開く、存在している場合ば開く、無い場合は新規に作成
        Dim stream As FileStream
        ' Only opening the file is guarded; the XML is built and written after this block.
        Try
            ' An existing file is overwritten and a new file is created otherwise, so the result
            ' holds only this save's content in both cases.
            If System.IO.File.Exists(filename) Then
                ' FileMode.Create truncates the existing file.
                stream = New FileStream(filename, FileMode.Create, FileAccess.Write)
            Else
                ' CreateNew fails if a file appears under the same name after the Exists check;
                ' that failure lands in the Catch below.
                stream = New FileStream(filename, FileMode.CreateNew, FileAccess.Write)
            End If
        Catch
            ' Failure to open or create the file, for example because it is read-only, locked or
            ' in a folder that cannot be written to, is reported and nothing is written.
            Dim MESSAGE As String = "このファイルには保存できません。    "
            MessageBox.Show(MESSAGE, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Cursor = Cursors.Default
            Return
        End Try


        ' The XML is first written to a string. A writer over a StringBuilder declares UTF-16
        ' whatever Encoding is set to, which is why the declaration is rewritten further down.
        Dim sb As StringBuilder = New StringBuilder
        ' XmlWriterSettings
        Dim settings As XmlWriterSettings = New XmlWriterSettings
        ' Indentation puts each element on its own line.
        settings.Indent = True
        settings.Encoding = Encoding.UTF8
        ' XmlWriter
        Dim writer As XmlWriter = XmlWriter.Create(sb, settings)

        writer.WriteStartDocument()
        ' The root is placed in the site's Xmlns namespace. Child elements written without a
        ' namespace argument inherit it as the default namespace, so they carry no xmlns attribute
        ' of their own.
        writer.WriteStartElement(sitemapNodeName.Urlset, CurrentSiteValue.Xmlns)

        ' One url element per row, in the order the rows currently appear in the list.
        For Each item As ListViewItem In listSitemap.Items

            writer.WriteStartElement(sitemapNodeName.Url)
            ' loc is always written; the other three children depend on the site's output
            ' settings.
            writer.WriteElementString(sitemapNodeName.Loc, item.SubItems(sitemapListColumnIndex.loc).Text)
            If CurrentSiteValue.OutputLastmod Then
                ' The cell text is written as it stands, so an empty lastmod cell still produces
                ' an empty lastmod element.
                writer.WriteElementString(sitemapNodeName.Lastmod, item.SubItems(sitemapListColumnIndex.lastmod).Text)
            End If
            If CurrentSiteValue.OutputChangefreq Then
                writer.WriteElementString(sitemapNodeName.Changefreq, item.SubItems(sitemapListColumnIndex.changefreq).Text)
            End If
            If CurrentSiteValue.OutputPriority Then
                writer.WriteElementString(sitemapNodeName.Priority, item.SubItems(sitemapListColumnIndex.priority).Text)
            End If
            writer.WriteEndElement()

        Next

        ' Closes urlset, the only element still open after the loop.
        writer.WriteEndElement()

        ' Close flushes everything into sb; the string is complete only after this.
        writer.Close()
        writer = Nothing

        ' UTF-16 の宣言を UTF-8 に置き換え、
        ' UTF-8 でエンコードする。
        Dim xmlString = sb.ToString
        Dim defStr As String
        Dim m As Match

        ' Case-insensitive and anchored to the start, the lazy match takes the first "<?xml ...
        ' ?>" declaration. WriteStartDocument placed one there, so a match exists.
        defStr = "(?i)^<\?xml.+?>"
        m = Regex.Match(xmlString, defStr)

        defStr = "<?xml version=""1.0"" encoding=""UTF-8""?>"
        ' Replaces the UTF-16 declaration text with a UTF-8 one so the declaration matches the
        ' bytes written below.
        xmlString = xmlString.Replace(m.Value, defStr)

        ' ByteArray にして書き込む
        Dim ba As Byte() = Encoding.UTF8.GetBytes(xmlString)
        ' Encoding.UTF8.GetBytes does not add a byte order mark, so the file starts directly with
        ' the declaration.
        stream.Write(ba, 0, ba.Length)

        ' Closing the stream commits the bytes before the success message is shown.
        stream.Close()
        stream = Nothing

        ' 待機カーソル解除
        Me.Cursor = Cursors.Default

        ' Shown only after the write has completed.
        Dim MESSAGE2 As String = "ファイルを作成しました。    "
        MessageBox.Show(MESSAGE2, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    ''' <summary>
    ''' ファイル / URLリストを保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuFileSaveUrlList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuFileSaveUrlList.Click

        ' 保存するファイル名を取得
        Dim filename As String = AwFileDialog.GetSaveFileName("保存", CurrentSiteValue.SitemapLocalDirectory, "sitemap", "テキストファイル (*.txt)|*.txt")
        ' ダイアログ操作で主画面が隠れる事が有るので、再描画する。
        MyBase.Update()

        ' An empty name means the save dialog was cancelled.
        If "" = filename Then
            Return
        End If

        ' 待機カーソル表示
        Me.Cursor = Cursors.WaitCursor

        ' url の書き込み
        Dim sb As StringBuilder = New StringBuilder
        ' Writes one loc per line with the platform line break. Unlike the XML save there is no
        ' row limit and no empty-list check, so an empty list writes empty text.
        For Each item As ListViewItem In listSitemap.Items
            sb.AppendLine(item.SubItems(sitemapListColumnIndex.loc).Text)
        Next item
        ' Encoding.Default is the system's default code page, not UTF-8. A False result from
        ' WriteText is reported as a failed save.
        If Not AwFileProcessing.WriteText(filename, System.Text.Encoding.Default, sb.ToString) Then
            Me.Cursor = Cursors.Default
            MessageBox.Show("このファイルには保存できません。    ", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' The cursor is reset only after the success message is closed.
        Dim MESSAGE As String = "ファイルを作成しました。    "
        MessageBox.Show(MESSAGE, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' 待機カーソル解除
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' ファイル / 終了
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuFileExit.Click
        ' Close raises FormClosing, so window and column settings are saved on this path as well.
        Me.Close()
    End Sub
    ''' <summary>
    ''' ツール / 設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuToolSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuToolSetup.Click

        ' Nothing is selected, so there is no site section to edit.
        If 0 > comboSiteName.SelectedIndex Then
            Return
        End If

        ' The dialog receives the ini section name, for example "03" for the third entry.
        Dim siteId As String = getSiteId(comboSiteName.SelectedIndex)
        ' Shown modally; the caller continues only after the dialog closes.
        Dim dialog As New FormDlgSetup(siteId, comboSiteName.Text)

        dialog.ShowDialog()

        ' Refreshed from CurrentSiteValue.SiteName whatever the dialog result, so a name stored
        ' there by the dialog appears in the combo without reloading.
        comboSiteName.Items(comboSiteName.SelectedIndex) = CurrentSiteValue.SiteName

    End Sub

    ''' <summary>
    ''' ツール / プロキシを使用しない
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuToolWithoutProxy_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles menuToolWithoutProxy.CheckedChanged

        ' DefaultWebProxy is process-wide, so the choice affects every later request that uses the
        ' default proxy. Unchecking restores _proxy, the proxy captured in the constructor before
        ' any change.
        If menuToolWithoutProxy.Checked Then
            WebRequest.DefaultWebProxy = Nothing
        Else
            WebRequest.DefaultWebProxy = _proxy
        End If

    End Sub
    ''' <summary>
    ''' ツール / サイトからデータを取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub menuToolCollect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuToolCollect.Click

        ' Without a top page URL nothing happens and no message is shown.
        If "" = CurrentSiteValue.TopPageUrl Then
            Return
        End If

        ' 待機カーソル表示
        Me.Cursor = Cursors.WaitCursor
        ' 描画を進める
        MyBase.Update()

        ' コレクト中
        _collecting = True

        ' リストビューの更新を停止する
        listSitemap.BeginUpdate()
        ' Updates to all three lists are held back until the loop below ends.
        listInternal.BeginUpdate()
        listExternal.BeginUpdate()

        ' コレクトしたファイルを破棄する
        clearCollectedPageData()

        ' LastMod日付
        Dim lastmodDate As DateTime
        ' The date strings are formatted per page in the loop below.
        Dim lastmod As String

        ' AwWebsiteAnalyze クラスの設定
        If "" <> CurrentSiteValue.TargetExtensions Then
            ' Split on single spaces after trimming the ends: "html htm php" gives three entries,
            ' while two spaces in a row give an extra empty entry.
            _websiteAnalyze.TargetExtensions = CurrentSiteValue.TargetExtensions.Trim() _
                                            .Split(New Char() {" "c})
        Else
            ' An empty setting passes Nothing instead of an array.
            _websiteAnalyze.TargetExtensions = Nothing
        End If
        ' Both flags are copied from the current site just before the crawl.
        _websiteAnalyze.IncludeEndsWithSlash = CurrentSiteValue.IncludeEndsWithSlash
        _websiteAnalyze.IncludeExternalDetailed = CurrentSiteValue.IncludeExternalDetailed

        ' コレクト
        _websiteAnalyze.ExecuteCollect(CurrentSiteValue.TopPageUrl)

        ' 全ページ数
        _totalPageCount = _websiteAnalyze.CollectedPageCount
        ' コレクト終了
        _collecting = False
        ' リスト表示中
        _listing = True
        ' ステータスバー更新
        updateStatus()

        ' 既存のサイトマップを読み込み
        loadExistingSitemap()

        ' Each collected page is placed in the lists by the loop below.
        Dim pageData As AwPageData
        Dim reason As String

        ' データを読み込む
        For Each pageData In _websiteAnalyze.CollectedPageDataArray

            ' Runs once per page so the status bar count keeps moving during long lists.
            Application.DoEvents()

            ' 最終更新日の取得
            lastmod = ""

            ' 初めに LastModified をチェック
            If "" <> pageData.LastModified AndAlso DateTime.TryParse(pageData.LastModified, lastmodDate) Then
                ' A value that cannot be read as a date is passed over. With the default format,
                ' only the date part is kept. With IncludeTime, the time and a UTC offset such as
                ' +09:00 are added.
                lastmod = lastmodDate.ToString(CurrentSiteValue.LastmodFormat)

                ' 次に Date
            ElseIf "" <> pageData.Date AndAlso DateTime.TryParse(pageData.Date, lastmodDate) Then
                ' Used only when LastModified is missing or unreadable. When neither value parses,
                ' lastmod stays empty. TryParse uses the current culture and turns text that
                ' carries a zone, such as GMT, into local time, so the written time and offset are
                ' local.
                lastmod = lastmodDate.ToString(CurrentSiteValue.LastmodFormat)

            End If

            ' ステータスコード
            reason = pageData.StatusDescription

            ' リダイレクトされた URL の場合
            If pageData.Redirected Then
                ' For example, a status description of "OK" on a redirected page is shown as "OK
                ' Redirected".
                reason += " Redirected"
            End If

            ' 各リストに書き出し
            If pageData.Internal Then
                ' 内部リンクの場合

                ' ステータスが 200 の場合
                If pageData.StatusCode = HttpStatusCode.OK Then
                    ' 既存のサイトマップをデータを取得
                    Dim existingData As sitemapPageData = getExistingSitemapPageData(pageData.RequestedUrl)

                    ' Only internal pages with status 200 become sitemap rows. Their changefreq
                    ' and priority come from the existing sitemap, or from the site defaults when
                    ' it has no valid value.
                    listSitemap.Items.Add(New ListViewItem(New String() {pageData.RequestedUrl, lastmod, existingData.Changefreq, existingData.Priority, pageData.Title}))
                    ' Counts only the rows added to listSitemap, not every internal page.
                    _sitemapPageCount += 1
                End If

                ' Every internal page is listed here whatever its status, including the pages also
                ' added to the sitemap list.
                listInternal.Items.Add(New ListViewItem(New String() {pageData.RequestedUrl, pageData.LinkSrcUrl, reason}))
                ' Counts every internal page.
                _internalPageCount += 1

            Else
                ' 外部リンクの場合

                listExternal.Items.Add(New ListViewItem(New String() {pageData.RequestedUrl, pageData.LinkSrcUrl, reason}))
                ' Counts every external page.
                _externalPageCount += 1

            End If

            ' リストに表示されているページ数
            _listedPageCount += 1
            ' ステータスバー更新
            updateStatus()

        Next

        ' リストビューの更新を再開する
        listSitemap.EndUpdate()
        ' All three lists are resumed after the loop.
        listInternal.EndUpdate()
        listExternal.EndUpdate()

        ' リスト表示終了
        _listing = False
        ' ステータスバー更新
        updateStatus()

        ' 待機カーソル解除
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' ツール / リストをクリア
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub menuToolClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuToolClear.Click
        ' Also empties the analyzer's collected data, not only the lists.
        clearCollectedPageData()
    End Sub

    ''' <summary>
    ''' ヘルプ / Readme
    ''' </summary>
    Private Sub menuHelpReadme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpReadme.Click

        ' The Readme is looked for in the application's folder.
        Dim fileName As String = Application.StartupPath + "\Readme_Ja.txt"

        If File.Exists(fileName) Then
            ' Opens the file with the program associated with its type.
            System.Diagnostics.Process.Start(fileName)
        Else
            Dim MESSAGE As String = "Readme ファイルが見つかりません。    "
            MessageBox.Show(MESSAGE, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' ヘルプ / アップデートチェックを実行
    ''' </summary>
    Private Sub menuHelpUpdateCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuHelpUpdateCheck.Click

        ' 待機カーソル
        Me.Cursor = Cursors.WaitCursor

        ' プロキシを使用しない
        WebRequest.DefaultWebProxy = Nothing

        ' The check runs with no proxy, which was cleared just above.
        Dim updateCheck As New AwUpdateCheck("http://www.telsano.example/ja/updateinfo.xml", System.Text.Encoding.UTF8)
        ' The result is handled by AwUpdateCheck; this handler only sets the proxy and cursor
        ' around it.
        updateCheck.ExecuteUpdateCheck(AppInfo.AppValue.UpdateCheckId)

        ' Later crawls use the proxy again unless the menu says not to.
        If Not menuToolWithoutProxy.Checked Then WebRequest.DefaultWebProxy = _proxy

        ' 待機カーソル
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' ヘルプ / ホームページ
    ''' </summary>
    Private Sub menuHelpWebsite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuHelpWebsite.Click
        Try
            ' Errors, such as having no program to open the address, are ignored.
            Process.Start("http://www.telsano.example/ja/index.html")
        Catch
            ' nop
        End Try
    End Sub
    ''' <summary>
    ''' ヘルプ / バージョン情報
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub menuHelpAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuHelpAbout.Click

        ' Built as lines with blank lines between the groups, then shown in the about dialog.
        Dim informationText As String = ""
        informationText += "グレード : " + AppInfo.AppValue.Edition
        informationText += vbCrLf
        informationText += vbCrLf
        informationText += "開発環境 : " + AppInfo.AppValue.DevelopmentEnvironment
        informationText += vbCrLf
        informationText += "動作環境 : " + AppInfo.AppValue.TargetFramework
        informationText += vbCrLf
        informationText += vbCrLf
        informationText += "本ソフトウェアのソースコードをご購入いただけます。"
        informationText += vbCrLf
        informationText += "詳細はWebサイトでご確認ください。"
        informationText += vbCrLf
        informationText += AppInfo.AppValue.LinkUrl

        ' The About dialog is shown modally with this form as owner.
        Dim dialog As New AwDlgAbout

        dialog.ApplicationName = AppInfo.AppValue.ApplicationName
        dialog.VersionDisplayType = AwVersionDisplayType.MMBR
        dialog.InformationText = informationText
        dialog.CopyrightLinkUrl = "http://www.telsano.example/ja/index.html"

        'ダイアログを表示する
        dialog.ShowDialog(Me)

    End Sub

#End Region '#Region "メニュー項目"

#Region "コンテキストメニューイベント"

    ''' <summary>
    ''' サイトマップコンテキストメニュー表示時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuSm_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmenuSm.Opening

        ' With no selection the whole menu is disabled.
        If 0 = listSitemap.SelectedItems.Count Then
            cmenuSm.Enabled = False
            Return
        End If

        ' The menu is enabled again here because an earlier opening may have disabled it.
        cmenuSm.Enabled = True

        ' Opening a page uses only the first selected row, so it is offered only when exactly one
        ' row is selected.
        If 1 = listSitemap.SelectedItems.Count Then
            cmenuSmOpen.Enabled = True
        Else
            cmenuSmOpen.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' 内部ページコンテキストメニュー表示時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuInt_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmenuInt.Opening

        ' With no selection the menu is disabled; otherwise it is enabled again.
        If 0 = listInternal.SelectedItems.Count Then
            cmenuInt.Enabled = False
            Return
        End If

        cmenuInt.Enabled = True

    End Sub
    ''' <summary>
    ''' 外部ページコンテキストメニュー表示時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuExt_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmenuExt.Opening

        ' With no selection the menu is disabled; otherwise it is enabled again.
        If 0 = listExternal.SelectedItems.Count Then
            cmenuExt.Enabled = False
            Return
        End If

        cmenuExt.Enabled = True

    End Sub
    ''' <summary>
    ''' 頻度が選択された時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuSmChangefreq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        cmenuSmChangefreqAlways.Click, _
        cmenuSmChangefreqHourly.Click, _
        cmenuSmChangefreqDaily.Click, _
        cmenuSmChangefreqWeekly.Click, _
        cmenuSmChangefreqMonthly.Click, _
        cmenuSmChangefreqYearly.Click, _
        cmenuSmChangefreqNever.Click

        ' One handler serves all seven items; each item's Tag holds the changefreq text, which is
        ' written into the cells unchanged.
        Dim menu As ToolStripItem = CType(sender, ToolStripItem)
        Dim changefreq As String = CStr(menu.Tag)

        If Nothing Is listSitemap.SelectedItems Then
            Return
        End If

        ' Every selected row gets the same value; nothing else in the row changes.
        For Each lvi As ListViewItem In listSitemap.SelectedItems
            lvi.SubItems(sitemapListColumnIndex.changefreq).Text = changefreq
        Next

    End Sub
    ''' <summary>
    ''' 優先度が選択された時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuSmPriority_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
        cmenuSmPriority10.Click, _
        cmenuSmPriority09.Click, _
        cmenuSmPriority08.Click, _
        cmenuSmPriority07.Click, _
        cmenuSmPriority06.Click, _
        cmenuSmPriority05.Click, _
        cmenuSmPriority04.Click, _
        cmenuSmPriority03.Click, _
        cmenuSmPriority02.Click, _
        cmenuSmPriority01.Click, _
        cmenuSmPriority00.Click

        ' One handler serves all eleven items; each item's Tag holds the priority text, which is
        ' written into the cells unchanged.
        Dim menu As ToolStripItem = CType(sender, ToolStripItem)
        Dim priority As String = CStr(menu.Tag)

        If Nothing Is listSitemap.SelectedItems Then
            Return
        End If

        ' Every selected row gets the same value.
        For Each lvi As ListViewItem In listSitemap.SelectedItems
            lvi.SubItems(sitemapListColumnIndex.priority).Text = priority
        Next

    End Sub
    ''' <summary>
    ''' すべて選択が押された時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuSmSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmenuSmSelectAll.Click

        ' BeginUpdate keeps the list from redrawing once per row while every row is selected.
        listSitemap.BeginUpdate()
        For Each lvi As ListViewItem In listSitemap.Items
            lvi.Selected = True
        Next
        listSitemap.EndUpdate()

    End Sub
    ''' <summary>
    ''' 削除が押された時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuSmDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmenuSmDelete.Click

        Dim MESSAGE As String = "選択された行を削除してもいいですか。    "
        ' Nothing is removed unless Yes is chosen.
        Dim result As DialogResult = MessageBox.Show(MESSAGE, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If DialogResult.Yes = result AndAlso Not listSitemap.SelectedItems Is Nothing Then

            ' 待機カーソル表示
            Me.Cursor = Cursors.WaitCursor

            For Each lvi As ListViewItem In listSitemap.SelectedItems
                lvi.Remove()
            Next

            ' The counter is reset from the number of rows left, not decremented, so it always
            ' matches the list.
            _sitemapPageCount = listSitemap.Items.Count
            updateStatus()

            ' 待機カーソル解除
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' サイトマップ コンテキストメニュー / ページを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuSmOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmenuSmOpen.Click
        Try
            ' With no selection, SelectedItems(0) throws and the Catch ends the handler quietly;
            ' this is also the path for a double-click on empty space.
            Dim loc As String = listSitemap.SelectedItems(0).SubItems(sitemapListColumnIndex.loc).Text
            openWebPage(loc)
        Catch
            ' Nop.
        End Try
    End Sub

    ''' <summary>
    ''' 内部ページ コンテキストメニュー / ページを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuIntOpenUrl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmenuIntOpenUrl.Click

        Try
            ' Column 0 holds the requested URL.
            Dim loc As String = listInternal.SelectedItems(0).SubItems(0).Text
            openWebPage(loc)
        Catch
            ' Nop.
        End Try

    End Sub
    ''' <summary>
    ''' 内部ページ コンテキストメニュー / リンク元ページを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuIntOpenSrcUrl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmenuIntOpenSrcUrl.Click

        Try
            ' Column 1 holds the URL of the page that linked to this one.
            Dim loc As String = listInternal.SelectedItems(0).SubItems(1).Text
            openWebPage(loc)
        Catch
            ' Nop.
        End Try

    End Sub

    ''' <summary>
    ''' 外部ページ コンテキストメニュー / ページを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuExtOpenUrl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmenuExtOpenUrl.Click

        Try
            ' Column 0 holds the requested external URL.
            Dim loc As String = listExternal.SelectedItems(0).SubItems(0).Text
            openWebPage(loc)
        Catch
            ' Nop.
        End Try

    End Sub
    ''' <summary>
    ''' 外部ページ コンテキストメニュー / リンク元ページを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmenuExtOpenSrcUrl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmenuExtOpenSrcUrl.Click

        Try
            ' Column 1 holds the URL of the page that linked out.
            Dim loc As String = listExternal.SelectedItems(0).SubItems(1).Text
            openWebPage(loc)
        Catch
            ' Nop.
        End Try

    End Sub

#End Region ' #Region "コンテキストメニューイベント"

#Region "リストビューイベント"

    Private Sub listSitemap_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listSitemap.ColumnClick

    End Sub

    ''' <summary>
    ''' Reuses the context menu action; the handler does not use its arguments, so Nothing is
    ''' passed.
    ''' </summary>
    Private Sub listSitemap_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles listSitemap.DoubleClick
        cmenuSmOpen_Click(Nothing, Nothing)
    End Sub

    Private Sub listInternal_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listInternal.ColumnClick

    End Sub

    ''' <summary>
    ''' Reuses the context menu action with Nothing arguments.
    ''' </summary>
    Private Sub listInternal_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles listInternal.DoubleClick
        cmenuIntOpenUrl_Click(Nothing, Nothing)
    End Sub

    Private Sub listExternal_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listExternal.ColumnClick

    End Sub

    ''' <summary>
    ''' Reuses the context menu action with Nothing arguments.
    ''' </summary>
    Private Sub listExternal_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles listExternal.DoubleClick
        cmenuExtOpenUrl_Click(Nothing, Nothing)
    End Sub

    Private Sub listSitemap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listSitemap.KeyDown

        ' Ctrl+A selects every sitemap row, the same as the context menu item.
        If e.Control AndAlso e.KeyCode = Keys.A Then
            cmenuSmSelectAll_Click(Nothing, Nothing)
        End If

    End Sub
#End Region

#Region "コントロールイベント"

    ''' <summary>
    ''' 設定ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buttonSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonSetup.Click

        ' The button runs the same code as the menu item; sender and e are not used there.
        menuToolSetup_Click(Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' サイトデータ取得ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buttonCollect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCollect.Click

        ' The button runs the same crawl as the menu item, including the empty top page check.
        menuToolCollect_Click(Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' サイトマップ作成ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buttonSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonSave.Click

        ' The button goes through the same edition and empty-list checks as the menu item.
        menuFileSave_Click(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' サイト変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub comboSiteName_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboSiteName.SelectedIndexChanged
        ' Only settings are reloaded; the lists keep their rows, so a later save uses the newly
        ' selected site's namespace and output settings.
        loadCurrentSiteValue()
    End Sub

    ''' <summary>
    ''' The tab decides which counter updateStatus shows when no work is running.
    ''' </summary>
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged

        ' ステータスバー更新
        updateStatus()

    End Sub

#End Region

    ''' <summary>
    ''' AwWebsiteAnalyze イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub websiteAnalyze_PageDataAdded(ByVal sender As Object, ByVal e As EventArgs)

        ' 全ページ数更新
        _totalPageCount = _websiteAnalyze.CollectedPageCount

        ' ステータスバー更新
        updateStatus()

    End Sub

#Region "methods"

    ''' <summary>
    ''' The second label follows a fixed priority: crawling, then listing, then file loading, then
    ''' the count for the selected tab.
    ''' </summary>
    Private Sub updateStatus()

        ' Shows the total page count in the first label.
        toolStripStatusLabelInfo1.Text = "合計ページ数: " + _totalPageCount.ToString
        ' Esc is only acted on during this phase.
        If _collecting Then
            ' コレクト中
            toolStripStatusLabelInfo2.Text = "Esc = 中断"
        ElseIf _listing Then
            ' リスト表示中
            toolStripStatusLabelInfo2.Text = "リストに追加されたページ数: " + _listedPageCount.ToString
        ElseIf _fileloading Then
            ' ファイル読み込み中
            toolStripStatusLabelInfo2.Text = ""
        Else
            ' A tab index outside 0 to 2 leaves this empty, which blanks the label.
            Dim pageCount As String = ""
            Select Case tabControl1.SelectedIndex
                ' For example, with tab 1 selected the internal page count is shown.
                Case 0 : pageCount = _sitemapPageCount.ToString
                Case 1 : pageCount = _internalPageCount.ToString
                Case 2 : pageCount = _externalPageCount.ToString
            End Select

            If "" = pageCount Then
                toolStripStatusLabelInfo2.Text = ""
            Else
                toolStripStatusLabelInfo2.Text = "リストに表示されたページ数: " + pageCount
            End If
        End If
        ' Repaints the status strip at once, because the loops keep the UI thread busy between
        ' DoEvents calls.
        statusStrip1.Update()

    End Sub

    ''' <summary>
    ''' コレクトされたページのデータを削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub clearCollectedPageData()

        ' コレクトされたページデータをクリア
        _websiteAnalyze.ClearCollectedPageData()

        ' 各リストをクリア
        listSitemap.Items.Clear()
        ' All three lists are emptied, whichever one is showing.
        listInternal.Items.Clear()
        listExternal.Items.Clear()

        ' ページの数の初期化
        _internalPageCount = 0
        _externalPageCount = 0
        _sitemapPageCount = 0

        ' The total and listed counters are reset with the per-list counters, so every counter
        ' starts again from zero.
        _totalPageCount = 0
        _listedPageCount = 0

        ' The labels are set directly instead of through updateStatus, so they read zero even
        ' while a busy flag is set.
        toolStripStatusLabelInfo1.Text = "合計ページ数: 0"
        toolStripStatusLabelInfo2.Text = "リストに表示されたページ数: 0"
        ' 描画を進める
        MyBase.Update()

    End Sub

    ''' <summary>
    ''' 現在のサイトの設定を読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub loadCurrentSiteValue()

        ' 設定値を現在のサイト コンボボックスに実装する
        Dim siteId As String = getSiteId(comboSiteName.SelectedIndex)

        ' サイト名
        CurrentSiteValue.SiteName = _ini.GetValue(siteId, IniKeyValue.SiteName, comboSiteName.Text)
        ' トップページのURL
        CurrentSiteValue.TopPageUrl = _ini.GetValue(siteId, IniKeyValue.TopPageUrl, "")
        ' コレクト対象となる拡張子
        CurrentSiteValue.TargetExtensions = _ini.GetValue(siteId, IniKeyValue.TargetExtensions, CurrentSiteValue.TargetExtensionsDefaultValue).Trim()
        ' コレクト対象項目
        Try
            ' スラッシュ付きの内部リンクをコレクトする
            CurrentSiteValue.IncludeEndsWithSlash = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.IncludeEndsWithSlash, Boolean.TrueString))
            ' すべての外部リンクをコレクトする
            CurrentSiteValue.IncludeExternalDetailed = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.IncludeExternalDetailed, Boolean.TrueString))
        Catch
            ' nop.
        End Try
        ' XML スキーマ定義の URL
        CurrentSiteValue.Xmlns = _ini.GetValue(siteId, IniKeyValue.Xmlns, CurrentSiteValue.XmlnsDefaultValue)
        ' 最終更新時刻をサイトマップに書き込む
        Dim includeTime As Boolean
        ' Set before the Try so that a missing or unreadable IncludeTime value keeps the date-only
        ' format.
        CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMdd
        ' A parse failure here leaves the date-only format in place.
        Try
            ' The default is False, so a site with no saved value writes only the date.
            includeTime = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.IncludeTime, Boolean.FalseString))
            ' Only a True value switches to the format with time and offset.
            If includeTime Then
                ' Uses the format that adds the time and UTC offset.
                CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMddTHHmmsszzz
            End If
        Catch
            ' nop.
        End Try
        ' サイトマップに記載があるが記載されていない場合に、デフォルトで書き込む頻度
        CurrentSiteValue.DefaultChangefreq = _ini.GetValue(siteId, IniKeyValue.DefaultChangefreq, ChangefreqValue.Monthly)
        ' サイトマップに記載があるが記載されていない場合に、デフォルトで書き込む優先度
        CurrentSiteValue.DefaultPriority = _ini.GetValue(siteId, IniKeyValue.DefaultPriority, "0.5")
        ' 既存のサイトマップのURL
        CurrentSiteValue.SitemapUrl = _ini.GetValue(siteId, IniKeyValue.SitemapUrl, "")
        ' 既存のサイトマップから登録内容を読み込む
        Try
            ' A parse failure skips this assignment, so CurrentSiteValue keeps the value from the
            ' previously loaded site. The same holds in each Try above, where one failure also
            ' skips the assignments after it.
            CurrentSiteValue.UseSitemapValue = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.UseSitemapValue, Boolean.TrueString))
        Catch
            ' nop.
        End Try
        ' 自身のパソコンにあるサイトマップのディレクトリパス
        CurrentSiteValue.SitemapLocalDirectory = _ini.GetValue(siteId, IniKeyValue.SitemapLocalDirectory, "")
        ' サイト出力データ項目
        Try
            ' Lastmod を出力する
            CurrentSiteValue.OutputLastmod = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.OutputLastmod, Boolean.TrueString))
            ' Changefreq を出力する
            CurrentSiteValue.OutputChangefreq = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.OutputChangefreq, Boolean.TrueString))
            ' Priority を出力する
            CurrentSiteValue.OutputPriority = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.OutputPriority, Boolean.TrueString))
        Catch
            ' nop.
        End Try

    End Sub

    ''' <summary>
    ''' サイト ID の取得
    ''' </summary>
    ''' <param name="siteIndex">サイト インデックス</param>
    ''' <returns>サイト ID</returns>
    ''' <remarks></remarks>
    Private Function getSiteId(ByVal siteIndex As Integer) As String
        ' The index is made one-based and padded to two digits: 0 gives "01", 9 gives "10", and -1
        ' would give "00".
        Return (siteIndex + 1).ToString("00")
    End Function

    ''' <summary>
    ''' http / https の URL をブラウザで開く
    ''' </summary>
    ''' <param name="url">URL</param>
    Private Sub openWebPage(ByVal url As String)
        ' Only absolute http and https addresses are opened; file paths, other schemes and
        ' relative text are ignored without a message.
        Dim parsedUri As Uri = Nothing
        If Uri.TryCreate(url, UriKind.Absolute, parsedUri) _
                AndAlso (parsedUri.Scheme = Uri.UriSchemeHttp OrElse parsedUri.Scheme = Uri.UriSchemeHttps) Then
            ' AbsoluteUri passes the parsed, normalised form instead of the raw cell text.
            Process.Start(parsedUri.AbsoluteUri)
        End If
    End Sub


    ''' <summary>
    ''' 現在の既存のサイトマップの読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub loadExistingSitemap()

        ' The sitemap of an earlier crawl is dropped, so only this site's sitemap gives values.
        _existingSitemap.RemoveAll()

        ' 現在のサイトに URL が設定されている場合
        If CurrentSiteValue.SitemapUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse CurrentSiteValue.SitemapUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then

            ' リクエスト
            Dim httpWebRequest As HttpWebRequest = CType(WebRequest.Create(CurrentSiteValue.SitemapUrl), HttpWebRequest)
            ' Declared outside the Try so the Catch can close a response that was received.
            Dim httpWebResponse As HttpWebResponse = Nothing

            ' Any failure, whether network, HTTP or XML parsing, is caught. No sitemap values are
            ' then used, and every row gets the site defaults.
            Try
                ' GetResponse throws for error statuses such as 404, so those go straight to the
                ' Catch.
                httpWebResponse = CType(httpWebRequest.GetResponse(), HttpWebResponse)

                ' A response that is not 200 is closed without reading, and no sitemap values are
                ' used.
                If Not httpWebResponse Is Nothing AndAlso httpWebResponse.StatusCode = HttpStatusCode.OK Then

                    Dim stream As Stream = httpWebResponse.GetResponseStream()
                    ' The body is decoded as UTF-8 whatever charset the response declares.
                    Dim sr As StreamReader = New StreamReader(stream, System.Text.Encoding.UTF8)

                    Dim xmlString = sr.ReadToEnd
                    ' 外部エンティティを解決しない
                    _existingSitemap.XmlResolver = Nothing
                    ' LoadXml replaces the document content, so InnerXml is no longer empty after
                    ' a successful parse.
                    _existingSitemap.LoadXml(xmlString)

                    'ルート直下の1番目の要素を取得
                    Dim rootNode As XmlNode = _existingSitemap.SelectSingleNode("//*")
                    'xmlns=""属性のための NamespaceManager
                    _existingSitemapNsmgr = New XmlNamespaceManager(_existingSitemap.NameTable)
                    _existingSitemapNsmgr.AddNamespace(_existingSitemapNsPrefix, rootNode.NamespaceURI)

                    ' The reader and stream are closed only on this path; the response is closed
                    ' below in every case.
                    sr.Close()
                    sr = Nothing
                    stream.Close()
                    stream = Nothing

                End If

                ' Closing the response releases the connection whether or not the status was 200.
                httpWebResponse.Close()
                httpWebResponse = Nothing

            Catch
                ' Closes a response that was received before the failure.
                If httpWebResponse IsNot Nothing Then httpWebResponse.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' 既存のサイトマップ内のページデータを取得する
    ''' </summary>
    ''' <param name="pageUrl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getExistingSitemapPageData(ByVal pageUrl As String) As sitemapPageData

        ' A new record whose empty fields fall through to the site defaults below when nothing is
        ' found.
        Dim result As sitemapPageData = New sitemapPageData

        ' No lookup happens when no sitemap was loaded or when the site turns sitemap values off;
        ' the result then holds only defaults.
        If "" <> _existingSitemap.InnerXml AndAlso CurrentSiteValue.UseSitemapValue Then

            ' The query reads "//ns:loc" and finds every loc element in the root's namespace.
            Dim xpath As String = "//" _
                            & _existingSitemapNsPrefix & ":" _
                            & sitemapNodeName.Loc
            Dim matchedNode As XmlNode = Nothing
            ' A linear scan for each page, so N crawled pages against M sitemap entries cost up to
            ' N×M comparisons. The comparison is exact and case-sensitive, so URLs that differ
            ' only by a trailing slash do not match.
            For Each locNode As XmlNode In _existingSitemap.SelectNodes(xpath, _existingSitemapNsmgr)
                If locNode.InnerText = pageUrl Then
                    matchedNode = locNode
                    Exit For
                End If
            Next

            ' 所属するページ要素を取得
            If Not matchedNode Is Nothing Then
                ' The parent url element holds the changefreq and priority that sit next to the
                ' matching loc.
                matchedNode = matchedNode.ParentNode
                For Each node As XmlNode In matchedNode.ChildNodes
                    Select Case node.Name
                        Case sitemapNodeName.Changefreq
                            result.Changefreq = node.InnerText
                        Case sitemapNodeName.Priority
                            result.Priority = node.InnerText
                    End Select
                Next
            End If
        End If

        ' Only the seven known words are kept. Any other value, including an empty one, is
        ' replaced by the site default.
        Select Case result.Changefreq
            Case ChangefreqValue.Always, ChangefreqValue.Hourly, ChangefreqValue.Daily, ChangefreqValue.Weekly, ChangefreqValue.Monthly, ChangefreqValue.Yearly, ChangefreqValue.Never
                ' ok
            Case Else
                result.Changefreq = CurrentSiteValue.DefaultChangefreq
        End Select

        ' Only these exact strings are kept. For example, "0.50" or "1" is replaced by
        ' DefaultPriority, which is "0.5" when the ini holds no value.
        Select Case result.Priority
            Case "1.0", "0.9", "0.8", "0.7", "0.6", "0.5", "0.4", "0.3", "0.2", "0.1", "0.0"
                ' ok
            Case Else
                result.Priority = CurrentSiteValue.DefaultPriority
        End Select

        ' Both fields always hold a non-empty value here unless the site defaults themselves are
        ' empty.
        Return result

    End Function

#End Region ' #Region "methods"

End Class
End Namespace
