/*
 * A Windows Forms front end that crawls one of ten configured sites, sorts the collected pages
 * into a sitemap list, an internal-page list and an external-page list, lets the user edit the
 * change frequency and priority of sitemap rows, and saves the rows as sitemap XML or as a plain
 * URL list. It can also load an existing sitemap file into the sitemap list for editing. Per-site
 * settings are read from the ini store into CurrentSiteValue by loadCurrentSiteValue, and every
 * crawl, save and lookup reads them from there. The page counters and the three busy flags are
 * shared state, and updateStatus turns them into the status bar text. The ordering that matters is
 * in FormMain_Load, which restores settings and selects a site before it subscribes to the
 * crawler's progress event, and in menuToolCollect_Click, which crawls first, then loads the
 * site's published sitemap, and only then fills the lists.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using System.Net;
using System.Windows.Forms;
using System.IO;

using Telsano.CustomControl;
using Telsano.Website;
using Telsano.Utility;
using Telsano.IO;

namespace SLMgr
{
	public class FormMain : Form
	{
		/// <summary>
		/// Element names of a sitemap document. File loading compares them against reader names,
		/// saving writes them as element names, and the lookup of an existing sitemap compares them
		/// against child node names.
		/// </summary>
		private class sitemapNodeName
		{
			public const string
					 Urlset = "urlset",
					 Url = "url",
					 Loc = "loc",
					 Lastmod = "lastmod",
					 Changefreq = "changefreq",
					 Priority = "priority";
		}
		/// <summary>
		/// Sub-item positions in listSitemap rows. They must follow the order in which the designer
		/// adds the sitemap column headers: URL, last modified, frequency, priority, title.
		/// </summary>
		private class sitemapListColumnIndex
		{
			public const int
					 loc = 0,
					 lastmod = 1,
					 changefreq = 2,
					 priority = 3,
					 title = 4;
		}
		/// <summary>
		/// Values read from one url entry. Every field starts as an empty string, so a missing
		/// element gives a blank cell, and in getExistingSitemapPageData it fails validation and is
		/// replaced by the site default.
		/// </summary>
		private class sitemapPageData
		{
			public string
					 Loc = "",
					 Lastmod = "",
					 Changefreq = "",
					 Priority = "";
		}

		/// <summary>
		/// Number of site slots offered in the combo box. Slot indexes 0 to 9 become ini section
		/// ids "01" to "10" through getSiteId.
		/// </summary>
		private const int
				SITE_COUNT = 10;
		/// <summary>
		/// Light edition refuses to save when the sitemap list holds more rows than this. Exactly
		/// 50 rows still save, and 51 rows are refused.
		/// </summary>
		private const int
				LE_MAX_PAGE_COUNT = 50;

		/// <summary>
		/// Crawler whose results are read after ExecuteCollect returns. Its PageDataAdded event
		/// keeps the total page count current while the crawl runs.
		/// </summary>
		private AwWebsiteAnalyze
				_websiteAnalyze = new AwWebsiteAnalyze();
		private AwIni
				_ini = new AwIni();
		/// <summary>
		/// Sitemap fetched from the site's SitemapUrl on each crawl. When its InnerXml is empty,
		/// getExistingSitemapPageData treats it as absent.
		/// </summary>
		private XmlDocument
				_existingSitemap = new XmlDocument();
		/// <summary>
		/// Proxy captured at construction, so it can be put back after the user or the update check
		/// sets the default proxy to null.
		/// </summary>
		private IWebProxy
				_proxy;

		/// <summary>
		/// Row counts shown in the status bar. clearCollectedPageData resets all five, and file
		/// loading, crawling and deleting each raise or recount their own.
		/// </summary>
		private int
				_sitemapPageCount,
				_internalPageCount,
				_externalPageCount,
				_totalPageCount,
				_listedPageCount;
		/// <summary>
		/// Busy flags that decide what the second status label shows. In updateStatus, collecting
		/// is checked first, then listing, then file loading.
		/// </summary>
		private bool
				_collecting,
				_listing,
				_fileloading;
		/// <summary>
		/// Prefix bound to the sitemap root's namespace. XPath 1.0 cannot match elements in a
		/// default namespace without a prefix, so lookups use "ns:loc".
		/// </summary>
		private string
				_existingSitemapNsPrefix = "ns";
		/// <summary>
		/// Built in loadExistingSitemap from the fetched document's name table, and used only by
		/// getExistingSitemapPageData.
		/// </summary>
		private XmlNamespaceManager
				_existingSitemapNsmgr;

		public FormMain()
		{
			this.InitializeComponent();

			// Read before any menu handler can replace the process-wide default, so this holds the
			// system proxy.
			_proxy = WebRequest.DefaultWebProxy;
		}

		private void FormMain_Load(object sender, EventArgs e)
		{
			string applicationName = Application.ProductName;
			// In Light edition the list headers are set so they cannot be clicked. The other
			// editions keep the designer setting.
			switch (AppInfo.AppValue.Edition) {
			case AppInfo.AppEdition.LightEdition:
				this.listSitemap.HeaderStyle = ColumnHeaderStyle.Nonclickable;
				this.listInternal.HeaderStyle = ColumnHeaderStyle.Nonclickable;
				this.listExternal.HeaderStyle = ColumnHeaderStyle.Nonclickable;
				break;
			case AppInfo.AppEdition.StandardEdition:
				break;
			default:
				break;
			}

			AwFormSettings formSettings = new AwFormSettings();
			formSettings.RestoreWindowState(this);
			formSettings.RestoreLocation(this);
			formSettings.RestoreSize(this);

			// Each slot shows its stored site name, or "Site 01" through "Site 10" when the ini
			// has none.
			for (int i = 0; i < SITE_COUNT; i++) {
				string siteId = getSiteId(i);
				this.comboSiteName.Items.Add(_ini.GetValue(siteId, IniKeyValue.SiteName, "Site " + siteId));
			}

			// All restores share one try block, so the first unreadable or out-of-range value
			// skips every later line. For example, a bad "listSitemap2" leaves listSitemap2
			// through listExternal2 at their designer widths. Setting the proxy menu's Checked
			// state here also fires its CheckedChanged handler, which applies the proxy choice at
			// startup.
			try {
				this.menuToolWithoutProxy.Checked = Boolean.Parse(_ini.GetValue(applicationName, "menuToolWithoutProxy", true.ToString()));
				this.comboSiteName.SelectedIndex = Int32.Parse(_ini.GetValue(applicationName, "comboSiteNameSelectedIndex", "0"));
				this.listSitemap.Columns[sitemapListColumnIndex.loc].Width = Int32.Parse(_ini.GetValue(applicationName, "listSitemap0", "300"));
				this.listSitemap.Columns[sitemapListColumnIndex.lastmod].Width = Int32.Parse(_ini.GetValue(applicationName, "listSitemap1", "80"));
				this.listSitemap.Columns[sitemapListColumnIndex.changefreq].Width = Int32.Parse(_ini.GetValue(applicationName, "listSitemap2", "60"));
				this.listSitemap.Columns[sitemapListColumnIndex.priority].Width = Int32.Parse(_ini.GetValue(applicationName, "listSitemap3", "60"));
				this.listSitemap.Columns[sitemapListColumnIndex.title].Width = Int32.Parse(_ini.GetValue(applicationName, "listSitemap4", "200"));
				this.listInternal.Columns[0].Width = Int32.Parse(_ini.GetValue(applicationName, "listInternal0", "300"));
				this.listInternal.Columns[1].Width = Int32.Parse(_ini.GetValue(applicationName, "listInternal1", "300"));
				this.listInternal.Columns[2].Width = Int32.Parse(_ini.GetValue(applicationName, "listInternal2", "100"));
				this.listExternal.Columns[0].Width = Int32.Parse(_ini.GetValue(applicationName, "listExternal0", "300"));
				this.listExternal.Columns[1].Width = Int32.Parse(_ini.GetValue(applicationName, "listExternal1", "300"));
				this.listExternal.Columns[2].Width = Int32.Parse(_ini.GetValue(applicationName, "listExternal2", "100"));
			}
			catch {
			}

			// If the stored index could not be applied, the combo has no selection. Slot 0 is
			// chosen instead, so the site id is never built from -1.
			if (this.comboSiteName.SelectedIndex < 0) {
				this.comboSiteName.SelectedIndex = 0;
			}
			// Called explicitly because selecting the index that is already selected raises no
			// SelectedIndexChanged, which would leave CurrentSiteValue unloaded.
			this.loadCurrentSiteValue();

			// Subscribed last, so no progress handler runs while settings are still being
			// restored.
			this._websiteAnalyze.PageDataAdded +=
					new EventHandler(this.websiteAnalyze_PageDataAdded);
		}

		/// <summary>
		/// Writes the same keys that FormMain_Load reads, under the product-name section, so the
		/// next start restores this layout.
		/// </summary>
		private void FormMain_FormClosing(object sender, FormClosingEventArgs e)
		{
			AwFormSettings formSettings = new AwFormSettings();
			formSettings.SaveWindowState(this);
			formSettings.SaveLocation(this);
			formSettings.SaveSize(this);

			_ini.WriteValue(Application.ProductName, "menuToolWithoutProxy", this.menuToolWithoutProxy.Checked.ToString());
			_ini.WriteValue(Application.ProductName, "comboSiteNameSelectedIndex", this.comboSiteName.SelectedIndex.ToString());
			_ini.WriteValue(Application.ProductName, "listSitemap0", this.listSitemap.Columns[sitemapListColumnIndex.loc].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listSitemap1", this.listSitemap.Columns[sitemapListColumnIndex.lastmod].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listSitemap2", this.listSitemap.Columns[sitemapListColumnIndex.changefreq].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listSitemap3", this.listSitemap.Columns[sitemapListColumnIndex.priority].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listSitemap4", this.listSitemap.Columns[sitemapListColumnIndex.title].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listInternal0", this.listInternal.Columns[0].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listInternal1", this.listInternal.Columns[1].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listInternal2", this.listInternal.Columns[2].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listExternal0", this.listExternal.Columns[0].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listExternal1", this.listExternal.Columns[1].Width.ToString());
			_ini.WriteValue(Application.ProductName, "listExternal2", this.listExternal.Columns[2].Width.ToString());
		}

		/// <summary>
		/// KeyPreview is set on the form, so Escape reaches this handler even when a list has
		/// focus. It acts only while _collecting is true and asks before cancelling the crawl.
		/// </summary>
		private void FormMain_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Escape && _collecting) {
				string message = "処理を中断していいですか。    ";
				DialogResult ret = MessageBox.Show(message, "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk);
				if (ret == DialogResult.OK) {
					this._websiteAnalyze.CancelCollect();
				}
				this.updateStatus();
			}
		}

		/// <summary>
		/// Replaces all three lists with the url entries of a chosen sitemap file. Each entry
		/// becomes one sitemap row with an empty title column.
		/// </summary>
		private void menuFileOpen_Click(object sender, EventArgs e)
		{
			string fileName;

			fileName = AwFileDialog.GetOpenFileName("開く", CurrentSiteValue.SitemapLocalDirectory,
					"XMLファイル (*.xml)|*.xml");
			this.Update();
			// An empty file name returns without touching the lists.
			if (fileName != "") {
				this.Cursor = Cursors.WaitCursor;
				this.listSitemap.BeginUpdate();
				this.clearCollectedPageData();
				// While this flag is set, updateStatus leaves the second status label blank
				// instead of showing a tab count.
				_fileloading = true;

				FileStream fileStream = null;
				try {
					fileStream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
					XmlReader xr = XmlReader.Create(fileStream);
					// DoEvents runs on every node, so the window keeps repainting during a long
					// read.
					while (xr.Read()) {
						Application.DoEvents();
						// After xr2.Close the outer reader is positioned on the url end tag, and
						// the next Read moves past it, so each url element adds exactly one row.
						if (xr.Name == sitemapNodeName.Url) {
							sitemapPageData psData = new sitemapPageData();

							XmlReader xr2 = xr.ReadSubtree();
							while (xr2.Read()) {
								switch (xr2.Name) {
								case sitemapNodeName.Loc:
									psData.Loc = xr2.ReadString();
									break;
								case sitemapNodeName.Lastmod:
									psData.Lastmod = xr2.ReadString();
									break;
								case sitemapNodeName.Changefreq:
									psData.Changefreq = xr2.ReadString();
									break;
								case sitemapNodeName.Priority:
									psData.Priority = xr2.ReadString();
									break;
								}
							}
							xr2.Close();

							// A sitemap file has no page title, so the title column is left empty.
							ListViewItem item = new ListViewItem(new string[]
							{ psData.Loc, psData.Lastmod, psData.Changefreq, psData.Priority, "" });
							this.listSitemap.Items.Add(item);
							// Any exception while reading ends the load with a message. Rows added
							// before the error stay in the list, and the counters match them.
							_sitemapPageCount++;
							_totalPageCount++;
							this.updateStatus();
						}
					}
					xr.Close();
					xr = null;
					fileStream.Close();
					fileStream = null;
				}
				catch {
					if (fileStream != null) fileStream.Close();
					MessageBox.Show("このファイルは読み込めません。    ", "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}

				_fileloading = false;
				this.listSitemap.EndUpdate();
				this.updateStatus();
				this.Cursor = Cursors.Default;
			}
		}

		/// <summary>
		/// Builds sitemap XML from every sitemap row after checking the edition limit and that the
		/// list is not empty.
		/// </summary>
		private void menuFileSave_Click(object sender, EventArgs e)
		{
			string message;

			if (AppInfo.AppValue.Edition == AppInfo.AppEdition.LightEdition &&
					LE_MAX_PAGE_COUNT < this.listSitemap.Items.Count) {
				message = "Light Edition で出力できるページ数を超えています。    ";
				MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			else if (this.listSitemap.Items.Count == 0) {
				message = "サイトマップに出力するデータがありません。    ";
				MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			else {
				string fileName;

				fileName = AwFileDialog.GetSaveFileName("保存", CurrentSiteValue.SitemapLocalDirectory,
						"sitemap", "XMLファイル (*.xml)|*.xml");
				this.Update();
				if (fileName != "") {
					this.Cursor = Cursors.WaitCursor;
					FileStream fileStream;
					// An existing file is truncated with FileMode.Create. A new file uses
					// FileMode.CreateNew, which throws if a file of that name appears in the
					// meantime. A failure to open or create the file ends the save with a message.
					try {
						if (File.Exists(fileName)) {
							fileStream = new FileStream(fileName, FileMode.Create, FileAccess.Write);
						}
						else {
							fileStream = new FileStream(fileName, FileMode.CreateNew, FileAccess.Write);
						}
					}
					catch {
						message = "このファイルには保存できません。    ";
						MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
						this.Cursor = Cursors.Default;
						return;
					}
					// The XML is built in memory. A writer over a StringBuilder declares UTF-16
					// whatever Encoding says, which is why the declaration is rewritten below.
					StringBuilder sb = new StringBuilder();
					XmlWriterSettings settings = new XmlWriterSettings();
					settings.Indent = true;
					settings.Encoding = Encoding.UTF8;
					XmlWriter xw = XmlWriter.Create(sb, settings);
					xw.WriteStartDocument();
					// The urlset element takes the site's configured namespace as its default
					// namespace. The child elements are written without a namespace argument, so
					// they fall under it.
					xw.WriteStartElement(sitemapNodeName.Urlset, CurrentSiteValue.Xmlns);

					foreach (ListViewItem item in this.listSitemap.Items) {
						xw.WriteStartElement(sitemapNodeName.Url);
						xw.WriteElementString(sitemapNodeName.Loc, item.SubItems[sitemapListColumnIndex.loc].Text);
						// loc is always written. lastmod, changefreq and priority are written only
						// when the site's matching output flag is on.
						if (CurrentSiteValue.OutputLastmod) {
							xw.WriteElementString(sitemapNodeName.Lastmod, item.SubItems[sitemapListColumnIndex.lastmod].Text);
						}
						if (CurrentSiteValue.OutputChangefreq) {
							xw.WriteElementString(sitemapNodeName.Changefreq, item.SubItems[sitemapListColumnIndex.changefreq].Text);
						}
						if (CurrentSiteValue.OutputPriority) {
							xw.WriteElementString(sitemapNodeName.Priority, item.SubItems[sitemapListColumnIndex.priority].Text);
						}
						xw.WriteEndElement();
					}
					xw.WriteEndElement();
					xw.Close();
					xw = null;

					string xmlString = sb.ToString();
					// Case-insensitive match of the XML declaration at the start of the text. The
					// lazy ".+?" stops at the first '>'.
					string pattern = @"(?i)^<\?xml.+?>";
					Match m = Regex.Match(xmlString, pattern);
					string replacement = "<?xml version=\"1.0\" encoding=\"UTF-8\"?>";
					xmlString = xmlString.Replace(m.Value, replacement);
					// Encoding.GetBytes emits no byte order mark, so the file starts directly with
					// the declaration.
					byte[] saveData = Encoding.UTF8.GetBytes(xmlString);
					fileStream.Write(saveData, 0, saveData.Length);
					fileStream.Close();
					fileStream = null;
					this.Cursor = Cursors.Default;

					message = "ファイルを作成しました。    ";
					MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
			}
		}

		/// <summary>
		/// Writes the loc column of every sitemap row, one per line, in the system default ANSI
		/// code page. An empty list writes empty text.
		/// </summary>
		private void menuFileSaveUrlList_Click(object sender, EventArgs e)
		{
			string message, fileName;

			fileName = AwFileDialog.GetSaveFileName("保存", CurrentSiteValue.SitemapLocalDirectory,
					"sitemap", "テキストファイル (*.txt)|*.txt");
			this.Update();

			if (fileName != "") {
				this.Cursor = Cursors.WaitCursor;
				StringBuilder sb = new StringBuilder();

				foreach (ListViewItem item in this.listSitemap.Items) {
					sb.AppendLine(item.SubItems[sitemapListColumnIndex.loc].Text);
				}

				if (!AwFileProcessing.WriteText(fileName, Encoding.Default, sb.ToString())) {
					this.Cursor = Cursors.Default;
					MessageBox.Show("このファイルには保存できません。    ", "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					return;
				}
				message = "ファイルを作成しました。    ";
				MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				this.Cursor = Cursors.Default;
			}
		}
		private void menuFileExit_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// Opens the setup dialog for the selected slot, then refreshes that combo entry from
		/// CurrentSiteValue.SiteName.
		/// </summary>
		private void menuToolSetup_Click(object sender, EventArgs e)
		{
			if (0 <= this.comboSiteName.SelectedIndex) {
				string siteId = getSiteId(this.comboSiteName.SelectedIndex);

				FormDlgSetup dlg = new FormDlgSetup(siteId, this.comboSiteName.Text);
				dlg.ShowDialog();

				this.comboSiteName.Items[this.comboSiteName.SelectedIndex] = CurrentSiteValue.SiteName;
			}
		}

		/// <summary>
		/// Checked means requests go out with no proxy. Unchecked restores the proxy captured in
		/// the constructor.
		/// </summary>
		private void menuToolWithoutProxy_CheckedChanged(object sender, EventArgs e)
		{
			if (this.menuToolWithoutProxy.Checked) {
				WebRequest.DefaultWebProxy = null;
			}
			else {
				WebRequest.DefaultWebProxy = _proxy;
			}
		}

		/// <summary>
		/// Crawls the configured top page, then fills the three lists from the collected page data.
		/// Nothing happens when no top page URL is set.
		/// </summary>
		private void menuToolCollect_Click(object sender, EventArgs e)
		{
			if (CurrentSiteValue.TopPageUrl == "") {
				return;
			}

			this.Cursor = Cursors.WaitCursor;
			this.Update();

			_collecting = true;
			this.listSitemap.BeginUpdate();
			this.listInternal.BeginUpdate();
			this.listExternal.BeginUpdate();
			this.clearCollectedPageData();

			// Target extensions are split on single spaces. For example, "html htm" becomes two
			// entries. An empty setting passes null to the crawler.
			if (CurrentSiteValue.TargetExtensions != "") {
				this._websiteAnalyze.TargetExtensions =
						CurrentSiteValue.TargetExtensions.Trim().Split(' ');
			}
			else {
				this._websiteAnalyze.TargetExtensions = null;
			}
			this._websiteAnalyze.IncludeEndsWithSlash = CurrentSiteValue.IncludeEndsWithSlash;
			this._websiteAnalyze.IncludeExternalDetailed = CurrentSiteValue.IncludeExternalDetailed;

			this._websiteAnalyze.ExecuteCollect(CurrentSiteValue.TopPageUrl);
			// The total is re-read once the crawl has returned. Then the flags switch the status
			// bar from the cancel hint to the listing progress.
			_totalPageCount = this._websiteAnalyze.CollectedPageCount;
			_collecting = false;
			_listing = true;
			this.updateStatus();

			// Loaded after the crawl and before the loop, so each page can take its frequency and
			// priority from the site's published sitemap.
			this.loadExistingSitemap();

			foreach (AwPageData pd in this._websiteAnalyze.CollectedPageDataArray) {
				Application.DoEvents();
				string lastMod = "";
				// The Last-Modified header is preferred and the Date header is used only when it
				// is empty or cannot be read as a date.
				DateTime dt;
				if (pd.LastModified != "" && DateTime.TryParse(pd.LastModified, out dt)) {
					lastMod = dt.ToString(CurrentSiteValue.LastmodFormat);
				}
				else if (pd.Date != "" && DateTime.TryParse(pd.Date, out dt)) {
					lastMod = dt.ToString(CurrentSiteValue.LastmodFormat);
				}
				// A redirect appends " Redirected" to the status text. For example, "OK" becomes
				// "OK Redirected".
				string status = pd.StatusDescription;
				if (pd.Redirected) {
					status += " Redirected";
				}

				// An internal page answering 200 goes into both the sitemap list and the internal
				// list. Any other internal status goes only into the internal list, and an
				// external page goes only into the external list. So _listedPageCount equals the
				// internal count plus the external count.
				if (pd.Internal) {
					if (pd.StatusCode == HttpStatusCode.OK) {
						sitemapPageData psData = getExistingSitemapPageData(pd.RequestedUrl);
						this.listSitemap.Items.Add(new ListViewItem(new string[]
						{ pd.RequestedUrl, lastMod, psData.Changefreq, psData.Priority, pd.Title }));
						_sitemapPageCount++;
					}
					this.listInternal.Items.Add(new ListViewItem(new string[]
					{ pd.RequestedUrl, pd.LinkSrcUrl, status }));
					_internalPageCount++;
				}
				else {
					this.listExternal.Items.Add(new ListViewItem(new string[]
					{ pd.RequestedUrl, pd.LinkSrcUrl, status }));
					_externalPageCount++;
				}
				_listedPageCount++;
				this.updateStatus();
			}

			// Redrawing was suspended for the whole loop and resumes here. Clearing _listing lets
			// updateStatus show the count for the current tab again.
			this.listSitemap.EndUpdate();
			this.listInternal.EndUpdate();
			this.listExternal.EndUpdate();
			_listing = false;
			this.updateStatus();

			this.Cursor = Cursors.Default;
		}

		private void menuToolClear_Click(object sender, EventArgs e)
		{
			this.clearCollectedPageData();
		}

		/// <summary>
		/// Opens the Japanese readme from the application's startup folder with its associated
		/// program, or shows a message if the file is not there.
		/// </summary>
		private void menuHelpReadme_Click(object sender, EventArgs e)
		{
			string file = Application.StartupPath + @"\Readme_Ja.txt";

			if (File.Exists(file)) {
				System.Diagnostics.Process.Start(file);
			}
			else {
				string message = "Readme ファイルが見つかりません。    ";
				MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
		}

		private void menuHelpUpdateCheck_Click(object sender, EventArgs e)
		{
			// The cursor shows waiting while the update check runs on this thread.
			this.Cursor = Cursors.WaitCursor;

			// The update check runs without a proxy; later crawls use it again unless the menu
			// says not to.
			WebRequest.DefaultWebProxy = null;
			Telsano.AppCommon.AwUpdateCheck updateCheck =
					new Telsano.AppCommon.AwUpdateCheck(
							"http://www.vendor.example/ja/updateinfo.xml", Encoding.UTF8);
			updateCheck.ExecuteUpdateCheck(AppInfo.AppValue.UpdateCheckId);
			if (!this.menuToolWithoutProxy.Checked) WebRequest.DefaultWebProxy = _proxy;

			this.Cursor = Cursors.Default;
		}

		/// <summary>
		/// Any error while starting the browser is ignored.
		/// </summary>
		private void menuHelpWebsite_Click(object sender, EventArgs e)
		{
			try {
				System.Diagnostics.Process.Start("http://www.vendor.example/ja/index.html");
			}
			catch {
			}
		}

		/// <summary>
		/// Builds the information text for the about dialog from the edition, development
		/// environment, target framework and link URL.
		/// </summary>
		private void menuHelpAbout_Click(object sender, EventArgs e)
		{
			string infoText = "";
			infoText += "グレード : " + AppInfo.AppValue.Edition;
			infoText += "\r\n";
			infoText += "\r\n";
			infoText += "開発環境 : " + AppInfo.AppValue.DevelopmentEnvironment;
			infoText += "\r\n";
			infoText += "動作環境 : " + AppInfo.AppValue.TargetFramework;
			infoText += "\r\n";
			infoText += "\r\n";
			infoText += "本ソフトウェアのソースコードをご購入いただけます。";
			infoText += "\r\n";
			infoText += "詳細はWebサイトでご確認ください。";
			infoText += "\r\n";
			infoText += AppInfo.AppValue.LinkUrl;

			Telsano.AppCommon.AwDlgAbout dlgAbout =
					new Telsano.AppCommon.AwDlgAbout();
			dlgAbout.ApplicationName = AppInfo.AppValue.ApplicationName;
			dlgAbout.VersionDisplayType = Telsano.AppCommon.AwVersionDisplayType.MMBR;
			dlgAbout.InformationText = infoText;
			dlgAbout.CopyrightLinkUrl = "http://www.vendor.example/ja/index.html";
			dlgAbout.ShowDialog(this);
		}

		/// <summary>
		/// The whole menu is disabled when no row is selected. "Open page" is enabled only when
		/// exactly one row is selected, because it opens the first selected row.
		/// </summary>
		private void cmenuSm_Opening(object sender, CancelEventArgs e)
		{
			if (this.listSitemap.SelectedItems.Count == 0) {
				this.cmenuSm.Enabled = false;
			}
			else {
				this.cmenuSm.Enabled = true;
				if (this.listSitemap.SelectedItems.Count == 1) {
					this.cmenuSmOpen.Enabled = true;
				}
				else {
					this.cmenuSmOpen.Enabled = false;
				}
			}
		}
		private void cmenuInt_Opening(object sender, CancelEventArgs e)
		{
			if (this.listInternal.SelectedItems.Count == 0) {
				this.cmenuInt.Enabled = false;
			}
			else {
				this.cmenuInt.Enabled = true;
			}
		}
		private void cmenuExt_Opening(object sender, CancelEventArgs e)
		{
			if (this.listExternal.SelectedItems.Count == 0) {
				this.cmenuExt.Enabled = false;
			}
			else {
				this.cmenuExt.Enabled = true;
			}
		}

		/// <summary>
		/// The designer stores the frequency keyword, such as "weekly", in each item's Tag. That
		/// keyword is written into every selected row.
		/// </summary>
		private void cmenuSmChangefreq_Click(object sender, EventArgs e)
		{
			ToolStripItem item = (ToolStripItem)sender;
			string changefreq = (string)item.Tag;
			if (this.listSitemap.SelectedItems != null) {
				foreach (ListViewItem selected in this.listSitemap.SelectedItems) {
					selected.SubItems[sitemapListColumnIndex.changefreq].Text = changefreq;
				}
			}
		}
		/// <summary>
		/// Shared by all eleven priority items. Their Tags "1.0" to "0.0" are the same values that
		/// getExistingSitemapPageData accepts.
		/// </summary>
		private void cmenuSmPriority_Click(object sender, EventArgs e)
		{
			ToolStripItem item = (ToolStripItem)sender;
			// The Tag holds the priority string, which is written into the priority column.
			string priority = (string)item.Tag;
			if (this.listSitemap.SelectedItems != null) {
				foreach (ListViewItem selected in this.listSitemap.SelectedItems) {
					selected.SubItems[sitemapListColumnIndex.priority].Text = priority;
				}
			}
		}
		/// <summary>
		/// BeginUpdate and EndUpdate wrap the loop, so the list redraws once instead of once per
		/// row.
		/// </summary>
		private void cmenuSmSelectAll_Click(object sender, EventArgs e)
		{
			this.listSitemap.BeginUpdate();
			foreach (ListViewItem item in this.listSitemap.Items) {
				item.Selected = true;
			}
			this.listSitemap.EndUpdate();
		}
		/// <summary>
		/// After the rows are removed, the sitemap count is taken from the list itself rather than
		/// adjusted by the number removed.
		/// </summary>
		private void cmenuSmDelete_Click(object sender, EventArgs e)
		{
			string message = "選択された行を削除してもいいですか。    ";
			DialogResult ret = MessageBox.Show(message, "確認",
					MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
			if (ret == DialogResult.Yes && this.listSitemap.SelectedItems != null) {
				this.Cursor = Cursors.WaitCursor;
				foreach (ListViewItem selected in this.listSitemap.SelectedItems) {
					selected.Remove();
				}
				_sitemapPageCount = this.listSitemap.Items.Count;
				this.updateStatus();
				this.Cursor = Cursors.Default;
			}
		}
		/// <summary>
		/// Opens the first selected sitemap row's URL with the shell. With no selection the index
		/// throws, and the error is ignored.
		/// </summary>
		private void cmenuSmOpen_Click(object sender, EventArgs e)
		{
			try {
				string url = this.listSitemap.SelectedItems[0].SubItems[sitemapListColumnIndex.loc].Text;
				System.Diagnostics.Process.Start(url);
			}
			catch {
			}
		}

		/// <summary>
		/// Opens column 0, the page URL, of the first selected internal row. Any failure is
		/// ignored.
		/// </summary>
		private void cmenuIntOpenUrl_Click(object sender, EventArgs e)
		{
			try {
				string url = this.listInternal.SelectedItems[0].SubItems[0].Text;
				System.Diagnostics.Process.Start(url);
			}
			catch {
			}
		}
		/// <summary>
		/// Opens column 1, the URL of the page that linked to the selected internal page.
		/// </summary>
		private void cmenuIntOpenSrcUrl_Click(object sender, EventArgs e)
		{
			try {
				string url = this.listInternal.SelectedItems[0].SubItems[1].Text;
				System.Diagnostics.Process.Start(url);
			}
			catch {
			}
		}

		/// <summary>
		/// Opens the page URL of the first selected external row.
		/// </summary>
		private void cmenuExtOpenUrl_Click(object sender, EventArgs e)
		{
			try {
				string url = this.listExternal.SelectedItems[0].SubItems[0].Text;
				System.Diagnostics.Process.Start(url);
			}
			catch {
			}
		}
		/// <summary>
		/// Opens the linking page of the first selected external row.
		/// </summary>
		private void cmenuExtOpenSrcUrl_Click(object sender, EventArgs e)
		{
			try {
				string url = this.listExternal.SelectedItems[0].SubItems[1].Text;
				System.Diagnostics.Process.Start(url);
			}
			catch {
			}
		}

		/// <summary>
		/// Does nothing, so the list keeps the ascending sort set in the designer.
		/// </summary>
		private void listSitemap_ColumnClick(object sender, ColumnClickEventArgs e)
		{
		}

		/// <summary>
		/// Double-clicking a row opens it through the same path as the context menu item.
		/// </summary>
		private void listSitemap_DoubleClick(object sender, EventArgs e)
		{
			this.cmenuSmOpen_Click(null, null);
		}
		private void listInternal_ColumnClick(object sender, ColumnClickEventArgs e)
		{
		}

		private void listInternal_DoubleClick(object sender, EventArgs e)
		{
			this.cmenuIntOpenUrl_Click(null, null);
		}
		private void listExternal_ColumnClick(object sender, ColumnClickEventArgs e)
		{
		}

		private void listExternal_DoubleClick(object sender, EventArgs e)
		{
			this.cmenuExtOpenUrl_Click(null, null);
		}

		/// <summary>
		/// Ctrl+A selects every sitemap row through the same handler as the context menu.
		/// </summary>
		private void listSitemap_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.Control && e.KeyCode == Keys.A) {
				this.cmenuSmSelectAll_Click(null, null);
			}
		}

		private void buttonSetup_Click(object sender, EventArgs e)
		{
			this.menuToolSetup_Click(null, null);
		}
		private void buttonCollect_Click(object sender, EventArgs e)
		{
			this.menuToolCollect_Click(null, null);
		}
		private void buttonSave_Click(object sender, EventArgs e)
		{
			this.menuFileSave_Click(null, null);
		}

		/// <summary>
		/// Switching sites reloads the settings but keeps the rows already in the lists.
		/// </summary>
		private void comboSiteName_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.loadCurrentSiteValue();
		}

		/// <summary>
		/// The idle status text shows the count of the visible tab, so it is refreshed when the tab
		/// changes.
		/// </summary>
		private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.updateStatus();
		}

		/// <summary>
		/// Raised by the crawler as pages are collected, so the total updates during the crawl.
		/// </summary>
		private void websiteAnalyze_PageDataAdded(object sender, EventArgs e)
		{
			_totalPageCount = this._websiteAnalyze.CollectedPageCount;
			this.updateStatus();
		}

		/// <summary>
		/// The first label always shows the total. The second shows the cancel hint while
		/// collecting, the listed count while listing, nothing while loading a file, and otherwise
		/// the row count of the selected tab. For example, tab 2 shows the external count.
		/// </summary>
		private void updateStatus()
		{
			this.toolStripStatusLabelInfo1.Text = "合計ページ数: " + _totalPageCount.ToString();
			if (_collecting) {
				this.toolStripStatusLabelInfo2.Text = "Esc = 中断";
			}
			else if (_listing) {
				this.toolStripStatusLabelInfo2.Text = "リストに追加されたページ数: " + _listedPageCount.ToString();
			}
			else if (_fileloading) {
				this.toolStripStatusLabelInfo2.Text = "";
			}
			else {
				string countString = "";
				switch (this.tabControl1.SelectedIndex) {
				case 0:
					countString = _sitemapPageCount.ToString();
					break;
				case 1:
					countString = _internalPageCount.ToString();
					break;
				case 2:
					countString = _externalPageCount.ToString();
					break;
				}
				// countString stays empty only when the tab index is outside 0 to 2, for example
				// -1 when no tab is selected.
				if (countString == "") {
					this.toolStripStatusLabelInfo2.Text = "";
				}
				else {
					this.toolStripStatusLabelInfo2.Text = "リストに表示されたページ数: " + countString;
				}
			}
			// Forces the status strip to repaint now, because the long loops that call this keep
			// the UI thread busy.
			this.statusStrip1.Update();
		}

		/// <summary>
		/// The labels are written directly rather than through updateStatus, so they read zero
		/// whatever busy flag is set.
		/// </summary>
		private void clearCollectedPageData()
		{
			this._websiteAnalyze.ClearCollectedPageData();
			this.listSitemap.Items.Clear();
			this.listInternal.Items.Clear();
			this.listExternal.Items.Clear();
			_internalPageCount = 0;
			_externalPageCount = 0;
			_sitemapPageCount = 0;
			_totalPageCount = 0;
			_listedPageCount = 0;

			this.toolStripStatusLabelInfo1.Text = "合計ページ数: 0";
			this.toolStripStatusLabelInfo2.Text = "リストに表示されたページ数: 0";
			this.Update();
		}

		/// <summary>
		/// Reads the selected slot's ini section into CurrentSiteValue. The boolean groups are
		/// parsed in separate try blocks, so one unreadable value skips only its own group. A
		/// skipped value keeps whatever the previously loaded site had set.
		/// </summary>
		private void loadCurrentSiteValue()
		{
			string siteId = getSiteId(this.comboSiteName.SelectedIndex);

			CurrentSiteValue.SiteName = _ini.GetValue(siteId, IniKeyValue.SiteName, this.comboSiteName.Text);
			CurrentSiteValue.TopPageUrl = _ini.GetValue(siteId, IniKeyValue.TopPageUrl, "");
			CurrentSiteValue.TargetExtensions = _ini.GetValue(siteId, IniKeyValue.TargetExtensions, CurrentSiteValue.TargetExtensionsDefaultValue).Trim();
			try {
				CurrentSiteValue.IncludeEndsWithSlash = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.IncludeEndsWithSlash, true.ToString()));
				CurrentSiteValue.IncludeExternalDetailed = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.IncludeExternalDetailed, true.ToString()));
			}
			catch {
			}
			CurrentSiteValue.Xmlns = _ini.GetValue(siteId, IniKeyValue.Xmlns, CurrentSiteValue.XmlnsDefaultValue);
			// The format is reset to date-only for every site and switched to the
			// date-time-with-offset format only when IncludeTime parses as true.
			CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMdd;
			try {
				bool w3cComplianceFormat = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.IncludeTime, false.ToString()));
				if (w3cComplianceFormat) {
					CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMddTHHmmsszzz;
				}
			}
			catch {
			}
			CurrentSiteValue.DefaultChangefreq = _ini.GetValue(siteId, IniKeyValue.DefaultChangefreq, ChangefreqValue.Monthly);
			CurrentSiteValue.DefaultPriority = _ini.GetValue(siteId, IniKeyValue.DefaultPriority, "0.5");
			CurrentSiteValue.SitemapUrl = _ini.GetValue(siteId, IniKeyValue.SitemapUrl, "");
			try {
				CurrentSiteValue.UseSitemapValue = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.UseSitemapValue, true.ToString()));
			}
			catch {
			}
			CurrentSiteValue.SitemapLocalDirectory = _ini.GetValue(siteId, IniKeyValue.SitemapLocalDirectory, "");

			try {
				CurrentSiteValue.OutputLastmod = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.OutputLastmod, true.ToString()));
				CurrentSiteValue.OutputChangefreq = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.OutputChangefreq, true.ToString()));
				CurrentSiteValue.OutputPriority = Boolean.Parse(_ini.GetValue(siteId, IniKeyValue.OutputPriority, true.ToString()));
			}
			catch {
			}
		}

		/// <summary>
		/// Turns a zero-based slot index into a two-digit id: 0 gives "01" and 9 gives "10".
		/// </summary>
		private string getSiteId(int siteIndex)
		{
			return (siteIndex + 1).ToString("00");
		}

		private void loadExistingSitemap()
		{
			// The sitemap of an earlier crawl is dropped, so only this site's sitemap gives values.
			_existingSitemap.RemoveAll();
			// Only http and https addresses are fetched. Any other SitemapUrl, including an empty
			// one, leaves the document empty, so no existing-sitemap values are used.
			if (CurrentSiteValue.SitemapUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase)
					|| CurrentSiteValue.SitemapUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase)) {
				HttpWebRequest req = (HttpWebRequest)WebRequest.Create(CurrentSiteValue.SitemapUrl);
				HttpWebResponse res = null;

				try {
					res = (HttpWebResponse)req.GetResponse();
					if (res != null && res.StatusCode == HttpStatusCode.OK) {
						Stream resStream = res.GetResponseStream();
						StreamReader resReader = new StreamReader(resStream, Encoding.UTF8);
						string resultText = resReader.ReadToEnd();
						// With no resolver, LoadXml does not fetch external DTDs or entities
						// referenced by the downloaded text.
						_existingSitemap.XmlResolver = null;
						_existingSitemap.LoadXml(resultText);

						XmlNode rootNode = _existingSitemap.SelectSingleNode("//*");
						_existingSitemapNsmgr = new XmlNamespaceManager(_existingSitemap.NameTable);
						_existingSitemapNsmgr.AddNamespace(_existingSitemapNsPrefix, rootNode.NamespaceURI);

						resReader.Close();
						resReader = null;
						resStream.Close();
						resStream = null;
					}
					// The response is closed whatever the status. Network and parse errors are
					// ignored, which leaves no existing-sitemap values.
					res.Close();
					res = null;
				}
				catch {
					if (res != null) res.Close();
				}
			}
		}

		/// <summary>
		/// Returns the frequency and priority for a page. It takes them from the existing sitemap
		/// when allowed, and otherwise, or when they are invalid, from the site defaults.
		/// </summary>
		private sitemapPageData getExistingSitemapPageData(string pageUrl)
		{
			sitemapPageData psData = new sitemapPageData();

			if (_existingSitemap.InnerXml != "" && CurrentSiteValue.UseSitemapValue) {
				string xpath = "//" + _existingSitemapNsPrefix + ":loc";
				XmlNode node = null;
				// A linear scan over every loc node for each page, matching the exact URL text.
				// The first match wins.
				foreach (XmlNode locNode in _existingSitemap.SelectNodes(xpath, _existingSitemapNsmgr)) {
					if (locNode.InnerText == pageUrl) {
						node = locNode;
						break;
					}
				}
				if (node != null) {
					node = node.ParentNode;
					// Reads the frequency and priority siblings of the matched loc inside the same
					// url element.
					foreach (XmlNode child in node.ChildNodes) {
						switch (child.Name) {
						case sitemapNodeName.Changefreq:
							psData.Changefreq = child.InnerText;
							break;
						case sitemapNodeName.Priority:
							psData.Priority = child.InnerText;
							break;
						}
					}
				}
			}

			// Only the seven frequency keywords are kept. Anything else, including an empty value,
			// becomes the site default.
			switch (psData.Changefreq) {
			case ChangefreqValue.Always:
			case ChangefreqValue.Hourly:
			case ChangefreqValue.Daily:
			case ChangefreqValue.Weekly:
			case ChangefreqValue.Monthly:
			case ChangefreqValue.Yearly:
			case ChangefreqValue.Never:
				break;
			default:
				psData.Changefreq = CurrentSiteValue.DefaultChangefreq;
				break;
			}
			// Only the eleven one-decimal values from "0.0" to "1.0" are kept. For example, "0.50"
			// or "1" fall back to DefaultPriority.
			switch (psData.Priority) {
			case "1.0":
			case "0.9":
			case "0.8":
			case "0.7":
			case "0.6":
			case "0.5":
			case "0.4":
			case "0.3":
			case "0.2":
			case "0.1":
			case "0.0":
				break;
			default:
				psData.Priority = CurrentSiteValue.DefaultPriority;
				break;
			}

			return psData;
		}

		/// <summary>
		/// 使用されているリソースに、後処理を実行します。
		/// </summary>
		/// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
		protected override void Dispose(bool disposing)
		{
			// Disposes the designer container, which owns the three context menus created with it.
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows フォーム デザイナで生成されたコード

		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
			buttonCollect = new System.Windows.Forms.Button();
			statusStrip1 = new System.Windows.Forms.StatusStrip();
			toolStripStatusLabelInfo1 = new System.Windows.Forms.ToolStripStatusLabel();
			toolStripStatusLabelInfo2 = new System.Windows.Forms.ToolStripStatusLabel();
			cmenuSm = new System.Windows.Forms.ContextMenuStrip(components);
			cmenuSmChangefreq = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmChangefreqAlways = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmChangefreqHourly = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmChangefreqDaily = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmChangefreqWeekly = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmChangefreqMonthly = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmChangefreqYearly = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmChangefreqNever = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority10 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority09 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority08 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority07 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority06 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority05 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority04 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority03 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority02 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority01 = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmPriority00 = new System.Windows.Forms.ToolStripMenuItem();
			toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
			cmenuSmSelectAll = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmDelete = new System.Windows.Forms.ToolStripMenuItem();
			cmenuSmOpen = new System.Windows.Forms.ToolStripMenuItem();
			menuMain = new System.Windows.Forms.MenuStrip();
			menuFile = new System.Windows.Forms.ToolStripMenuItem();
			menuFileOpen = new System.Windows.Forms.ToolStripMenuItem();
			menuFileSave = new System.Windows.Forms.ToolStripMenuItem();
			menuFileLine1 = new System.Windows.Forms.ToolStripSeparator();
			menuFileSaveUrlList = new System.Windows.Forms.ToolStripMenuItem();
			menuFileLine2 = new System.Windows.Forms.ToolStripSeparator();
			menuFileExit = new System.Windows.Forms.ToolStripMenuItem();
			menuTool = new System.Windows.Forms.ToolStripMenuItem();
			menuToolSetup = new System.Windows.Forms.ToolStripMenuItem();
			menuToolWithoutProxy = new System.Windows.Forms.ToolStripMenuItem();
			menuToolLine1 = new System.Windows.Forms.ToolStripSeparator();
			menuToolCollect = new System.Windows.Forms.ToolStripMenuItem();
			menuToolClear = new System.Windows.Forms.ToolStripMenuItem();
			menuHelp = new System.Windows.Forms.ToolStripMenuItem();
			menuHelpReadme = new System.Windows.Forms.ToolStripMenuItem();
			menuHelpUpdateCheck = new System.Windows.Forms.ToolStripMenuItem();
			menuHelpWebsite = new System.Windows.Forms.ToolStripMenuItem();
			menuHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
			cmenuInt = new System.Windows.Forms.ContextMenuStrip(components);
			cmenuIntOpenUrl = new System.Windows.Forms.ToolStripMenuItem();
			cmenuIntOpenSrcUrl = new System.Windows.Forms.ToolStripMenuItem();
			cmenuExt = new System.Windows.Forms.ContextMenuStrip(components);
			cmenuExtOpenUrl = new System.Windows.Forms.ToolStripMenuItem();
			cmenuExtOpenSrcUrl = new System.Windows.Forms.ToolStripMenuItem();
			tabPage3 = new System.Windows.Forms.TabPage();
			listExternal = new AwListView();
			columnHeaderExtPageUrl = new System.Windows.Forms.ColumnHeader();
			columnHeaderExtSrcUrl = new System.Windows.Forms.ColumnHeader();
			columnHeaderExtStatus = new System.Windows.Forms.ColumnHeader();
			tabPage2 = new System.Windows.Forms.TabPage();
			listInternal = new AwListView();
			columnHeaderIntPageUrl = new System.Windows.Forms.ColumnHeader();
			columnHeaderIntSrcUrl = new System.Windows.Forms.ColumnHeader();
			columnHeaderIntStatus = new System.Windows.Forms.ColumnHeader();
			tabPage1 = new System.Windows.Forms.TabPage();
			listSitemap = new AwListView();
			columnHeaderSmLoc = new System.Windows.Forms.ColumnHeader();
			columnHeaderSmLastmod = new System.Windows.Forms.ColumnHeader();
			columnHeaderSmChangefreq = new System.Windows.Forms.ColumnHeader();
			columnHeaderSmPriority = new System.Windows.Forms.ColumnHeader();
			columnHeaderSmTitle = new System.Windows.Forms.ColumnHeader();
			tabControl1 = new System.Windows.Forms.TabControl();
			labelSiteName = new System.Windows.Forms.Label();
			comboSiteName = new System.Windows.Forms.ComboBox();
			buttonSetup = new System.Windows.Forms.Button();
			buttonSave = new System.Windows.Forms.Button();
			statusStrip1.SuspendLayout();
			cmenuSm.SuspendLayout();
			menuMain.SuspendLayout();
			cmenuInt.SuspendLayout();
			cmenuExt.SuspendLayout();
			tabPage3.SuspendLayout();
			tabPage2.SuspendLayout();
			tabPage1.SuspendLayout();
			tabControl1.SuspendLayout();
			this.SuspendLayout();
			// 
			// buttonCollect
			// 
			buttonCollect.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			buttonCollect.Location = new System.Drawing.Point(565, 34);
			buttonCollect.Name = "buttonCollect";
			buttonCollect.Size = new System.Drawing.Size(100, 23);
			buttonCollect.TabIndex = 4;
			buttonCollect.Text = "データ取得";
			buttonCollect.UseVisualStyleBackColor = true;
			buttonCollect.Click += new System.EventHandler(this.buttonCollect_Click);
			// 
			// statusStrip1
			// 
			statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            toolStripStatusLabelInfo1,
            toolStripStatusLabelInfo2});
			statusStrip1.Location = new System.Drawing.Point(0, 539);
			statusStrip1.Name = "statusStrip1";
			statusStrip1.Size = new System.Drawing.Size(784, 23);
			statusStrip1.TabIndex = 7;
			// 
			// toolStripStatusLabelInfo1
			// 
			toolStripStatusLabelInfo1.Name = "toolStripStatusLabelInfo1";
			toolStripStatusLabelInfo1.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
			toolStripStatusLabelInfo1.Size = new System.Drawing.Size(116, 18);
			toolStripStatusLabelInfo1.Text = "合計ページ数: 0";
			// 
			// toolStripStatusLabelInfo2
			// 
			toolStripStatusLabelInfo2.Name = "toolStripStatusLabelInfo2";
			toolStripStatusLabelInfo2.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
			toolStripStatusLabelInfo2.Size = new System.Drawing.Size(20, 18);
			// 
			// cmenuSm
			// 
			cmenuSm.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            cmenuSmChangefreq,
            cmenuSmPriority,
            toolStripMenuItem1,
            cmenuSmSelectAll,
            cmenuSmDelete,
            cmenuSmOpen});
			cmenuSm.Name = "contextMenuStrip1";
			cmenuSm.Size = new System.Drawing.Size(168, 120);
			cmenuSm.Opening += new System.ComponentModel.CancelEventHandler(this.cmenuSm_Opening);
			// 
			// cmenuSmChangefreq
			// 
			cmenuSmChangefreq.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            cmenuSmChangefreqAlways,
            cmenuSmChangefreqHourly,
            cmenuSmChangefreqDaily,
            cmenuSmChangefreqWeekly,
            cmenuSmChangefreqMonthly,
            cmenuSmChangefreqYearly,
            cmenuSmChangefreqNever});
			cmenuSmChangefreq.Name = "cmenuSmChangefreq";
			cmenuSmChangefreq.Size = new System.Drawing.Size(167, 22);
			cmenuSmChangefreq.Text = "頻度(&C)";
			// 
			// cmenuSmChangefreqAlways
			// 
			cmenuSmChangefreqAlways.Name = "cmenuSmChangefreqAlways";
			cmenuSmChangefreqAlways.Size = new System.Drawing.Size(124, 22);
			cmenuSmChangefreqAlways.Tag = "always";
			cmenuSmChangefreqAlways.Text = "always";
			cmenuSmChangefreqAlways.Click += new System.EventHandler(this.cmenuSmChangefreq_Click);
			// 
			// cmenuSmChangefreqHourly
			// 
			cmenuSmChangefreqHourly.Name = "cmenuSmChangefreqHourly";
			cmenuSmChangefreqHourly.Size = new System.Drawing.Size(124, 22);
			cmenuSmChangefreqHourly.Tag = "hourly";
			cmenuSmChangefreqHourly.Text = "hourly";
			cmenuSmChangefreqHourly.Click += new System.EventHandler(this.cmenuSmChangefreq_Click);
			// 
			// cmenuSmChangefreqDaily
			// 
			cmenuSmChangefreqDaily.Name = "cmenuSmChangefreqDaily";
			cmenuSmChangefreqDaily.Size = new System.Drawing.Size(124, 22);
			cmenuSmChangefreqDaily.Tag = "daily";
			cmenuSmChangefreqDaily.Text = "daily";
			cmenuSmChangefreqDaily.Click += new System.EventHandler(this.cmenuSmChangefreq_Click);
			// 
			// cmenuSmChangefreqWeekly
			// 
			cmenuSmChangefreqWeekly.Name = "cmenuSmChangefreqWeekly";
			cmenuSmChangefreqWeekly.Size = new System.Drawing.Size(124, 22);
			cmenuSmChangefreqWeekly.Tag = "weekly";
			cmenuSmChangefreqWeekly.Text = "weekly";
			cmenuSmChangefreqWeekly.Click += new System.EventHandler(this.cmenuSmChangefreq_Click);
			// 
			// cmenuSmChangefreqMonthly
			// 
			cmenuSmChangefreqMonthly.Name = "cmenuSmChangefreqMonthly";
			cmenuSmChangefreqMonthly.Size = new System.Drawing.Size(124, 22);
			cmenuSmChangefreqMonthly.Tag = "monthly";
			cmenuSmChangefreqMonthly.Text = "monthly";
			cmenuSmChangefreqMonthly.Click += new System.EventHandler(this.cmenuSmChangefreq_Click);
			// 
			// cmenuSmChangefreqYearly
			// 
			cmenuSmChangefreqYearly.Name = "cmenuSmChangefreqYearly";
			cmenuSmChangefreqYearly.Size = new System.Drawing.Size(124, 22);
			cmenuSmChangefreqYearly.Tag = "yearly";
			cmenuSmChangefreqYearly.Text = "yearly";
			cmenuSmChangefreqYearly.Click += new System.EventHandler(this.cmenuSmChangefreq_Click);
			// 
			// cmenuSmChangefreqNever
			// 
			cmenuSmChangefreqNever.Name = "cmenuSmChangefreqNever";
			cmenuSmChangefreqNever.Size = new System.Drawing.Size(124, 22);
			cmenuSmChangefreqNever.Tag = "never";
			cmenuSmChangefreqNever.Text = "never";
			cmenuSmChangefreqNever.Click += new System.EventHandler(this.cmenuSmChangefreq_Click);
			// 
			// cmenuSmPriority
			// 
			cmenuSmPriority.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            cmenuSmPriority10,
            cmenuSmPriority09,
            cmenuSmPriority08,
            cmenuSmPriority07,
            cmenuSmPriority06,
            cmenuSmPriority05,
            cmenuSmPriority04,
            cmenuSmPriority03,
            cmenuSmPriority02,
            cmenuSmPriority01,
            cmenuSmPriority00});
			cmenuSmPriority.Name = "cmenuSmPriority";
			cmenuSmPriority.Size = new System.Drawing.Size(167, 22);
			cmenuSmPriority.Text = "優先度(&P)";
			// 
			// cmenuSmPriority10
			// 
			cmenuSmPriority10.Name = "cmenuSmPriority10";
			cmenuSmPriority10.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority10.Tag = "1.0";
			cmenuSmPriority10.Text = "1.0";
			cmenuSmPriority10.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority09
			// 
			cmenuSmPriority09.Name = "cmenuSmPriority09";
			cmenuSmPriority09.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority09.Tag = "0.9";
			cmenuSmPriority09.Text = "0.9";
			cmenuSmPriority09.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority08
			// 
			cmenuSmPriority08.Name = "cmenuSmPriority08";
			cmenuSmPriority08.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority08.Tag = "0.8";
			cmenuSmPriority08.Text = "0.8";
			cmenuSmPriority08.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority07
			// 
			cmenuSmPriority07.Name = "cmenuSmPriority07";
			cmenuSmPriority07.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority07.Tag = "0.7";
			cmenuSmPriority07.Text = "0.7";
			cmenuSmPriority07.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority06
			// 
			cmenuSmPriority06.Name = "cmenuSmPriority06";
			cmenuSmPriority06.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority06.Tag = "0.6";
			cmenuSmPriority06.Text = "0.6";
			cmenuSmPriority06.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority05
			// 
			cmenuSmPriority05.Name = "cmenuSmPriority05";
			cmenuSmPriority05.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority05.Tag = "0.5";
			cmenuSmPriority05.Text = "0.5";
			cmenuSmPriority05.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority04
			// 
			cmenuSmPriority04.Name = "cmenuSmPriority04";
			cmenuSmPriority04.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority04.Tag = "0.4";
			cmenuSmPriority04.Text = "0.4";
			cmenuSmPriority04.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority03
			// 
			cmenuSmPriority03.Name = "cmenuSmPriority03";
			cmenuSmPriority03.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority03.Tag = "0.3";
			cmenuSmPriority03.Text = "0.3";
			cmenuSmPriority03.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority02
			// 
			cmenuSmPriority02.Name = "cmenuSmPriority02";
			cmenuSmPriority02.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority02.Tag = "0.2";
			cmenuSmPriority02.Text = "0.2";
			cmenuSmPriority02.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority01
			// 
			cmenuSmPriority01.Name = "cmenuSmPriority01";
			cmenuSmPriority01.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority01.Tag = "0.1";
			cmenuSmPriority01.Text = "0.1";
			cmenuSmPriority01.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// cmenuSmPriority00
			// 
			cmenuSmPriority00.Name = "cmenuSmPriority00";
			cmenuSmPriority00.Size = new System.Drawing.Size(94, 22);
			cmenuSmPriority00.Tag = "0.0";
			cmenuSmPriority00.Text = "0.0";
			cmenuSmPriority00.Click += new System.EventHandler(this.cmenuSmPriority_Click);
			// 
			// toolStripMenuItem1
			// 
			toolStripMenuItem1.Name = "toolStripMenuItem1";
			toolStripMenuItem1.Size = new System.Drawing.Size(164, 6);
			// 
			// cmenuSmSelectAll
			// 
			cmenuSmSelectAll.Name = "cmenuSmSelectAll";
			cmenuSmSelectAll.Size = new System.Drawing.Size(167, 22);
			cmenuSmSelectAll.Text = "すべて選択(&A)";
			cmenuSmSelectAll.Click += new System.EventHandler(this.cmenuSmSelectAll_Click);
			// 
			// cmenuSmDelete
			// 
			cmenuSmDelete.Name = "cmenuSmDelete";
			cmenuSmDelete.Size = new System.Drawing.Size(167, 22);
			cmenuSmDelete.Text = "削除(&D)";
			cmenuSmDelete.Click += new System.EventHandler(this.cmenuSmDelete_Click);
			// 
			// cmenuSmOpen
			// 
			cmenuSmOpen.Name = "cmenuSmOpen";
			cmenuSmOpen.Size = new System.Drawing.Size(167, 22);
			cmenuSmOpen.Text = "ページを開く(&O)";
			cmenuSmOpen.Click += new System.EventHandler(this.cmenuSmOpen_Click);
			// 
			// menuMain
			// 
			menuMain.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            menuFile,
            menuTool,
            menuHelp});
			menuMain.Location = new System.Drawing.Point(0, 0);
			menuMain.Name = "menuMain";
			menuMain.Size = new System.Drawing.Size(784, 26);
			menuMain.TabIndex = 0;
			menuMain.Text = "menuStrip1";
			// 
			// menuFile
			// 
			menuFile.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            menuFileOpen,
            menuFileSave,
            menuFileLine1,
            menuFileSaveUrlList,
            menuFileLine2,
            menuFileExit});
			menuFile.Name = "menuFile";
			menuFile.Size = new System.Drawing.Size(85, 22);
			menuFile.Text = "ファイル(&F)";
			// 
			// menuFileOpen
			// 
			menuFileOpen.Name = "menuFileOpen";
			menuFileOpen.Size = new System.Drawing.Size(225, 22);
			menuFileOpen.Text = "既存サイトマップを編集(&E)";
			menuFileOpen.Click += new System.EventHandler(this.menuFileOpen_Click);
			// 
			// menuFileSave
			// 
			menuFileSave.Name = "menuFileSave";
			menuFileSave.Size = new System.Drawing.Size(225, 22);
			menuFileSave.Text = "サイトマップを作成(&C)";
			menuFileSave.Click += new System.EventHandler(this.menuFileSave_Click);
			// 
			// menuFileLine1
			// 
			menuFileLine1.Name = "menuFileLine1";
			menuFileLine1.Size = new System.Drawing.Size(222, 6);
			// 
			// menuFileSaveUrlList
			// 
			menuFileSaveUrlList.Name = "menuFileSaveUrlList";
			menuFileSaveUrlList.Size = new System.Drawing.Size(225, 22);
			menuFileSaveUrlList.Text = "URLリストを作成(&U)";
			menuFileSaveUrlList.Click += new System.EventHandler(this.menuFileSaveUrlList_Click);
			// 
			// menuFileLine2
			// 
			menuFileLine2.Name = "menuFileLine2";
			menuFileLine2.Size = new System.Drawing.Size(222, 6);
			// 
			// menuFileExit
			// 
			menuFileExit.Name = "menuFileExit";
			menuFileExit.Size = new System.Drawing.Size(225, 22);
			menuFileExit.Text = "終了(&X)";
			menuFileExit.Click += new System.EventHandler(this.menuFileExit_Click);
			// 
			// menuTool
			// 
			menuTool.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            menuToolSetup,
            menuToolWithoutProxy,
            menuToolLine1,
            menuToolCollect,
            menuToolClear});
			menuTool.Name = "menuTool";
			menuTool.Size = new System.Drawing.Size(74, 22);
			menuTool.Text = "ツール(&T)";
			// 
			// menuToolSetup
			// 
			menuToolSetup.Name = "menuToolSetup";
			menuToolSetup.Size = new System.Drawing.Size(226, 22);
			menuToolSetup.Text = "設定(&S)";
			menuToolSetup.Click += new System.EventHandler(this.menuToolSetup_Click);
			// 
			// menuToolWithoutProxy
			// 
			menuToolWithoutProxy.CheckOnClick = true;
			menuToolWithoutProxy.Name = "menuToolWithoutProxy";
			menuToolWithoutProxy.Size = new System.Drawing.Size(226, 22);
			menuToolWithoutProxy.Text = "プロキシを使用しない(&P)";
			menuToolWithoutProxy.CheckedChanged += new System.EventHandler(this.menuToolWithoutProxy_CheckedChanged);
			// 
			// menuToolLine1
			// 
			menuToolLine1.Name = "menuToolLine1";
			menuToolLine1.Size = new System.Drawing.Size(223, 6);
			// 
			// menuToolCollect
			// 
			menuToolCollect.Name = "menuToolCollect";
			menuToolCollect.Size = new System.Drawing.Size(226, 22);
			menuToolCollect.Text = "サイトからデータを取得(&C)";
			menuToolCollect.Click += new System.EventHandler(this.menuToolCollect_Click);
			// 
			// menuToolClear
			// 
			menuToolClear.Name = "menuToolClear";
			menuToolClear.Size = new System.Drawing.Size(226, 22);
			menuToolClear.Text = "リストをクリア(&L)";
			menuToolClear.Click += new System.EventHandler(this.menuToolClear_Click);
			// 
			// menuHelp
			// 
			menuHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            menuHelpReadme,
            menuHelpUpdateCheck,
            menuHelpWebsite,
            menuHelpAbout});
			menuHelp.Name = "menuHelp";
			menuHelp.Size = new System.Drawing.Size(75, 22);
			menuHelp.Text = "ヘルプ(&H)";
			// 
			// menuHelpReadme
			// 
			menuHelpReadme.Name = "menuHelpReadme";
			menuHelpReadme.Size = new System.Drawing.Size(552, 22);
			menuHelpReadme.Text = "Readme(&R)";
			menuHelpReadme.Click += new System.EventHandler(this.menuHelpReadme_Click);
			// 
			// menuHelpUpdateCheck
			// 
			menuHelpUpdateCheck.Name = "menuHelpUpdateCheck";
			menuHelpUpdateCheck.Size = new System.Drawing.Size(552, 22);
			menuHelpUpdateCheck.Text = "アップデートチェックを実行(&E)";
			menuHelpUpdateCheck.Click += new System.EventHandler(this.menuHelpUpdateCheck_Click);
			// 
			// menuHelpWebsite
			// 
			menuHelpWebsite.Name = "menuHelpWebsite";
			menuHelpWebsite.Size = new System.Drawing.Size(552, 22);
			menuHelpWebsite.Text = "Telsano(&W)";
			menuHelpWebsite.Click += new System.EventHandler(this.menuHelpWebsite_Click);
			// 
			// menuHelpAbout
			// 
			menuHelpAbout.Name = "menuHelpAbout";
			menuHelpAbout.Size = new System.Drawing.Size(552, 22);
			menuHelpAbout.Text = "バージョン情報(&A)";
			menuHelpAbout.Click += new System.EventHandler(this.menuHelpAbout_Click);
			// 
			// cmenuInt
			// 
			cmenuInt.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            cmenuIntOpenUrl,
            cmenuIntOpenSrcUrl});
			cmenuInt.Name = "contextMenuStrip2";
			cmenuInt.Size = new System.Drawing.Size(215, 48);
			cmenuInt.Opening += new System.ComponentModel.CancelEventHandler(this.cmenuInt_Opening);
			// 
			// cmenuIntOpenUrl
			// 
			cmenuIntOpenUrl.Name = "cmenuIntOpenUrl";
			cmenuIntOpenUrl.Size = new System.Drawing.Size(214, 22);
			cmenuIntOpenUrl.Text = "ページを開く(&O)";
			cmenuIntOpenUrl.Click += new System.EventHandler(this.cmenuIntOpenUrl_Click);
			// 
			// cmenuIntOpenSrcUrl
			// 
			cmenuIntOpenSrcUrl.Name = "cmenuIntOpenSrcUrl";
			cmenuIntOpenSrcUrl.Size = new System.Drawing.Size(214, 22);
			cmenuIntOpenSrcUrl.Text = "リンク元ページを開く(&S)";
			cmenuIntOpenSrcUrl.Click += new System.EventHandler(this.cmenuIntOpenSrcUrl_Click);
			// 
			// cmenuExt
			// 
			cmenuExt.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            cmenuExtOpenUrl,
            cmenuExtOpenSrcUrl});
			cmenuExt.Name = "contextMenuStrip2";
			cmenuExt.Size = new System.Drawing.Size(215, 48);
			cmenuExt.Opening += new System.ComponentModel.CancelEventHandler(this.cmenuExt_Opening);
			// 
			// cmenuExtOpenUrl
			// 
			cmenuExtOpenUrl.Name = "cmenuExtOpenUrl";
			cmenuExtOpenUrl.Size = new System.Drawing.Size(214, 22);
			cmenuExtOpenUrl.Text = "ページを開く(&O)";
			cmenuExtOpenUrl.Click += new System.EventHandler(this.cmenuExtOpenUrl_Click);
			// 
			// cmenuExtOpenSrcUrl
			// 
			cmenuExtOpenSrcUrl.Name = "cmenuExtOpenSrcUrl";
			cmenuExtOpenSrcUrl.Size = new System.Drawing.Size(214, 22);
			cmenuExtOpenSrcUrl.Text = "リンク元ページを開く(&S)";
			cmenuExtOpenSrcUrl.Click += new System.EventHandler(this.cmenuExtOpenSrcUrl_Click);
			// 
			// tabPage3
			// 
			tabPage3.Controls.Add(listExternal);
			tabPage3.Location = new System.Drawing.Point(4, 22);
			tabPage3.Name = "tabPage3";
			tabPage3.Size = new System.Drawing.Size(747, 421);
			tabPage3.TabIndex = 2;
			tabPage3.Text = "外部ページ";
			tabPage3.UseVisualStyleBackColor = true;
			// 
			// listExternal
			// 
			listExternal.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			listExternal.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            columnHeaderExtPageUrl,
            columnHeaderExtSrcUrl,
            columnHeaderExtStatus});
			listExternal.ContextMenuStrip = cmenuExt;
			listExternal.FullRowSelect = true;
			listExternal.HideSelection = false;
			listExternal.Location = new System.Drawing.Point(10, 10);
			listExternal.MultiSelect = false;
			listExternal.Name = "listExternal";
			listExternal.Size = new System.Drawing.Size(727, 401);
			listExternal.Sorting = System.Windows.Forms.SortOrder.Ascending;
			listExternal.TabIndex = 0;
			listExternal.UseCompatibleStateImageBehavior = false;
			listExternal.View = System.Windows.Forms.View.Details;
			listExternal.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.listExternal_ColumnClick);
			listExternal.DoubleClick += new System.EventHandler(this.listExternal_DoubleClick);
			// 
			// columnHeaderExtPageUrl
			// 
			columnHeaderExtPageUrl.Text = "URL";
			columnHeaderExtPageUrl.Width = 300;
			// 
			// columnHeaderExtSrcUrl
			// 
			columnHeaderExtSrcUrl.Text = "リンク元";
			columnHeaderExtSrcUrl.Width = 300;
			// 
			// columnHeaderExtStatus
			// 
			columnHeaderExtStatus.Text = "ステータス";
			columnHeaderExtStatus.Width = 100;
			// 
			// tabPage2
			// 
			tabPage2.Controls.Add(listInternal);
			tabPage2.Location = new System.Drawing.Point(4, 22);
			tabPage2.Name = "tabPage2";
			tabPage2.Padding = new System.Windows.Forms.Padding(3);
			tabPage2.Size = new System.Drawing.Size(747, 421);
			tabPage2.TabIndex = 1;
			tabPage2.Text = "内部ページ";
			tabPage2.UseVisualStyleBackColor = true;
			// 
			// listInternal
			// 
			listInternal.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			listInternal.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            columnHeaderIntPageUrl,
            columnHeaderIntSrcUrl,
            columnHeaderIntStatus});
			listInternal.ContextMenuStrip = cmenuInt;
			listInternal.FullRowSelect = true;
			listInternal.HideSelection = false;
			listInternal.Location = new System.Drawing.Point(10, 10);
			listInternal.MultiSelect = false;
			listInternal.Name = "listInternal";
			listInternal.Size = new System.Drawing.Size(727, 401);
			listInternal.Sorting = System.Windows.Forms.SortOrder.Ascending;
			listInternal.TabIndex = 0;
			listInternal.UseCompatibleStateImageBehavior = false;
			listInternal.View = System.Windows.Forms.View.Details;
			listInternal.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.listInternal_ColumnClick);
			listInternal.DoubleClick += new System.EventHandler(this.listInternal_DoubleClick);
			// 
			// columnHeaderIntPageUrl
			// 
			columnHeaderIntPageUrl.Text = "URL";
			columnHeaderIntPageUrl.Width = 300;
			// 
			// columnHeaderIntSrcUrl
			// 
			columnHeaderIntSrcUrl.Text = "リンク元";
			columnHeaderIntSrcUrl.Width = 300;
			// 
			// columnHeaderIntStatus
			// 
			columnHeaderIntStatus.Text = "ステータス";
			columnHeaderIntStatus.Width = 100;
			// 
			// tabPage1
			// 
			tabPage1.Controls.Add(listSitemap);
			tabPage1.Location = new System.Drawing.Point(4, 22);
			tabPage1.Name = "tabPage1";
			tabPage1.Padding = new System.Windows.Forms.Padding(3);
			tabPage1.Size = new System.Drawing.Size(747, 421);
			tabPage1.TabIndex = 0;
			tabPage1.Text = "サイトマップに登録できるページ";
			tabPage1.UseVisualStyleBackColor = true;
			// 
			// listSitemap
			// 
			listSitemap.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			listSitemap.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            columnHeaderSmLoc,
            columnHeaderSmLastmod,
            columnHeaderSmChangefreq,
            columnHeaderSmPriority,
            columnHeaderSmTitle});
			listSitemap.ContextMenuStrip = cmenuSm;
			listSitemap.FullRowSelect = true;
			listSitemap.HideSelection = false;
			listSitemap.Location = new System.Drawing.Point(10, 10);
			listSitemap.Name = "listSitemap";
			listSitemap.Size = new System.Drawing.Size(727, 401);
			listSitemap.Sorting = System.Windows.Forms.SortOrder.Ascending;
			listSitemap.TabIndex = 0;
			listSitemap.UseCompatibleStateImageBehavior = false;
			listSitemap.View = System.Windows.Forms.View.Details;
			listSitemap.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.listSitemap_ColumnClick);
			listSitemap.DoubleClick += new System.EventHandler(this.listSitemap_DoubleClick);
			listSitemap.KeyDown += new System.Windows.Forms.KeyEventHandler(this.listSitemap_KeyDown);
			// 
			// columnHeaderSmLoc
			// 
			columnHeaderSmLoc.Text = "URL";
			columnHeaderSmLoc.Width = 300;
			// 
			// columnHeaderSmLastmod
			// 
			columnHeaderSmLastmod.Text = "更新日付";
			columnHeaderSmLastmod.Width = 80;
			// 
			// columnHeaderSmChangefreq
			// 
			columnHeaderSmChangefreq.Text = "頻度";
			// 
			// columnHeaderSmPriority
			// 
			columnHeaderSmPriority.Text = "優先度";
			// 
			// columnHeaderSmTitle
			// 
			columnHeaderSmTitle.Text = "Title";
			columnHeaderSmTitle.Width = 200;
			// 
			// tabControl1
			// 
			tabControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			tabControl1.Controls.Add(tabPage1);
			tabControl1.Controls.Add(tabPage2);
			tabControl1.Controls.Add(tabPage3);
			tabControl1.Location = new System.Drawing.Point(15, 75);
			tabControl1.Name = "tabControl1";
			tabControl1.SelectedIndex = 0;
			tabControl1.Size = new System.Drawing.Size(755, 447);
			tabControl1.TabIndex = 6;
			tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
			// 
			// labelSiteName
			// 
			labelSiteName.Location = new System.Drawing.Point(15, 35);
			labelSiteName.Name = "labelSiteName";
			labelSiteName.Size = new System.Drawing.Size(50, 20);
			labelSiteName.TabIndex = 1;
			labelSiteName.Text = "サイト名 :";
			labelSiteName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// comboSiteName
			// 
			comboSiteName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			comboSiteName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			comboSiteName.FormattingEnabled = true;
			comboSiteName.Location = new System.Drawing.Point(68, 35);
			comboSiteName.MaxDropDownItems = 20;
			comboSiteName.Name = "comboSiteName";
			comboSiteName.Size = new System.Drawing.Size(400, 20);
			comboSiteName.TabIndex = 2;
			comboSiteName.SelectedIndexChanged += new System.EventHandler(this.comboSiteName_SelectedIndexChanged);
			// 
			// buttonSetup
			// 
			buttonSetup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			buttonSetup.Location = new System.Drawing.Point(475, 34);
			buttonSetup.Name = "buttonSetup";
			buttonSetup.Size = new System.Drawing.Size(60, 23);
			buttonSetup.TabIndex = 3;
			buttonSetup.Text = "設定";
			buttonSetup.UseVisualStyleBackColor = true;
			buttonSetup.Click += new System.EventHandler(this.buttonSetup_Click);
			// 
			// buttonSave
			// 
			buttonSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			buttonSave.Location = new System.Drawing.Point(670, 34);
			buttonSave.Name = "buttonSave";
			buttonSave.Size = new System.Drawing.Size(100, 23);
			buttonSave.TabIndex = 5;
			buttonSave.Text = "サイトマップ作成";
			buttonSave.UseVisualStyleBackColor = true;
			buttonSave.Click += new System.EventHandler(this.buttonSave_Click);
			// 
			// FormMain
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.ClientSize = new System.Drawing.Size(784, 562);
			this.Controls.Add(buttonSave);
			this.Controls.Add(comboSiteName);
			this.Controls.Add(tabControl1);
			this.Controls.Add(menuMain);
			this.Controls.Add(labelSiteName);
			this.Controls.Add(buttonSetup);
			this.Controls.Add(statusStrip1);
			this.Controls.Add(buttonCollect);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.KeyPreview = true;
			this.MinimumSize = new System.Drawing.Size(800, 600);
			this.Name = "FormMain";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Sitemap Link Manager";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormMain_FormClosing);
			this.Load += new System.EventHandler(this.FormMain_Load);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FormMain_KeyDown);
			statusStrip1.ResumeLayout(false);
			statusStrip1.PerformLayout();
			cmenuSm.ResumeLayout(false);
			menuMain.ResumeLayout(false);
			menuMain.PerformLayout();
			cmenuInt.ResumeLayout(false);
			cmenuExt.ResumeLayout(false);
			tabPage3.ResumeLayout(false);
			tabPage2.ResumeLayout(false);
			tabPage1.ResumeLayout(false);
			tabControl1.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		/// <summary>
		/// Container passed to the context menu constructors in InitializeComponent and disposed in
		/// Dispose.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Button buttonCollect;
		private System.Windows.Forms.StatusStrip statusStrip1;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabelInfo1;
		private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabelInfo2;
		private System.Windows.Forms.ContextMenuStrip cmenuSm;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreq;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority10;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority09;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority08;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority07;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority06;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority05;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority04;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority03;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority02;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority01;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmPriority00;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreqAlways;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreqHourly;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreqDaily;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreqWeekly;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreqMonthly;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreqYearly;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmChangefreqNever;
		private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmOpen;
		private System.Windows.Forms.MenuStrip menuMain;
		private System.Windows.Forms.ToolStripMenuItem menuFile;
		private System.Windows.Forms.ToolStripMenuItem menuFileOpen;
		private System.Windows.Forms.ToolStripMenuItem menuFileSave;
		private System.Windows.Forms.ToolStripSeparator menuFileLine1;
		private System.Windows.Forms.ToolStripMenuItem menuFileExit;
		private System.Windows.Forms.ToolStripMenuItem menuTool;
		private System.Windows.Forms.ToolStripMenuItem menuToolSetup;
		private System.Windows.Forms.ToolStripMenuItem menuHelp;
		private System.Windows.Forms.ToolStripMenuItem menuHelpReadme;
		private System.Windows.Forms.ToolStripMenuItem menuHelpUpdateCheck;
		private System.Windows.Forms.ToolStripMenuItem menuHelpWebsite;
		private System.Windows.Forms.ToolStripMenuItem menuHelpAbout;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmDelete;
		private System.Windows.Forms.ContextMenuStrip cmenuInt;
		private System.Windows.Forms.ToolStripMenuItem cmenuIntOpenUrl;
		private System.Windows.Forms.ToolStripMenuItem cmenuIntOpenSrcUrl;
		private System.Windows.Forms.ToolStripSeparator menuToolLine1;
		private System.Windows.Forms.ToolStripMenuItem menuToolCollect;
		private System.Windows.Forms.ToolStripMenuItem menuToolClear;
		private System.Windows.Forms.ToolStripMenuItem menuFileSaveUrlList;
		private System.Windows.Forms.ToolStripSeparator menuFileLine2;
		private System.Windows.Forms.ContextMenuStrip cmenuExt;
		private System.Windows.Forms.ToolStripMenuItem cmenuExtOpenUrl;
		private System.Windows.Forms.ToolStripMenuItem cmenuExtOpenSrcUrl;
		private System.Windows.Forms.TabPage tabPage3;
		/// <summary>
		/// List of pages that are not internal, filled only by the crawl. Its columns are page URL,
		/// linking page and status.
		/// </summary>
		private Telsano.CustomControl.AwListView listExternal;
		private System.Windows.Forms.ColumnHeader columnHeaderExtPageUrl;
		private System.Windows.Forms.ColumnHeader columnHeaderExtSrcUrl;
		private System.Windows.Forms.ColumnHeader columnHeaderExtStatus;
		private System.Windows.Forms.TabPage tabPage2;
		/// <summary>
		/// List of every internal page whatever its status, with the same three columns as the
		/// external list.
		/// </summary>
		private Telsano.CustomControl.AwListView listInternal;
		private System.Windows.Forms.ColumnHeader columnHeaderIntPageUrl;
		private System.Windows.Forms.ColumnHeader columnHeaderIntSrcUrl;
		private System.Windows.Forms.ColumnHeader columnHeaderIntStatus;
		private System.Windows.Forms.TabPage tabPage1;
		/// <summary>
		/// Sitemap rows. Their sub-item order must match sitemapListColumnIndex, and file loading,
		/// crawling, editing and saving all read or write it.
		/// </summary>
		private Telsano.CustomControl.AwListView listSitemap;
		private System.Windows.Forms.ColumnHeader columnHeaderSmLoc;
		private System.Windows.Forms.ColumnHeader columnHeaderSmLastmod;
		private System.Windows.Forms.ColumnHeader columnHeaderSmChangefreq;
		private System.Windows.Forms.ColumnHeader columnHeaderSmPriority;
		private System.Windows.Forms.ColumnHeader columnHeaderSmTitle;
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.Label labelSiteName;
		/// <summary>
		/// Drop-down list of the ten site slots. Its SelectedIndex picks the ini section and is
		/// persisted on close.
		/// </summary>
		private System.Windows.Forms.ComboBox comboSiteName;
		private System.Windows.Forms.Button buttonSetup;
		private System.Windows.Forms.Button buttonSave;
		private System.Windows.Forms.ToolStripMenuItem cmenuSmSelectAll;
		/// <summary>
		/// Its checked state is persisted under the product section and decides whether
		/// WebRequest.DefaultWebProxy is null or the captured proxy.
		/// </summary>
		private System.Windows.Forms.ToolStripMenuItem menuToolWithoutProxy;
	}
}
