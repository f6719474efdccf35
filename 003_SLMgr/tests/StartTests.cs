/*
 * Opens the main form and checks that loading fills the site list and the current site, and that
 * both types come from one assembly built under 003_SLMgr.
 */
using System.Windows.Forms;
using SLMgr;
using TestSupport;
using Xunit;

/// <summary>003's Program starts 002's FormMain, which loads the site into 003's CurrentSiteValue.</summary>
public class StartTests
{
    [Fact]
    public void Start_FormMainRunsOn003sCurrentSiteValue()
    {
        using (FormMain form = new FormMain())
        {
            form.Show();
            // Pumps pending window messages before the assertions run.
            Application.DoEvents();
            Assert.Equal(10, Member.Get<ComboBox>(form, "comboSiteName").Items.Count);
            Assert.Equal("Site 01", CurrentSiteValue.SiteName);
            Assert.Same(typeof(FormMain).Assembly, typeof(CurrentSiteValue).Assembly);
            Assert.Contains("003_SLMgr", typeof(CurrentSiteValue).Assembly.Location);
        }
    }
}
