Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports SLMgr
Imports Telsano.AppCommon
Imports Telsano.Utility
Imports TestSupport
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The Visual Basic Sitemap Link Manager, through FormMain as the program starts it.</summary>
Public Class FormMainTests
    Implements IDisposable

    ''' <summary>
    ''' Serves as both the INI file name and the section for application-wide keys such as
    ''' comboSiteNameSelectedIndex, listInternal1 and menuToolWithoutProxy; per-site keys live in
    ''' sections "01" to "10", and window geometry lives in "FormMain".
    ''' </summary>
    Private Const Product As String = "Sitemap Link Manager"
    ''' <summary>
    ''' The form reads this file next to the executable when it starts, so every value a test writes
    ''' through _ini must be written before Start.
    ''' </summary>
    Private Shared ReadOnly IniPath As String = Application.StartupPath & "/" & Product & ".ini"
    Private ReadOnly _ini As New AwIni(IniPath)
    ''' <summary>
    ''' A fresh folder for each test instance, for files the tests save and open; Dispose deletes it
    ''' together with its contents.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "slmgr-vb-" & Guid.NewGuid().ToString("N"))
    Private _form As FormMain

    Public Sub New()
        ' xUnit builds a new instance for every test, so deleting the INI here starts each test
        ' from the form's defaults.
        File.Delete(IniPath)
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Tests that dispose the form themselves and then start another leave only the last form
        ' for this method.
        If _form IsNot Nothing AndAlso Not _form.IsDisposed Then _form.Dispose()
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>CurrentSiteValue stands in the 002 SLMgr.exe that App.exe references.</summary>
    Private Shared Function Current(name As String) As Object
        ' Reads a static field by reflection, hence Nothing as the target; the result is an Object
        ' that callers convert with CStr or CBool.
        Return Type.GetType("SLMgr.CurrentSiteValue, SLMgr").GetField(name).GetValue(Nothing)
    End Function

    Private Sub Start()
        _form = New FormMain()
        _form.Show()
        ' Show raises Load at once, but messages it queues only run when pumped; DoEvents lets
        ' them finish before the test reads the form.
        Application.DoEvents()
    End Sub

    Private Function M(Of T)(name As String) As T
        ' Names are the form's private designer field names, resolved through Member.Get.
        Return Member.Get(Of T)(_form, name)
    End Function

    Private Sub Click(item As String)
        M(Of ToolStripItem)(item).PerformClick()
    End Sub

    Private ReadOnly Property Sitemap As ListView
        Get
            Return M(Of ListView)("listSitemap")
        End Get
    End Property

    Private ReadOnly Property Status As String
        Get
            ' Joins the two status labels with " / ", so tests compare whole strings such as
            ' "合計ページ数: 5 / リストに表示されたページ数: 3".
            Return M(Of ToolStripStatusLabel)("toolStripStatusLabelInfo1").Text & " / " & M(Of ToolStripStatusLabel)("toolStripStatusLabelInfo2").Text
        End Get
    End Property

    Private Shared Function Row(list As ListView, loc As String) As String()
        ' Matches on the first column, the loc, and takes the first hit.
        Dim item As ListViewItem = list.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.Text = loc)
        ' Returning Nothing rather than throwing lets a test assert that a URL was left out of a
        ' list.
        If item Is Nothing Then Return Nothing
        ' All the columns, including loc, in display order: loc, lastmod, changefreq, priority,
        ' title for the sitemap list.
        Return item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
    End Function

    Private Sub AddRows(ParamArray locs() As String)
        For Each loc As String In locs
            ' Adds rows directly without collecting, with a fixed lastmod, "monthly", "0.5" and an
            ' empty title that the edit and save tests check against.
            Sitemap.Items.Add(New ListViewItem(New String() {loc, "2020-01-01", "monthly", "0.5", ""}))
        Next
    End Sub

    Private Shared Function Site() As WebSite
        Dim web As New WebSite()
        ' The top page links to four local pages and to ext.html under the host name localhost.
        ' That is the same server, but the collect test expects it in the external list.
        ' missing.html is never added, so the server answers it with 404, and only this page sends
        ' a Last-Modified header.
        web.Add("/", "<html><title>Top</title><a href=""page1.html"">1</a> <a href=""page2.php"">2</a> <a href=""sub/"">s</a>" &
                " <a href=""missing.html"">m</a> <a href=""http://localhost:" & web.Port & "/ext.html"">e</a></html>", "Wed, 01 Jan 2020 12:00:00 GMT")
        web.Add("/page1.html", "<title>Page 1</title><a href=""/"">top</a>")
        web.Add("/page2.php", "<title>Php</title>")
        web.Add("/sub/", "<title>Sub</title>")
        web.Add("/ext.html", "<title>Ext</title>")
        Return web
    End Function

    Private Shared Function SitemapXml(ParamArray urls() As String) As String
        ' Wraps the given url fragments in a urlset element in the sitemap namespace, with the XML
        ' declaration first.
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><urlset xmlns=""http://www.sitemaps.org/schemas/sitemap/0.9"">" & String.Concat(urls) & "</urlset>"
    End Function

    Private Sub Collect(web As WebSite)
        ' Writes the start URL into site 01, the site selected by default, before the form reads
        ' the INI.
        _ini.WriteValue("01", "TopPageUrl", web.Root)
        Start()
        ' The assertions that follow rely on this click returning only after collection has
        ' finished.
        M(Of Button)("buttonCollect").PerformClick()
    End Sub

    ' 1
    <Fact>
    Public Sub Start_ListsTenSitesAndRestoresSettings()
        _ini.WriteValue("02", "SiteName", "Shop")
        ' Index 1 selects the second site, so the form loads section "02" and CurrentSiteValue
        ' holds "Shop".
        _ini.WriteValue(Product, "comboSiteNameSelectedIndex", "1")
        ' The key is the list name plus a column index, here the width of column 1 of
        ' listInternal.
        _ini.WriteValue(Product, "listInternal1", "111")
        _ini.WriteValue(Product, "menuToolWithoutProxy", "False")
        _ini.WriteValue("FormMain", "Height", "650")
        Start()
        Dim combo As ComboBox = M(Of ComboBox)("comboSiteName")
        ' Sites without a SiteName key show "Site NN", numbered from 01.
        Assert.Equal(New Object() {"Site 01", "Shop", "Site 03", "Site 04", "Site 05", "Site 06", "Site 07", "Site 08", "Site 09", "Site 10"}, combo.Items.Cast(Of Object)().ToArray())
        Assert.Equal(1, combo.SelectedIndex)
        Assert.Equal("Shop", CStr(Current("SiteName")))
        Assert.Equal(111, M(Of ListView)("listInternal").Columns(1).Width)
        Assert.False(M(Of ToolStripMenuItem)("menuToolWithoutProxy").Checked)
        Assert.Equal(650, _form.Height)

        ' Xvfb has no window manager to maximize a shown window, so the state is read before Show.
        Dim unshown As New Form()
        ' The form's Name selects the INI section, so this bare form reads the "FormMain" keys
        ' written below.
        unshown.Name = "FormMain"
        Dim settings As New AwFormSettings(IniPath)
        _ini.WriteValue("FormMain", "WindowState", "Maximized")
        settings.RestoreWindowState(unshown)
        Assert.Equal(FormWindowState.Maximized, unshown.WindowState)
        _ini.WriteValue("FormMain", "WindowState", "Minimized")
        settings.RestoreWindowState(unshown)
        ' A saved Minimized state is not restored; the form comes back Normal.
        Assert.Equal(FormWindowState.Normal, unshown.WindowState)
    End Sub

    ' 2
    <Fact>
    Public Sub SwitchSite_LoadsThatSitesSettings()
        ' Section "03" belongs to combo index 2, the index plus one written with two digits.
        _ini.WriteValue("03", "TopPageUrl", "http://three.example/")
        _ini.WriteValue("03", "IncludeTime", "True")
        _ini.WriteValue("03", "UseSitemapValue", "False")
        Start()
        M(Of ComboBox)("comboSiteName").SelectedIndex = 2
        Assert.Equal("http://three.example/", CStr(Current("TopPageUrl")))
        ' IncludeTime switches the lastmod format from date only to date, time and offset.
        Assert.Equal("yyyy-MM-ddTHH:mm:sszzz", CStr(Current("LastmodFormat")))
        Assert.False(CBool(Current("UseSitemapValue")))
        M(Of ComboBox)("comboSiteName").SelectedIndex = 0
        ' Switching back reloads site 01, which has no keys, so the defaults return and the
        ' previous site's settings do not carry over.
        Assert.Equal("yyyy-MM-dd", CStr(Current("LastmodFormat")))
        Assert.True(CBool(Current("UseSitemapValue")))
    End Sub

    ' 3
    <Fact>
    Public Sub Settings_OkWritesCancelDoesNotAndInitializeResets()
        Start()
        ' The dialog is modal, so PerformClick blocks until the answer, run from the dialog's own
        ' message loop, presses OK.
        Dialogs.MessagesOf(Sub() M(Of Button)("buttonSetup").PerformClick(), Sub(dlg)
                                                                                Member.Get(Of TextBox)(dlg, "textSiteName").Text = "VB Site"
                                                                                Member.Get(Of TextBox)(dlg, "textTargetExtensions").Text = ".html, HTM;php"
                                                                                Member.Get(Of CheckBox)(dlg, "checkOutputChangefreq").Checked = False
                                                                                Dialogs.Click("OK")(dlg)
                                                                            End Sub)
        Assert.Equal("VB Site", M(Of ComboBox)("comboSiteName").Items(0))
        ' The typed ".html, HTM;php" is stored with dots dropped, with commas, semicolons and
        ' spaces reduced to single spaces, and with case kept.
        Assert.Equal("html HTM php", _ini.GetValue("01", "TargetExtensions", ""))
        Assert.Equal("html HTM php", CStr(Current("TargetExtensions")))
        Assert.Equal("False", _ini.GetValue("01", "OutputChangefreq", ""))
        Assert.False(CBool(Current("OutputChangefreq")))

        Dim reset As String = Nothing
        Dialogs.MessagesOf(Sub() Click("menuToolSetup"),
                           Sub(dlg)
                               Member.Get(Of TextBox)(dlg, "textSiteName").Text = "Not saved"
                               ' The reset button opens a confirmation while this answer is still
                               ' running; the timer finds it as the newest modal form and gives it
                               ' the queued Yes.
                               Dialogs.Click("設定を初期化")(dlg)
                               reset = Member.Get(Of TextBox)(dlg, "textTargetExtensions").Text
                               ' Cancel discards both the reset and the new site name, as the two
                               ' INI reads below confirm.
                               Dialogs.Click("キャンセル")(dlg)
                           End Sub,
                           Dialogs.Click("Yes"))
        Assert.Equal("html htm shtml shtm text txt asp aspx", reset)
        Assert.Equal("VB Site", _ini.GetValue("01", "SiteName", ""))
        Assert.Equal("html HTM php", _ini.GetValue("01", "TargetExtensions", ""))

        Dim picked As String = Nothing
        Dialogs.MessagesOf(Sub() Click("menuToolSetup"),
                           Sub(dlg)
                               Member.Get(Of TextBox)(dlg, "textSitemapLocalDirectory").Text = _dir
                               ' 選択 opens a folder dialog that the third answer confirms with OK;
                               ' the box still holding _dir afterwards shows it starts from the
                               ' typed folder and returns it unchanged.
                               Dialogs.Click("選択")(dlg)
                               picked = Member.Get(Of TextBox)(dlg, "textSitemapLocalDirectory").Text
                               Dialogs.Click("OK")(dlg)
                           End Sub,
                           Dialogs.Click("OK"))
        Assert.Equal(_dir, picked)
        ' OK writes the folder to the INI as typed.
        Assert.Equal(_dir, _ini.GetValue("01", "SitemapLocalDirectory", ""))
    End Sub

    ' 4
    <Fact>
    Public Sub Collect_FillsTheThreeTabs()
        Using web As WebSite = Site()
            web.Add("/sitemap.xml", SitemapXml("<url><loc>" & web.Root & "</loc><changefreq>weekly</changefreq><priority>0.8</priority></url>",
                                               "<url><loc>" & web.Root & "page1.html</loc><changefreq>Daily</changefreq><priority>0.50</priority></url>"))
            _ini.WriteValue("01", "SitemapUrl", web.Root & "sitemap.xml")
            ' Used for pages whose sitemap priority is not taken.
            _ini.WriteValue("01", "DefaultPriority", "0.2")
            Collect(web)
            ' The top page takes lastmod from its Last-Modified header, and changefreq and
            ' priority from the sitemap.
            Assert.Equal(New String() {web.Root, "2020-01-01", "weekly", "0.8", "Top"}, Row(Sitemap, web.Root))
            ' page1.html gets today's date because it sends no Last-Modified header. Its sitemap
            ' values "Daily" and "0.50" are not taken, so it falls back to monthly and to
            ' DefaultPriority 0.2.
            Assert.Equal(New String() {web.Root & "page1.html", DateTime.Now.ToString("yyyy-MM-dd"), "monthly", "0.2", "Page 1"}, Row(Sitemap, web.Root & "page1.html"))
            ' php is not among the default target extensions, so page2.php is crawled but left out
            ' of the sitemap list.
            Assert.Null(Row(Sitemap, web.Root & "page2.php"))
            Assert.Equal(New String() {web.Root & "missing.html", web.Root, "Not Found"}, Row(M(Of ListView)("listInternal"), web.Root & "missing.html"))
            Assert.Equal(New String() {"http://localhost:" & web.Port & "/ext.html", web.Root, "OK"}, Row(M(Of ListView)("listExternal"), "http://localhost:" & web.Port & "/ext.html"))
            ' Five internal pages are found: top, page1, page2.php, sub/ and missing.html. Only
            ' top, page1 and sub/ pass the extension and trailing-slash rules into the list, hence
            ' 3.
            Assert.Equal("合計ページ数: 5 / リストに表示されたページ数: 3", Status)
        End Using
        ' A second Collect creates a new form; this disposes the first so that only one stays
        ' open.
        _form.Dispose()

        ' A malformed link, an unreadable Last-Modified, a redirect into another folder and a short meta charset.
        Using web As New WebSite()
            web.Add("/", "<title>Top</title><a href=""http://[x"">bad</a> <a href=""old.html"">o</a> <a href=""latin.html"">l</a>", "not a date")
            web.Add("/old.html", "", Nothing, web.Root & "dir/new.html")
            web.Add("/dir/new.html", "<a href=""leaf.html"">leaf</a>")
            web.Add("/dir/leaf.html", "<title>Leaf</title>")
            web.Add("/latin.html", "<meta charset=""iso-8859-1""><title>Café</title>", Nothing, Nothing, "iso-8859-1")
            Collect(web)
            ' An unparseable Last-Modified value falls back to today's date.
            Assert.Equal(DateTime.Now.ToString("yyyy-MM-dd"), Row(Sitemap, web.Root)(1))
            ' old.html redirects into dir/, and leaf.html found on new.html resolves against the
            ' redirected address, so it is fetched as dir/leaf.html.
            Assert.Equal("OK", Row(M(Of ListView)("listInternal"), web.Root & "dir/leaf.html")(2))
            ' The server sends no charset in Content-Type, so the title decodes correctly only
            ' because the page's meta charset is honoured.
            Assert.Equal("Café", Row(Sitemap, web.Root & "latin.html")(4))
        End Using
    End Sub

    <Fact>
    Public Sub Collect_RulesForTopPageExtensionsSlashExternalAndUseSitemapValue()
        Start()
        ' With no TopPageUrl set, collecting leaves the list empty and raises no dialog that the
        ' test would have to answer.
        Click("menuToolCollect")
        Assert.Empty(Sitemap.Items)
        _form.Dispose()

        Using web As WebSite = Site()
            web.Add("/sitemap.xml", SitemapXml("<url><loc>" & web.Root & "</loc><changefreq>never</changefreq><priority>1.0</priority></url>"))
            _ini.WriteValue("01", "SitemapUrl", web.Root & "sitemap.xml")
            _ini.WriteValue("01", "UseSitemapValue", "False")
            _ini.WriteValue("01", "TargetExtensions", "php")
            _ini.WriteValue("01", "IncludeExternalDetailed", "False")
            Collect(web)
            ' UseSitemapValue False makes the sitemap's never and 1.0 give way to the defaults
            ' monthly and 0.5.
            Assert.Equal(New String() {"monthly", "0.5"}, Row(Sitemap, web.Root).Skip(2).Take(2))
            ' listInternal is filtered by extension too: with only php allowed, it keeps the top
            ' page, page2.php and sub/, and drops page1.html and missing.html.
            Assert.Equal(New String() {web.Root, web.Root & "page2.php", web.Root & "sub/"}, M(Of ListView)("listInternal").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s))
            ' ext.html fails the php filter, so nothing external is listed.
            Assert.Empty(M(Of ListView)("listExternal").Items)
            _form.Dispose()

            _ini.WriteValue("01", "TargetExtensions", "html")
            _ini.WriteValue("01", "IncludeEndsWithSlash", "False")
            _ini.WriteValue("01", "TopPageUrl", web.Root & "page1.html")
            ' Replaces page1's body on the running server; Add overwrites by path.
            web.Add("/page1.html", "<a href=""/"">top</a><a href=""sub/"">s</a><a href=""http://localhost:" & web.Port & "/ext.html"">e</a>")
            Start()
            Click("menuToolCollect")
            ' With trailing-slash pages excluded, neither "/" nor sub/ is listed, only the start
            ' page itself.
            Assert.Equal(New String() {web.Root & "page1.html"}, M(Of ListView)("listInternal").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            ' ext.html now passes the html filter and is listed, but with IncludeExternalDetailed
            ' still False in the INI its status is Unknown rather than OK.
            Assert.Equal("Unknown", M(Of ListView)("listExternal").Items(0).SubItems(2).Text)
        End Using
    End Sub

    <Fact>
    Public Sub Collect_EscAsksAndCancels()
        Using web As New WebSite()
            ' Each answer waits 150 ms, so walking the ten-page chain takes long enough for the
            ' Escape to land mid-crawl.
            web.Delay = 150
            For i As Integer = 0 To 9
                ' Each page links to the next one; the last one links to a page that does not
                ' exist.
                web.Add("/p" & i & ".html", "<a href=""p" & (i + 1) & ".html"">next</a>")
            Next
            _ini.WriteValue("01", "TopPageUrl", web.Root & "p0.html")
            Start()
            Dim sent As Boolean = False
            Dim esc As New Timer()
            esc.Interval = 50
            AddHandler esc.Tick, Sub()
                                     ' Sends Escape only once, and only while the form's private
                                     ' collecting flag is set.
                                     If sent OrElse Not M(Of Boolean)("collecting") Then Return
                                     sent = True
                                     ' OnKeyDown is protected, so it is called by reflection on
                                     ' the form itself.
                                     GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(_form, New Object() {New KeyEventArgs(Keys.Escape)})
                                 End Sub
            esc.Start()
            Dim messages = Dialogs.MessagesOf(Sub() Click("menuToolCollect"), Dialogs.Click("OK"))
            esc.Stop()
            Assert.Equal(New String() {"処理を中断していいですか。"}, messages)
            ' Between 1 and 9 items shows that the crawl started and was stopped before the chain
            ' ended.
            Assert.InRange(M(Of ListView)("listInternal").Items.Count, 1, 9)
        End Using
    End Sub

    ' 5
    <Fact>
    Public Sub SaveSitemap_WritesXmlAsTheFlagsSay()
        _ini.WriteValue("01", "OutputLastmod", "False")
        Start()
        AddRows("http://a.example/", "http://a.example/b.html")
        Dim file As String = Path.Combine(_dir, "sitemap.xml")
        ' Answers go in order: the save dialog gets the path and Save, then the completion message
        ' gets OK.
        Dim messages = Dialogs.MessagesOf(Sub() M(Of Button)("buttonSave").PerformClick(), Dialogs.File(file, "Save"), Dialogs.Click("OK"))
        Assert.Equal("ファイルを作成しました。", messages.Last())
        Assert.StartsWith("<?xml version=""1.0"" encoding=""UTF-8""?>", System.IO.File.ReadAllText(file))
        Dim doc As New XmlDocument()
        doc.Load(file)
        Assert.Equal("http://www.sitemaps.org/schemas/sitemap/0.9", doc.DocumentElement.NamespaceURI)
        ' OutputLastmod False drops lastmod, leaving loc, changefreq and priority in each url
        ' element.
        Assert.Equal(New String() {"loc", "changefreq", "priority"}, doc.DocumentElement.FirstChild.ChildNodes.Cast(Of XmlNode)().Select(Function(n) n.LocalName))
        Assert.Equal(2, doc.DocumentElement.ChildNodes.Count)

        Dim missing As String = Path.Combine(_dir, "missing", "sitemap.xml")
        ' Saving into a folder that does not exist shows an error instead of throwing.
        Assert.Equal("このファイルには保存できません。", Dialogs.MessagesOf(Sub() Click("menuFileSave"), Dialogs.File(missing, "Save"), Dialogs.Click("OK")).Last())
        ' The cursor is reset even when saving fails.
        Assert.Equal(Cursors.Default, _form.Cursor)
    End Sub

    <Fact>
    Public Sub SaveSitemap_EmptyListAndLightEditionLimit()
        Start()
        Assert.Equal(New String() {"サイトマップに出力するデータがありません。"}, Dialogs.MessagesOf(Sub() Click("menuFileSave"), Dialogs.Click("OK")))
        ' 51 rows are enough to trip the Light Edition limit.
        AddRows(Enumerable.Range(0, 51).Select(Function(i) "http://a.example/" & i).ToArray())
        Assert.Equal(New String() {"Light Edition で出力できるページ数を超えています。"}, Dialogs.MessagesOf(Sub() Click("menuFileSave"), Dialogs.Click("OK")))
    End Sub

    ' 6
    <Fact>
    Public Sub SaveUrlList_WritesOneLocPerLine()
        Start()
        AddRows("http://a.example/", "http://a.example/b.html")
        Dim file As String = Path.Combine(_dir, "urls.txt")
        Dialogs.MessagesOf(Sub() Click("menuFileSaveUrlList"), Dialogs.File(file, "Save"), Dialogs.Click("OK"))
        ' One loc per line, in list order, with no other columns.
        Assert.Equal(New String() {"http://a.example/", "http://a.example/b.html"}, System.IO.File.ReadAllLines(file))

        Dim missing As String = Path.Combine(_dir, "missing", "urls.txt")
        Assert.Equal("このファイルには保存できません。", Dialogs.MessagesOf(Sub() Click("menuFileSaveUrlList"), Dialogs.File(missing, "Save"), Dialogs.Click("OK")).Last())
        Assert.Equal(Cursors.Default, _form.Cursor)
    End Sub

    ' 7
    <Fact>
    Public Sub OpenSitemap_FillsTheSitemapTab()
        Dim file As String = Path.Combine(_dir, "existing.xml")
        System.IO.File.WriteAllText(file, SitemapXml("<url><loc>http://a.example/</loc><lastmod>2021-02-03</lastmod><changefreq>daily</changefreq><priority>0.7</priority></url>"))
        Start()
        Dialogs.MessagesOf(Sub() Click("menuFileOpen"), Dialogs.File(file, "Open"))
        ' Columns the file does not hold, such as the title, stay empty.
        Assert.Equal(New String() {"http://a.example/", "2021-02-03", "daily", "0.7", ""}, Row(Sitemap, "http://a.example/"))
        Assert.Equal("合計ページ数: 1 / リストに表示されたページ数: 1", Status)
    End Sub

    ' 8
    <Fact>
    Public Sub EditRows_SetValuesSelectAllAndDelete()
        Start()
        AddRows("http://a.example/1", "http://a.example/2", "http://a.example/3")
        Sitemap.Items(2).Selected = True
        ' Menu values apply only to selected rows; row 0 keeps monthly.
        Click("cmenuSmChangefreqHourly")
        Click("cmenuSmPriority01")
        Assert.Equal(New String() {"http://a.example/3", "2020-01-01", "hourly", "0.1", ""}, Row(Sitemap, "http://a.example/3"))
        Assert.Equal("monthly", Sitemap.Items(0).SubItems(2).Text)
        Sitemap.SelectedItems.Clear()
        ' Ctrl+A is delivered through the list's protected OnKeyDown, which the form's key
        ' handling selects all from.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Sitemap, New Object() {New KeyEventArgs(Keys.Control Or Keys.A)})
        Assert.Equal(3, Sitemap.SelectedItems.Count)
        Sitemap.SelectedItems.Clear()
        Click("cmenuSmSelectAll")
        Assert.Equal(3, Sitemap.SelectedItems.Count)
        Sitemap.Items(0).Selected = False
        ' Delete asks first; Yes removes the two selected rows.
        Dialogs.MessagesOf(Sub() Click("cmenuSmDelete"), Dialogs.Click("Yes"))
        Assert.Equal(New String() {"http://a.example/1"}, Sitemap.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Assert.EndsWith("リストに表示されたページ数: 1", Status)
    End Sub

    ' 10
    <Fact>
    Public Sub ClearLists_EmptiesEveryTab()
        Using web As WebSite = Site()
            Collect(web)
            ' One command clears all three tabs and resets both counters to 0.
            Click("menuToolClear")
            Assert.Empty(Sitemap.Items)
            Assert.Empty(M(Of ListView)("listInternal").Items)
            Assert.Empty(M(Of ListView)("listExternal").Items)
            Assert.Equal("合計ページ数: 0 / リストに表示されたページ数: 0", Status)
        End Using
    End Sub

    ' 11
    <Fact>
    Public Sub Proxy_MenuClearsAndRestoresTheDefaultProxy()
        ' Starts unchecked, so the first click turns the proxy off.
        _ini.WriteValue(Product, "menuToolWithoutProxy", "False")
        ' A known instance, so the test can check that the very same object comes back.
        WebRequest.DefaultWebProxy = New WebProxy()
        Dim before As IWebProxy = WebRequest.DefaultWebProxy
        Start()
        Click("menuToolWithoutProxy")
        ' Checked means requests use no proxy at all.
        Assert.Null(WebRequest.DefaultWebProxy)
        Click("menuToolWithoutProxy")
        Assert.Same(before, WebRequest.DefaultWebProxy)
        Dialogs.MessagesOf(Sub() Click("menuHelpUpdateCheck"), Dialogs.Click("OK"))
        ' Running the update check does not disturb the proxy setting.
        Assert.Same(before, WebRequest.DefaultWebProxy)
    End Sub

    ' 12
    <Fact>
    Public Sub Help_ReadmeUpdateCheckAndAbout()
        Dim readme As String = Application.StartupPath & "/Readme_Ja.txt"
        ' Moved away inside Try/Finally so the Readme is put back even if the assertion fails.
        System.IO.File.Move(readme, readme & ".moved")
        Try
            Start()
            Assert.Equal(New String() {"Readme ファイルが見つかりません。"}, Dialogs.MessagesOf(Sub() Click("menuHelpReadme"), Dialogs.Click("OK")))
        Finally
            System.IO.File.Move(readme & ".moved", readme)
        End Try
        Assert.Equal(New String() {"アップデート情報を取得できませんでした。"}, Dialogs.MessagesOf(Sub() Click("menuHelpUpdateCheck"), Dialogs.Click("OK")))

        ' product shadows nothing here; Product is the class constant, and VB names are not
        ' case-sensitive, so this local hides it only inside this test.
        Dim info As String = Nothing, product As String = Nothing
        Dialogs.MessagesOf(Sub() Click("menuHelpAbout"), Sub(dlg)
                                                             product = Member.Get(Of Label)(dlg, "labelProduct").Text
                                                             info = Member.Get(Of RichTextBox)(dlg, "richTextInfo").Text
                                                             Dialogs.Click("OK")(dlg)
                                                         End Sub)
        Assert.Equal("Sitemap Link Manager", product)
        Assert.Contains("開発環境 : Microsoft Visual Basic", info)
        Assert.Contains("グレード : Light Edition", info)
    End Sub

    <Fact>
    Public Sub UpdateCheck_ReadsTheEntryAndSaysLatestNewerOrUnreachable()
        Using web As New WebSite()
            Dim xml As String = "<?xml version=""1.0""?><updateinfo xmlns=""http://www.vendor.example/updateinfo""><item><id>018</id><name>SLM</name>" &
                                "<version>{0}</version><url>http://www.vendor.example/ja/soft/018.html</url><date>2026-12-01</date><message>Fixes.</message></item></updateinfo>"
            web.Add("/u.xml", String.Format(xml, "1.0.0.0"))
            ' An upper-case scheme is accepted.
            Dim check As New AwUpdateCheck("HTTP://127.0.0.1:" & web.Port & "/u.xml", Encoding.UTF8)
            Assert.Equal("2026-12-01", check.GetUpdateInfo("018").Date)
            ' An id that is not in the file gives empty strings, not Nothing.
            Assert.Equal("", check.GetUpdateInfo("017").Name)
            Assert.Equal(New String() {"このソフトウェアは最新版です。"}, Dialogs.MessagesOf(Sub() check.ExecuteUpdateCheck("018"), Dialogs.Click("OK")))
            web.Add("/u.xml", String.Format(xml, "2.0"))
            check = New AwUpdateCheck(web.Root & "u.xml", Encoding.UTF8)
            ' Newer versions ask whether to download; No stops there.
            Dim newer As String = Dialogs.MessagesOf(Sub() check.ExecuteUpdateCheck("018"), Dialogs.Click("No")).Single()
            Assert.StartsWith("このソフトウェアはアップデートされました。", newer)
            Assert.Contains("最新版のバージョン： 2.0", newer)
            Assert.EndsWith("ダウンロードしますか?", newer)
        End Using
        ' Nothing listens on this loopback port, so fetching fails and the unreachable message is
        ' shown.
        Dim gone As New AwUpdateCheck("http://127.0.0.1:9/u.xml", Encoding.UTF8)
        Assert.Equal(New String() {"アップデート情報を取得できませんでした。"}, Dialogs.MessagesOf(Sub() gone.ExecuteUpdateCheck("018"), Dialogs.Click("OK")))
    End Sub

    ' 13
    <Fact>
    Public Sub Close_WritesWindowColumnsSiteAndProxyToTheIni()
        _ini.WriteValue(Product, "menuToolWithoutProxy", "False")
        Start()
        M(Of ComboBox)("comboSiteName").SelectedIndex = 6
        Sitemap.Columns(4).Width = 222
        ' Toggling from the INI's False makes it True, which closing must write back.
        Click("menuToolWithoutProxy")
        Click("menuFileExit")
        Assert.Equal("6", _ini.GetValue(Product, "comboSiteNameSelectedIndex", ""))
        ' Column widths are saved as list name plus column index.
        Assert.Equal("222", _ini.GetValue(Product, "listSitemap4", ""))
        Assert.Equal("True", _ini.GetValue(Product, "menuToolWithoutProxy", ""))
        Assert.Equal("Normal", _ini.GetValue("FormMain", "WindowState", ""))
        ' Height is compared with the live form, which stays readable after closing.
        Assert.Equal(_form.Height.ToString(), _ini.GetValue("FormMain", "Height", ""))
    End Sub

End Class
