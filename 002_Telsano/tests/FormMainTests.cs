/*
 * Drives the Sitemap Link Manager main window end to end under xUnit. Each test writes settings to
 * the ini file beside the test executable through AwIni, starts a FormMain, and clicks its menu
 * items and buttons, which it finds by private field name. Modal dialogs are answered through
 * Dialogs, and the test checks list views, status labels, saved files and ini values. Collection
 * tests point the form at a local WebSite that serves a small fixed set of pages. Tests share the
 * ini file and process-wide state such as the default web proxy, so the assembly attribute turns
 * off parallel runs and the constructor deletes the ini before every test.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using SLMgr;
using Telsano.Utility;
using TestSupport;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>The C# Sitemap Link Manager, through FormMain as Program creates it.</summary>
public class FormMainTests : IDisposable
{
    /// <summary>
    /// Also the ini section for application-wide keys such as the selected site index, column
    /// widths and the proxy menu state.
    /// </summary>
    const string Product = "Sitemap Link Manager";
    /// <summary>
    /// The tests rely on _ini and the form both reading and writing this one file;
    /// Settings_CancelWritesNothing checks that the file does not exist afterwards.
    /// </summary>
    static readonly string IniPath = Application.StartupPath + "/" + Product + ".ini";
    /// <summary>
    /// A format string, not a date: tests use it to build today's date, which the form shows for
    /// pages with no usable Last-Modified header.
    /// </summary>
    const string Today = "yyyy-MM-dd";
    readonly AwIni _ini = new AwIni();
    /// <summary>
    /// A fresh folder for each test instance, removed with everything in it by Dispose.
    /// </summary>
    readonly string _dir = Files.TempDir();
    /// <summary>
    /// Holds the form most recently started; Collect and the restart tests replace it after
    /// disposing the previous one.
    /// </summary>
    FormMain _form;

    public FormMainTests()
    {
        // Every test starts with no stored settings, so site sections and keys not written by the
        // test come back as the form's defaults. File.Delete does not throw when the file is
        // absent.
        File.Delete(IniPath);
    }

    public void Dispose()
    {
        // The form may already be gone, closed through menuFileExit or disposed midway by a test
        // that starts a second form.
        if (_form != null && !_form.IsDisposed) _form.Dispose();
        Directory.Delete(_dir, true);
    }

    FormMain Start()
    {
        // Each call builds a new form, so settings written to the ini before this call are what it
        // loads.
        _form = new FormMain();
        _form.Show();
        // Lets the form's Load handling and pending window messages run before the test reads
        // controls.
        Application.DoEvents();
        return _form;
    }

    /// <summary>
    /// Reads a private field of the current form by name through Member.Get. The type argument must
    /// match the field's type, as in M&lt;bool&gt;("_collecting").
    /// </summary>
    T M<T>(string name) { return Member.Get<T>(_form, name); }
    /// <summary>
    /// PerformClick raises the item's Click handler synchronously, so any modal dialog it opens
    /// must be answered by a Dialogs helper created beforehand.
    /// </summary>
    void Click(string item) { M<ToolStripItem>(item).PerformClick(); }
    void ClickButton(string button) { M<Button>(button).PerformClick(); }
    ListView List(string name) { return M<ListView>(name); }
    /// <summary>
    /// Joins both status labels with " / ", giving strings such as "合計ページ数: 2 / リストに表示されたページ数: 2"
    /// that tests compare whole or by their end.
    /// </summary>
    string Status { get { return M<ToolStripStatusLabel>("toolStripStatusLabelInfo1").Text + " / " + M<ToolStripStatusLabel>("toolStripStatusLabelInfo2").Text; } }

    /// <summary>
    /// Returns the sub-item texts of the first row whose first column equals loc, or null when no
    /// row matches. Tests use null to show that a page was left out.
    /// </summary>
    static string[] Row(ListView list, string loc)
    {
        ListViewItem item = list.Items.Cast<ListViewItem>().FirstOrDefault(i => i.Text == loc);
        return item == null ? null : item.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text).ToArray();
    }

    /// <summary>
    /// Fills the sitemap list directly, without collecting. Each row has five columns (loc,
    /// lastmod, changefreq, priority, title) with fixed values: lastmod 2020-01-01, changefreq
    /// monthly, priority 0.5 and an empty title.
    /// </summary>
    void AddRows(params string[] locs)
    {
        foreach (string loc in locs)
            List("listSitemap").Items.Add(new ListViewItem(new[] { loc, "2020-01-01", "monthly", "0.5", "" }));
    }

    /// <summary>
    /// The root links to page1.html, page2.php, sub/, missing.html (not served, so a 404), old.html
    /// (a redirect to page1.html) and ext.html. Only the root sends a Last-Modified header, so only
    /// its row carries 2020-01-01 while the other pages get today's date.
    /// </summary>
    static WebSite Site(string sitemap = null)
    {
        WebSite site = new WebSite();
        string ext = "http://localhost:" + site.Port + "/ext.html";
        site.Add("/", "<html><title>Top</title><a href=\"page1.html\">1</a> <a href=\"page2.php\">2</a> <a href=\"sub/\">s</a>"
            + " <a href=\"missing.html\">m</a> <a href=\"old.html\">o</a> <a href=\"" + ext + "\">e</a></html>", 200, "Wed, 01 Jan 2020 12:00:00 GMT");
        site.Add("/page1.html", "<title>Page 1</title><a href=\"/\">top</a>");
        site.Add("/page2.php", "<title>Php</title>");
        site.Add("/sub/", "<title>Sub</title>");
        site.Add("/ext.html", "<title>Ext</title>");
        // Set through Pages because Add cannot set RedirectTo.
        site.Pages["/old.html"] = new WebSite.Page { RedirectTo = site.Root + "page1.html" };
        if (sitemap != null) site.Add("/sitemap.xml", sitemap, 200);
        return site;
    }

    /// <summary>
    /// Takes the namespace as a parameter so tests can serve a sitemap in the default namespace or
    /// in a foreign one.
    /// </summary>
    static string Sitemap(string ns, params string[] urls)
    {
        return "<?xml version=\"1.0\" encoding=\"UTF-8\"?><urlset xmlns=\"" + ns + "\">" + string.Concat(urls) + "</urlset>";
    }

    /// <summary>
    /// A url entry without lastmod, so only changefreq and priority can come from the sitemap.
    /// </summary>
    static string Url(string loc, string changefreq, string priority)
    {
        return "<url><loc>" + loc + "</loc><changefreq>" + changefreq + "</changefreq><priority>" + priority + "</priority></url>";
    }

    /// <summary>
    /// Site settings are read when the form starts, so the top page URL is written before Start.
    /// The tests read the lists straight after the click, so they rely on the menu handler
    /// returning only when collection ends.
    /// </summary>
    void Collect(WebSite site)
    {
        _ini.WriteValue("01", "TopPageUrl", site.Root);
        Start();
        Click("menuToolCollect");
    }

    // 1
    [Fact]
    public void Start_ListsTenSitesAndRestoresSettings()
    {
        // Only site 03 gets a name and URL; the other nine sections are absent and must show as
        // "Site NN".
        _ini.WriteValue("03", "SiteName", "Shop");
        _ini.WriteValue("03", "TopPageUrl", "http://shop.example/");
        _ini.WriteValue(Product, "comboSiteNameSelectedIndex", "2");
        // Column width keys are the list's field name plus the column index, here column 0 of
        // listSitemap.
        _ini.WriteValue(Product, "listSitemap0", "123");
        _ini.WriteValue(Product, "menuToolWithoutProxy", "False");
        _ini.WriteValue("FormMain", "Width", "900");
        _ini.WriteValue("FormMain", "Height", "700");
        Start();

        ComboBox combo = M<ComboBox>("comboSiteName");
        Assert.Equal(10, combo.Items.Count);
        Assert.Equal("Site 01", combo.Items[0]);
        // Index 2 is site section 03: the sections are numbered from 01 while the combo is indexed
        // from 0.
        Assert.Equal("Shop", combo.Items[2]);
        Assert.Equal("Site 10", combo.Items[9]);
        Assert.Equal(2, combo.SelectedIndex);
        // The stored index selects site 03 at start, so that site's settings become current
        // without any user action.
        Assert.Equal("http://shop.example/", CurrentSiteValue.TopPageUrl);
        Assert.Equal(123, List("listSitemap").Columns[0].Width);
        Assert.False(M<ToolStripMenuItem>("menuToolWithoutProxy").Checked);
        Assert.Equal(new[] { 900, 700 }, new[] { _form.Width, _form.Height });
    }

    [Fact]
    public void Start_RestoresMaximizedStateAndNormalForAnythingElse()
    {
        // Xvfb has no window manager to maximize a shown window, so the state is read before Show.
        Form form = new Form { Name = "FormMain" };
        // The form is named FormMain to match the ini section the values are written to.
        _ini.WriteValue("FormMain", "WindowState", "Maximized");
        new AwFormSettings().RestoreWindowState(form);
        Assert.Equal(FormWindowState.Maximized, form.WindowState);
        // Any stored state other than Maximized, such as Minimized here, comes back as Normal.
        _ini.WriteValue("FormMain", "WindowState", "Minimized");
        new AwFormSettings().RestoreWindowState(form);
        Assert.Equal(FormWindowState.Normal, form.WindowState);
    }

    [Fact]
    public void Start_BadStoredIndexFallsBackToFirstSite()
    {
        // Ten sites give indexes 0 to 9, so 12 is out of range and the first site is selected
        // instead.
        _ini.WriteValue(Product, "comboSiteNameSelectedIndex", "12");
        Start();
        Assert.Equal(0, M<ComboBox>("comboSiteName").SelectedIndex);
    }

    // 2
    [Fact]
    public void SwitchSite_LoadsThatSitesSettings()
    {
        _ini.WriteValue("02", "TopPageUrl", "http://two.example/");
        // IncludeTime True selects the lastmod format with a time and zone offset.
        _ini.WriteValue("02", "IncludeTime", "True");
        _ini.WriteValue("02", "OutputPriority", "False");
        // An empty value that is present stays empty. Site 01 has no such key at all, so it gets
        // TargetExtensionsDefaultValue, as the end of this test shows.
        _ini.WriteValue("02", "TargetExtensions", "");
        Start();
        // No stored index, so the first site is selected; its section is absent and its top page
        // URL is empty.
        Assert.Equal("", CurrentSiteValue.TopPageUrl);

        // Changing the selection alone loads section 02 into CurrentSiteValue; no button is
        // involved.
        M<ComboBox>("comboSiteName").SelectedIndex = 1;
        Assert.Equal("http://two.example/", CurrentSiteValue.TopPageUrl);
        Assert.Equal(LastmodFormatValue.yyyyMMddTHHmmsszzz, CurrentSiteValue.LastmodFormat);
        Assert.False(CurrentSiteValue.OutputPriority);
        Assert.Equal("", CurrentSiteValue.TargetExtensions);

        // Going back to site 01 must reset every value to its default rather than keep site 02's
        // values.
        M<ComboBox>("comboSiteName").SelectedIndex = 0;
        Assert.Equal(LastmodFormatValue.yyyyMMdd, CurrentSiteValue.LastmodFormat);
        Assert.Equal(CurrentSiteValue.TargetExtensionsDefaultValue, CurrentSiteValue.TargetExtensions);
    }

    // 3
    [Fact]
    public void Settings_OkWritesEveryValueAndNormalisesExtensions()
    {
        Start();
        // The settings dialog opens modally inside ClickButton; the answer runs inside that
        // dialog, fills its controls and presses OK, after which ClickButton returns.
        Dialogs.Run(() => ClickButton("buttonSetup"), dlg =>
        {
            Member.Get<TextBox>(dlg, "textSiteName").Text = "My Site";
            Member.Get<TextBox>(dlg, "textTopPageUrl").Text = "http://my.example/";
            // Dots, commas, semicolons and spaces all act as separators and case is kept, so
            // ".html, HTM;php" is stored as "html HTM php".
            Member.Get<TextBox>(dlg, "textTargetExtensions").Text = ".html, HTM;php";
            // The check box has the inverse meaning of the stored value: checked writes
            // IncludeExternalDetailed as False.
            Member.Get<CheckBox>(dlg, "checkWithoutExternalStatus").Checked = true;
            Member.Get<CheckBox>(dlg, "checkIncludeTime").Checked = true;
            Member.Get<ComboBox>(dlg, "comboDefaultPriority").Text = "0.8";
            Member.Get<CheckBox>(dlg, "checkOutputLastmod").Checked = false;
            Dialogs.Click("OK")(dlg);
        });

        Assert.Equal("My Site", M<ComboBox>("comboSiteName").Items[0]);
        Assert.Equal("My Site", _ini.GetValue("01", "SiteName", ""));
        Assert.Equal("http://my.example/", _ini.GetValue("01", "TopPageUrl", ""));
        Assert.Equal("html HTM php", _ini.GetValue("01", "TargetExtensions", ""));
        Assert.Equal("html HTM php", CurrentSiteValue.TargetExtensions);
        Assert.Equal("False", _ini.GetValue("01", "IncludeExternalDetailed", ""));
        Assert.False(CurrentSiteValue.IncludeExternalDetailed);
        Assert.Equal("True", _ini.GetValue("01", "IncludeTime", ""));
        Assert.Equal(LastmodFormatValue.yyyyMMddTHHmmsszzz, CurrentSiteValue.LastmodFormat);
        Assert.Equal("0.8", _ini.GetValue("01", "DefaultPriority", ""));
        // Never touched in the dialog, yet written: OK stores every field, including defaults.
        Assert.Equal("monthly", _ini.GetValue("01", "DefaultChangefreq", ""));
        Assert.Equal("False", _ini.GetValue("01", "OutputLastmod", ""));
        Assert.Equal("True", _ini.GetValue("01", "OutputPriority", ""));

        // Input with no letters or digits saves an empty list.
        Dialogs.Run(() => Click("menuToolSetup"), dlg =>
        {
            // Reopening the dialog shows the values just saved.
            Assert.Equal("http://my.example/", Member.Get<TextBox>(dlg, "textTopPageUrl").Text);
            Member.Get<TextBox>(dlg, "textTargetExtensions").Text = " ., ;";
            Dialogs.Click("OK")(dlg);
        });
        // The "absent" fallback tells an empty stored value apart from a key that was never
        // written.
        Assert.Equal("", _ini.GetValue("01", "TargetExtensions", "absent"));
    }

    [Fact]
    public void Settings_CancelWritesNothing()
    {
        Start();
        Dialogs.Run(() => ClickButton("buttonSetup"), dlg =>
        {
            Member.Get<TextBox>(dlg, "textSiteName").Text = "Changed";
            Member.Get<TextBox>(dlg, "textTopPageUrl").Text = "http://changed.example/";
            // Closing by the cancel button must leave both the ini file and the in-memory settings
            // untouched.
            Dialogs.Click("キャンセル")(dlg);
        });
        Assert.False(File.Exists(IniPath));
        Assert.Equal("", CurrentSiteValue.TopPageUrl);
        Assert.Equal("Site 01", M<ComboBox>("comboSiteName").Items[0]);
    }

    [Fact]
    public void Settings_InitializeResetsControlsOnlyAfterYes()
    {
        _ini.WriteValue("01", "TopPageUrl", "http://kept.example/");
        _ini.WriteValue("01", "DefaultChangefreq", "daily");
        Start();
        string afterNo = null, afterYes = null, changefreq = null;
        // The first answer goes to the settings dialog. Each initialize click inside it opens a
        // confirmation box, answered in turn by the next queued answers: No, then Yes.
        Dialogs.Run(() => ClickButton("buttonSetup"),
            dlg =>
            {
                Dialogs.Click("設定を初期化")(dlg);
                afterNo = Member.Get<TextBox>(dlg, "textTopPageUrl").Text;
                Dialogs.Click("設定を初期化")(dlg);
                afterYes = Member.Get<TextBox>(dlg, "textTopPageUrl").Text;
                changefreq = Member.Get<ComboBox>(dlg, "comboDefaultChangefreq").Text;
                Dialogs.Click("キャンセル")(dlg);
            },
            Dialogs.Click("No"),
            Dialogs.Click("Yes"));
        Assert.Equal("http://kept.example/", afterNo);
        Assert.Equal("", afterYes);
        // After Yes the controls show the defaults again; here the stored daily becomes monthly.
        Assert.Equal("monthly", changefreq);
        // Initializing only resets the dialog's controls; since the dialog is then cancelled, the
        // ini keeps its value.
        Assert.Equal("http://kept.example/", _ini.GetValue("01", "TopPageUrl", ""));
    }

    [Fact]
    public void Settings_SelectPicksTheLocalFolder()
    {
        Start();
        string picked = null;
        Dialogs.Run(() => ClickButton("buttonSetup"),
            dlg =>
            {
                Member.Get<TextBox>(dlg, "textSitemapLocalDirectory").Text = _dir;
                // Opens a folder browser, answered by the trailing Click("OK"). Its starting
                // folder is the text box value, so confirming it keeps the same path.
                Dialogs.Click("選択")(dlg);
                picked = Member.Get<TextBox>(dlg, "textSitemapLocalDirectory").Text;
                Dialogs.Click("OK")(dlg);
            },
            Dialogs.Click("OK"));
        Assert.Equal(_dir, picked);
        Assert.Equal(_dir, CurrentSiteValue.SitemapLocalDirectory);
    }

    // 4
    [Fact]
    public void Collect_FillsTheThreeTabs()
    {
        using (WebSite site = Site())
        {
            // Root is listed in the sitemap as weekly and 0.8, which must override the defaults.
            // Its lastmod still comes from the Last-Modified header.
            site.Pages["/sitemap.xml"] = new WebSite.Page { Body = Sitemap(CurrentSiteValue.XmlnsDefaultValue, Url(site.Root, "weekly", "0.8")) };
            _ini.WriteValue("01", "SitemapUrl", site.Root + "sitemap.xml");
            Collect(site);

            string root = site.Root, today = DateTime.Now.ToString(Today);
            ListView sitemap = List("listSitemap"), internalList = List("listInternal"), external = List("listExternal");
            Assert.Equal(new[] { root, "2020-01-01", "weekly", "0.8", "Top" }, Row(sitemap, root));
            // page1.html is not in the sitemap, so it gets today's date and the site defaults
            // monthly and 0.5.
            Assert.Equal(new[] { root + "page1.html", today, "monthly", "0.5", "Page 1" }, Row(sitemap, root + "page1.html"));
            Assert.Equal("Sub", Row(sitemap, root + "sub/")[4]);
            // A 404 page is shown on the internal tab but not in the sitemap.
            Assert.Null(Row(sitemap, root + "missing.html"));
            // Left out under the default target extensions; the target extension test sets php to
            // include it.
            Assert.Null(Row(sitemap, root + "page2.php"));

            // Internal rows are the link, the page it was found on, and a status text.
            Assert.Equal(new[] { root + "missing.html", root, "Not Found" }, Row(internalList, root + "missing.html"));
            Assert.Equal("OK Redirected", Row(internalList, root + "old.html")[2]);
            Assert.Equal(new[] { root + "page1.html", root, "OK" }, Row(internalList, root + "page1.html"));
            // Exactly one external row; it is checked and reported OK because detailed external
            // status is on by default.
            Assert.Equal(new[] { "http://localhost:" + site.Port + "/ext.html", root, "OK" }, external.Items.Cast<ListViewItem>()
                .Select(i => new[] { i.SubItems[0].Text, i.SubItems[1].Text, i.SubItems[2].Text }).Single());

            int total = internalList.Items.Count + external.Items.Count;
            // The first label counts internal plus external links; the second counts the rows
            // shown in the list.
            Assert.Equal("合計ページ数: " + total + " / リストに表示されたページ数: " + sitemap.Items.Count, Status);
            M<TabControl>("tabControl1").SelectedIndex = 1;
            // Selecting the internal tab makes the second label count that tab's rows.
            Assert.EndsWith(": " + internalList.Items.Count, Status);
        }
        // Disposed so the second Collect can start a fresh form on a new site.
        _form.Dispose();

        // A malformed link, an unreadable Last-Modified, a redirect into another folder and a short meta charset.
        using (WebSite site = new WebSite())
        {
            site.Add("/", "<title>Top</title><a href=\"http://[x\">bad</a> <a href=\"old.html\">o</a> <a href=\"latin.html\">l</a>", 200, "not a date");
            site.Pages["/old.html"] = new WebSite.Page { RedirectTo = site.Root + "dir/new.html" };
            site.Add("/dir/new.html", "<a href=\"leaf.html\">leaf</a>");
            site.Add("/dir/leaf.html", "<title>Leaf</title>");
            // The response's Content-Type has no charset, so only the meta tag can make the title
            // decode as Café.
            site.Pages["/latin.html"] = new WebSite.Page { Body = "<meta charset=\"iso-8859-1\"><title>Café</title>", Encoding = Encoding.GetEncoding("iso-8859-1") };
            Collect(site);
            Assert.Equal(DateTime.Now.ToString(Today), Row(List("listSitemap"), site.Root)[1]);
            Assert.Equal("OK", Row(List("listInternal"), site.Root + "dir/leaf.html")[2]);
            Assert.Equal("Café", Row(List("listSitemap"), site.Root + "latin.html")[4]);
        }
    }

    [Fact]
    public void Collect_WithoutTopPageUrlDoesNothing()
    {
        Start();
        AddRows("http://kept.example/");
        // With an empty top page URL, the manually added row survives: the list is not even
        // cleared.
        ClickButton("buttonCollect");
        Assert.Single(List("listSitemap").Items.Cast<ListViewItem>());
    }

    [Fact]
    public void Collect_ExistingSitemapValuesFallBackToSiteDefaults()
    {
        using (WebSite site = Site())
        {
            site.Pages["/sitemap.xml"] = new WebSite.Page { Body = Sitemap("http://other.example/ns",
                Url(site.Root, "Daily", "0.50"), Url(site.Root + "page1.html", "never", "1.0")) };
            _ini.WriteValue("01", "SitemapUrl", site.Root + "sitemap.xml");
            _ini.WriteValue("01", "DefaultChangefreq", "yearly");
            _ini.WriteValue("01", "DefaultPriority", "0.3");
            Collect(site);
            ListView sitemap = List("listSitemap");
            Assert.Equal(new[] { "yearly", "0.3" }, Row(sitemap, site.Root).Skip(2).Take(2));
            Assert.Equal(new[] { "never", "1.0" }, Row(sitemap, site.Root + "page1.html").Skip(2).Take(2));
            // sub/ is not in the sitemap at all, so it gets the site defaults.
            Assert.Equal(new[] { "yearly", "0.3" }, Row(sitemap, site.Root + "sub/").Skip(2).Take(2));
            _form.Dispose();

            // With sitemap values turned off, even page1's valid never and 1.0 give way to the
            // defaults.
            _ini.WriteValue("01", "UseSitemapValue", "False");
            Collect(site);
            Assert.Equal(new[] { "yearly", "0.3" }, Row(List("listSitemap"), site.Root + "page1.html").Skip(2).Take(2));
            _form.Dispose();

            _ini.WriteValue("01", "UseSitemapValue", "True");
            // A truncated document that cannot be parsed; collection still runs and every row
            // falls back to the defaults.
            site.Pages["/sitemap.xml"].Body = "<urlset><url>";
            Collect(site);
            Assert.Equal(new[] { "yearly", "0.3" }, Row(List("listSitemap"), site.Root + "page1.html").Skip(2).Take(2));
        }
    }

    [Fact]
    public void Collect_FollowsOnlyTargetExtensionsAndTrailingSlashWhenOn()
    {
        using (WebSite site = Site())
        {
            _ini.WriteValue("01", "TargetExtensions", "php");
            // Only php and paths ending in a slash are followed, so the internal list is the root,
            // page2.php and sub/. ext.html is not a target either, so the external list stays
            // empty.
            _ini.WriteValue("01", "IncludeEndsWithSlash", "True");
            Collect(site);
            // Sorted because the test does not depend on crawl order.
            string[] locs = List("listInternal").Items.Cast<ListViewItem>().Select(i => i.Text).OrderBy(s => s).ToArray();
            Assert.Equal(new[] { site.Root, site.Root + "page2.php", site.Root + "sub/" }, locs);
            Assert.Empty(List("listExternal").Items);
            _form.Dispose();

            _ini.WriteValue("01", "TargetExtensions", "html");
            _ini.WriteValue("01", "IncludeEndsWithSlash", "False");
            // Started without Collect, which would overwrite this top page URL. page1.html links
            // only to "/", which ends in a slash and is not followed here, so page1.html is the
            // only entry.
            _ini.WriteValue("01", "TopPageUrl", site.Root + "page1.html");
            Start();
            Click("menuToolCollect");
            locs = List("listInternal").Items.Cast<ListViewItem>().Select(i => i.Text).ToArray();
            Assert.Equal(new[] { site.Root + "page1.html" }, locs);
        }
    }

    [Fact]
    public void Collect_ExternalStatusOffGivesUnknown()
    {
        using (WebSite site = Site())
        {
            // With detailed status off, external links are listed as Unknown.
            _ini.WriteValue("01", "IncludeExternalDetailed", "False");
            Collect(site);
            Assert.Equal("Unknown", List("listExternal").Items[0].SubItems[2].Text);
        }
    }

    [Fact]
    public void Collect_EscAsksAndCancels()
    {
        using (WebSite site = new WebSite())
        {
            // A chain p0 to p10, each page delayed 150 ms, so a full crawl takes well over a
            // second and Esc arrives midway. p10 is never added and returns 404.
            for (int i = 0; i < 10; i++)
                site.Pages["/p" + i + ".html"] = new WebSite.Page { Body = "<a href=\"p" + (i + 1) + ".html\">next</a>", Delay = 150 };
            _ini.WriteValue("01", "TopPageUrl", site.Root + "p0.html");
            Start();
            bool sent = false;
            // A WinForms timer, so it ticks on the UI thread while the collect click is still
            // running. That requires the form to process messages during the crawl.
            Timer esc = new Timer { Interval = 50 };
            esc.Tick += (s, e) =>
            {
                // Waits for the form's own collecting flag; sent keeps Esc from being delivered
                // twice.
                if (sent || !M<bool>("_collecting")) return;
                sent = true;
                Assert.EndsWith("Esc = 中断", Status);
                // OnKeyDown is protected, so it is invoked by reflection to deliver Esc as if from
                // the keyboard.
                typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(_form, new object[] { new KeyEventArgs(Keys.Escape) });
            };
            esc.Start();
            // The only message box is the abort question, answered OK; messages.Single() fails if
            // any other box appears.
            var messages = Dialogs.MessagesOf(() => Click("menuToolCollect"), Dialogs.Click("OK"));
            esc.Stop();
            Assert.Equal("処理を中断していいですか。", messages.Single());
            // At least one page was listed and the crawl stopped before all ten.
            Assert.InRange(List("listInternal").Items.Count, 1, 9);
        }
    }

    // 5
    [Fact]
    public void SaveSitemap_WritesUtf8XmlInTheSitesNamespaceAndReplacesAFile()
    {
        _ini.WriteValue("01", "Xmlns", "http://example.org/schema");
        // With changefreq off, each url holds only loc, lastmod and priority, as checked below.
        _ini.WriteValue("01", "OutputChangefreq", "False");
        Start();
        AddRows("http://a.example/", "http://a.example/b.html");
        string path = Path.Combine(_dir, "sitemap.xml");
        // A file longer than the output: leftover x's would make the XML load fail unless the old
        // file is fully replaced.
        File.WriteAllText(path, new string('x', 5000));

        // The file dialog gets the path, then the two OK answers cover the message boxes that
        // follow; the last one is the created notice.
        var messages = Dialogs.MessagesOf(() => ClickButton("buttonSave"), Dialogs.File(path, "Save"), Dialogs.Click("OK"), Dialogs.Click("OK"));

        Assert.Equal("ファイルを作成しました。", messages.Last());
        byte[] bytes = File.ReadAllBytes(path);
        Assert.StartsWith("<?xml version=\"1.0\" encoding=\"UTF-8\"?>", Encoding.UTF8.GetString(bytes));
        // 0xEF would be the first byte of a UTF-8 byte order mark; the file must start directly
        // with the XML declaration.
        Assert.NotEqual(0xEF, bytes[0]);
        XmlDocument doc = new XmlDocument();
        doc.Load(path);
        Assert.Equal("urlset", doc.DocumentElement.LocalName);
        Assert.Equal("http://example.org/schema", doc.DocumentElement.NamespaceURI);
        XmlNodeList urls = doc.DocumentElement.ChildNodes;
        Assert.Equal(2, urls.Count);
        Assert.Equal(new[] { "loc", "lastmod", "priority" }, urls[0].ChildNodes.Cast<XmlNode>().Select(n => n.LocalName));
        Assert.Equal("http://a.example/b.html", urls[1]["loc"].InnerText);
        Assert.Equal("0.5", urls[1]["priority"].InnerText);

        string missing = Path.Combine(_dir, "missing", "sitemap.xml");
        // A folder that does not exist cannot be written; the form reports it and must restore the
        // default cursor.
        Assert.Equal("このファイルには保存できません。", Dialogs.MessagesOf(() => ClickButton("buttonSave"), Dialogs.File(missing, "Save"), Dialogs.Click("OK")).Last());
        Assert.Equal(Cursors.Default, _form.Cursor);
    }

    [Fact]
    public void SaveSitemap_EmptyListAndLightEditionLimitStopWithAMessage()
    {
        Start();
        Assert.Equal(new[] { "サイトマップに出力するデータがありません。" }, Dialogs.MessagesOf(() => Click("menuFileSave"), Dialogs.Click("OK")));

        // 51 rows exceed the Light Edition limit; after removing one, 50 rows save, so 50 is
        // allowed.
        AddRows(Enumerable.Range(0, 51).Select(i => "http://a.example/" + i + ".html").ToArray());
        Assert.Equal(new[] { "Light Edition で出力できるページ数を超えています。" }, Dialogs.MessagesOf(() => Click("menuFileSave"), Dialogs.Click("OK")));

        List("listSitemap").Items.RemoveAt(0);
        string path = Path.Combine(_dir, "fifty.xml");
        Dialogs.Run(() => Click("menuFileSave"), Dialogs.File(path, "Save"), Dialogs.Click("OK"));
        XmlDocument doc = new XmlDocument();
        doc.Load(path);
        Assert.Equal(50, doc.DocumentElement.ChildNodes.Count);
    }

    // 6
    [Fact]
    public void SaveUrlList_WritesOneLocPerLine()
    {
        Start();
        AddRows("http://a.example/", "http://a.example/b.html");
        string path = Path.Combine(_dir, "urls.txt");
        var messages = Dialogs.MessagesOf(() => Click("menuFileSaveUrlList"), Dialogs.File(path, "Save"), Dialogs.Click("OK"));
        Assert.Equal("ファイルを作成しました。", messages.Last());
        Assert.Equal(new[] { "http://a.example/", "http://a.example/b.html" }, File.ReadAllLines(path));

        string missing = Path.Combine(_dir, "missing", "urls.txt");
        Assert.Equal("このファイルには保存できません。", Dialogs.MessagesOf(() => Click("menuFileSaveUrlList"), Dialogs.File(missing, "Save"), Dialogs.Click("OK")).Last());
        Assert.Equal(Cursors.Default, _form.Cursor);
    }

    // 7
    [Fact]
    public void OpenSitemap_FillsTheSitemapTabAndCounts()
    {
        string path = Path.Combine(_dir, "existing.xml");
        File.WriteAllText(path, Sitemap(CurrentSiteValue.XmlnsDefaultValue,
            "<url><loc>http://a.example/</loc><lastmod>2021-02-03</lastmod><changefreq>daily</changefreq><priority>0.7</priority></url>",
            "<url><loc>http://a.example/x.html</loc></url>"));
        Start();
        Dialogs.Run(() => Click("menuFileOpen"), Dialogs.File(path, "Open"));
        ListView sitemap = List("listSitemap");
        Assert.Equal(new[] { "http://a.example/", "2021-02-03", "daily", "0.7", "" }, Row(sitemap, "http://a.example/"));
        // Missing lastmod, changefreq and priority are shown as empty strings rather than
        // defaults.
        Assert.Equal(new[] { "http://a.example/x.html", "", "", "", "" }, Row(sitemap, "http://a.example/x.html"));
        // Without a crawl, the total equals the number of rows opened.
        Assert.Equal("合計ページ数: 2 / リストに表示されたページ数: 2", Status);
    }

    // 8
    [Fact]
    public void EditRows_SetValuesSelectAllAndDelete()
    {
        Start();
        AddRows("http://a.example/1", "http://a.example/2", "http://a.example/3");
        ListView sitemap = List("listSitemap");
        sitemap.Items[0].Selected = true;
        sitemap.Items[1].Selected = true;
        // Context menu values apply only to the selected rows, so the third row keeps monthly and
        // 0.5.
        Click("cmenuSmChangefreqDaily");
        Click("cmenuSmPriority09");
        Assert.Equal(new[] { "daily", "daily", "monthly" }, sitemap.Items.Cast<ListViewItem>().Select(i => i.SubItems[2].Text));
        Assert.Equal(new[] { "0.9", "0.9", "0.5" }, sitemap.Items.Cast<ListViewItem>().Select(i => i.SubItems[3].Text));

        Click("cmenuSmSelectAll");
        Assert.Equal(3, sitemap.SelectedItems.Count);
        sitemap.SelectedItems.Clear();
        // Ctrl+A sent to the list view itself must select all rows, like the menu item.
        typeof(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance)
            .Invoke(sitemap, new object[] { new KeyEventArgs(Keys.Control | Keys.A) });
        Assert.Equal(3, sitemap.SelectedItems.Count);

        sitemap.SelectedItems.Clear();
        sitemap.Items[1].Selected = true;
        sitemap.Items[2].Selected = true;
        // Delete asks first: No keeps all three rows, and Yes removes only the selected two.
        Dialogs.Run(() => Click("cmenuSmDelete"), Dialogs.Click("No"));
        Assert.Equal(3, sitemap.Items.Count);
        Dialogs.Run(() => Click("cmenuSmDelete"), Dialogs.Click("Yes"));
        Assert.Equal(new[] { "http://a.example/1" }, sitemap.Items.Cast<ListViewItem>().Select(i => i.Text));
        Assert.EndsWith("リストに表示されたページ数: 1", Status);
    }

    // 10
    [Fact]
    public void ClearLists_EmptiesEveryTab()
    {
        using (WebSite site = Site())
        {
            Collect(site);
            // Clearing after a real collection must empty all three tabs and reset both counts.
            Click("menuToolClear");
            Assert.Empty(List("listSitemap").Items);
            Assert.Empty(List("listInternal").Items);
            Assert.Empty(List("listExternal").Items);
            Assert.Equal("合計ページ数: 0 / リストに表示されたページ数: 0", Status);
        }
    }

    // 11
    [Fact]
    public void Proxy_MenuClearsAndRestoresTheDefaultProxy()
    {
        // Stored False, so the menu starts unchecked and the first click turns proxy use off.
        _ini.WriteValue(Product, "menuToolWithoutProxy", "False");
        IWebProxy before = WebRequest.DefaultWebProxy;
        Start();
        Click("menuToolWithoutProxy");
        Assert.Null(WebRequest.DefaultWebProxy);
        Click("menuToolWithoutProxy");
        // Turning it back on must restore the exact proxy object that was there before, not a new
        // one.
        Assert.Same(before, WebRequest.DefaultWebProxy);
    }

    // 12
    [Fact]
    public void Help_ReadmeMissingAndUpdateCheckUnreachableSayWhy()
    {
        string readme = Application.StartupPath + "/Readme_Ja.txt", moved = readme + ".moved";
        // The readme beside the executable is moved aside and always moved back in finally, so
        // later tests still find it.
        File.Move(readme, moved);
        try
        {
            Start();
            Assert.Equal(new[] { "Readme ファイルが見つかりません。" }, Dialogs.MessagesOf(() => Click("menuHelpReadme"), Dialogs.Click("OK")));
        }
        finally { File.Move(moved, readme); }
        // The test expects the update source to be unreachable where tests run.
        Assert.Equal(new[] { "アップデート情報を取得できませんでした。" }, Dialogs.MessagesOf(() => Click("menuHelpUpdateCheck"), Dialogs.Click("OK")));
    }

    [Fact]
    public void Help_AboutShowsProductVersionEditionAndCopyright()
    {
        Start();
        string product = null, version = null, info = null, copyright = null;
        Dialogs.Run(() => Click("menuHelpAbout"), dlg =>
        {
            product = Member.Get<Label>(dlg, "labelProduct").Text;
            version = Member.Get<Label>(dlg, "labelVersion").Text;
            info = Member.Get<RichTextBox>(dlg, "richTextInfo").Text;
            copyright = Member.Get<LinkLabel>(dlg, "linkLabelCopyright").Text;
            Dialogs.Click("OK")(dlg);
        });
        Assert.Equal("Sitemap Link Manager", product);
        Assert.Equal("1.0.0.0", version);
        Assert.Contains("グレード : Light Edition", info);
        Assert.Contains("開発環境 : Microsoft Visual C#", info);
        Assert.Contains("動作環境 : Microsoft .NET Framework 2.0", info);
        Assert.Equal("Copyright (C) Telsano", copyright);
    }

    // 13
    [Fact]
    public void Close_WritesWindowColumnsSiteAndProxyToTheIni()
    {
        _ini.WriteValue(Product, "menuToolWithoutProxy", "False");
        Start();
        M<ComboBox>("comboSiteName").SelectedIndex = 4;
        // Stored under the key listExternal2, the list name plus column index.
        List("listExternal").Columns[2].Width = 77;
        Click("menuToolWithoutProxy");
        _form.Left = 21;
        // Exit closes the form, whose closing writes the settings checked below.
        Click("menuFileExit");

        Assert.True(_form.IsDisposed);
        Assert.Equal("4", _ini.GetValue(Product, "comboSiteNameSelectedIndex", ""));
        Assert.Equal("77", _ini.GetValue(Product, "listExternal2", ""));
        Assert.Equal("True", _ini.GetValue(Product, "menuToolWithoutProxy", ""));
        Assert.Equal("Normal", _ini.GetValue("FormMain", "WindowState", ""));
        Assert.Equal("21", _ini.GetValue("FormMain", "Left", ""));
        Assert.Equal(_form.Width.ToString(), _ini.GetValue("FormMain", "Width", ""));
    }
}
