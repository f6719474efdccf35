/*
 * Serves an update-info XML file from a local test site and checks that AwUpdateCheck picks one
 * item by id. It also checks the message box for an up-to-date version, for a newer version, and
 * for a fetch that gets no reply.
 */
using System.Linq;
using System.Text;
using Telsano.AppCommon;
using TestSupport;
using Xunit;

/// <summary>Help > update check through the C# AwUpdateCheck that FormMain creates.</summary>
public class UpdateCheckTests
{
    /// <summary>
    /// Builds a two-item document in which only item 018 takes the given version, so a test can
    /// change what the check sees by serving this text again.
    /// </summary>
    public static string UpdateInfo(string version)
    {
        return "<?xml version=\"1.0\" encoding=\"UTF-8\"?><updateinfo xmlns=\"http://www.vendor.example/updateinfo\">"
            + "<item><id>017</id><name>Other</name><version>0.1</version></item>"
            + "<item><id>018</id><name>Sitemap Link Manager</name><version>" + version + "</version>"
            + "<url>http://www.vendor.example/ja/soft/018.html</url><date>2026-12-01</date><message>Fixes.</message></item></updateinfo>";
    }

    [Fact]
    public void UpdateCheck_ReadsTheEntryAndSaysLatestNewerOrUnreachable()
    {
        using (WebSite site = new WebSite())
        {
            site.Add("/updateinfo.xml", UpdateInfo("1.0.0.0"));
            AwUpdateCheck check = new AwUpdateCheck(site.Root + "updateinfo.xml", Encoding.UTF8);
            AwUpdateInfo info = check.GetUpdateInfo("018");
            Assert.Equal(new[] { "018", "Sitemap Link Manager", "1.0.0.0", "http://www.vendor.example/ja/soft/018.html", "2026-12-01", "Fixes." },
                new[] { info.Id, info.Name, info.Version, info.Url, info.Date, info.Message });
            // An id with no matching item yields an entry whose Name is empty rather than null.
            Assert.Equal("", check.GetUpdateInfo("999").Name);
            Assert.Equal(new[] { "このソフトウェアは最新版です。" }, Dialogs.MessagesOf(() => check.ExecuteUpdateCheck("018"), Dialogs.Click("OK")));

            site.Add("/updateinfo.xml", UpdateInfo("1.2"));
            check = new AwUpdateCheck(site.Root + "updateinfo.xml", Encoding.UTF8);
            // Answering No declines the download, and Single also proves that exactly one message
            // appeared.
            string newer = Dialogs.MessagesOf(() => check.ExecuteUpdateCheck("018"), Dialogs.Click("No")).Single();
            Assert.StartsWith("このソフトウェアはアップデートされました。", newer);
            Assert.Contains("最新版のバージョン： 1.2", newer);
            Assert.Contains("Fixes.", newer);
            Assert.EndsWith("ダウンロードしますか?", newer);
        }
        // Runs after the site has been disposed, against an address the test expects no reply
        // from.
        AwUpdateCheck gone = new AwUpdateCheck("http://127.0.0.1:9/updateinfo.xml", Encoding.UTF8);
        Assert.Equal(new[] { "アップデート情報を取得できませんでした。" }, Dialogs.MessagesOf(() => gone.ExecuteUpdateCheck("018"), Dialogs.Click("OK")));
    }
}
