/*
 * Holds a modal settings dialog for one site's crawl and sitemap options. On Load it reads each
 * value from _ini under _siteId, falling back to defaults, and fills the controls. When the dialog
 * closes with OK, FormClosing copies each control's value into CurrentSiteValue and writes it back
 * to _ini. Any other close leaves both unchanged. The reset button and the browse and open buttons
 * only change controls or launch external programs, so nothing is stored until OK.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Telsano.Utility;

namespace SLMgr
{
    public class FormDlgSetup : Form
    {
        #region IDisposable member

        /// <summary>
        /// Releases the designer container only when called from Dispose(), not from the finalizer;
        /// the base class then disposes the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

        #region Windows Form member

        /// <summary>
        /// InitializeComponent never assigns this container, so it stays null and the null check in
        /// Dispose skips it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Builds every control and wires the Click, Load and FormClosing handlers. buttonOk's
        /// DialogResult.OK is the value FormClosing tests before saving. AcceptButton and
        /// CancelButton map Enter and Esc to those buttons. ControlBox is false, so the title bar
        /// has no close box.
        /// </summary>
        private void InitializeComponent()
        {
            this.label001 = new System.Windows.Forms.Label();
            this.checkUseSitemapValue = new System.Windows.Forms.CheckBox();
            this.group2 = new System.Windows.Forms.GroupBox();
            this.checkOutputLoc = new System.Windows.Forms.CheckBox();
            this.label202 = new System.Windows.Forms.Label();
            this.checkIncludeTime = new System.Windows.Forms.CheckBox();
            this.label208 = new System.Windows.Forms.Label();
            this.textXmlns = new System.Windows.Forms.TextBox();
            this.label201 = new System.Windows.Forms.Label();
            this.buttonSitemapLocalDirectory = new System.Windows.Forms.Button();
            this.buttonSitemapUrl = new System.Windows.Forms.Button();
            this.label206 = new System.Windows.Forms.Label();
            this.textSitemapLocalDirectory = new System.Windows.Forms.TextBox();
            this.label207 = new System.Windows.Forms.Label();
            this.label205 = new System.Windows.Forms.Label();
            this.checkOutputLastmod = new System.Windows.Forms.CheckBox();
            this.comboDefaultPriority = new System.Windows.Forms.ComboBox();
            this.comboDefaultChangefreq = new System.Windows.Forms.ComboBox();
            this.checkOutputPriority = new System.Windows.Forms.CheckBox();
            this.textSitemapUrl = new System.Windows.Forms.TextBox();
            this.label204 = new System.Windows.Forms.Label();
            this.checkOutputChangefreq = new System.Windows.Forms.CheckBox();
            this.label203 = new System.Windows.Forms.Label();
            this.buttonOk = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.textSiteName = new System.Windows.Forms.TextBox();
            this.group1 = new System.Windows.Forms.GroupBox();
            this.label104 = new System.Windows.Forms.Label();
            this.checkIncludeEndsWithSlash = new System.Windows.Forms.CheckBox();
            this.label103 = new System.Windows.Forms.Label();
            this.checkWithoutExternalStatus = new System.Windows.Forms.CheckBox();
            this.label105 = new System.Windows.Forms.Label();
            this.buttonTopPageUrl = new System.Windows.Forms.Button();
            this.textTopPageUrl = new System.Windows.Forms.TextBox();
            this.label101 = new System.Windows.Forms.Label();
            this.label102 = new System.Windows.Forms.Label();
            this.textTargetExtensions = new System.Windows.Forms.TextBox();
            this.buttonInitialize = new System.Windows.Forms.Button();
            this.group2.SuspendLayout();
            this.group1.SuspendLayout();
            this.SuspendLayout();
            //
            // label001
            //
            this.label001.Location = new System.Drawing.Point(15, 15);
            this.label001.Name = "label001";
            this.label001.Size = new System.Drawing.Size(50, 19);
            this.label001.TabIndex = 0;
            this.label001.Text = @"サイト名 :";
            this.label001.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            //
            // checkUseSitemapValue
            //
            this.checkUseSitemapValue.AutoSize = true;
            this.checkUseSitemapValue.Checked = true;
            this.checkUseSitemapValue.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkUseSitemapValue.Location = new System.Drawing.Point(156, 151);
            this.checkUseSitemapValue.Name = "checkUseSitemapValue";
            this.checkUseSitemapValue.Size = new System.Drawing.Size(155, 16);
            this.checkUseSitemapValue.TabIndex = 12;
            this.checkUseSitemapValue.Text = @"既設サイトマップの値を優先";
            this.checkUseSitemapValue.UseVisualStyleBackColor = true;
            //
            // group2
            //
            this.group2.Controls.Add(this.checkOutputLoc);
            this.group2.Controls.Add(this.label202);
            this.group2.Controls.Add(this.checkIncludeTime);
            this.group2.Controls.Add(this.label208);
            this.group2.Controls.Add(this.textXmlns);
            this.group2.Controls.Add(this.label201);
            this.group2.Controls.Add(this.buttonSitemapLocalDirectory);
            this.group2.Controls.Add(this.buttonSitemapUrl);
            this.group2.Controls.Add(this.label206);
            this.group2.Controls.Add(this.textSitemapLocalDirectory);
            this.group2.Controls.Add(this.label207);
            this.group2.Controls.Add(this.checkUseSitemapValue);
            this.group2.Controls.Add(this.label205);
            this.group2.Controls.Add(this.checkOutputLastmod);
            this.group2.Controls.Add(this.comboDefaultPriority);
            this.group2.Controls.Add(this.comboDefaultChangefreq);
            this.group2.Controls.Add(this.checkOutputPriority);
            this.group2.Controls.Add(this.textSitemapUrl);
            this.group2.Controls.Add(this.label204);
            this.group2.Controls.Add(this.checkOutputChangefreq);
            this.group2.Controls.Add(this.label203);
            this.group2.Location = new System.Drawing.Point(15, 195);
            this.group2.Name = "group2";
            this.group2.Size = new System.Drawing.Size(665, 235);
            this.group2.TabIndex = 3;
            this.group2.TabStop = false;
            this.group2.Text = @"サイトマップ";
            //
            // checkOutputLoc
            //
            this.checkOutputLoc.AutoSize = true;
            this.checkOutputLoc.Checked = true;
            this.checkOutputLoc.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkOutputLoc.Enabled = false;
            this.checkOutputLoc.Location = new System.Drawing.Point(156, 201);
            this.checkOutputLoc.Name = "checkOutputLoc";
            this.checkOutputLoc.Size = new System.Drawing.Size(46, 16);
            this.checkOutputLoc.TabIndex = 17;
            this.checkOutputLoc.Text = @"URL";
            this.checkOutputLoc.UseVisualStyleBackColor = true;
            //
            // label202
            //
            this.label202.Location = new System.Drawing.Point(10, 50);
            this.label202.Name = "label202";
            this.label202.Size = new System.Drawing.Size(140, 19);
            this.label202.TabIndex = 2;
            this.label202.Text = @"更新日付 :";
            this.label202.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // checkIncludeTime
            //
            this.checkIncludeTime.AutoSize = true;
            this.checkIncludeTime.Location = new System.Drawing.Point(156, 51);
            this.checkIncludeTime.Name = "checkIncludeTime";
            this.checkIncludeTime.Size = new System.Drawing.Size(88, 16);
            this.checkIncludeTime.TabIndex = 3;
            this.checkIncludeTime.Text = @"時間を含める";
            this.checkIncludeTime.UseVisualStyleBackColor = true;
            //
            // label208
            //
            this.label208.Location = new System.Drawing.Point(10, 200);
            this.label208.Name = "label208";
            this.label208.Size = new System.Drawing.Size(140, 19);
            this.label208.TabIndex = 16;
            this.label208.Text = @"出力項目 :";
            this.label208.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // textXmlns
            //
            this.textXmlns.Location = new System.Drawing.Point(155, 25);
            this.textXmlns.Name = "textXmlns";
            this.textXmlns.Size = new System.Drawing.Size(400, 19);
            this.textXmlns.TabIndex = 1;
            //
            // label201
            //
            this.label201.Location = new System.Drawing.Point(10, 25);
            this.label201.Name = "label201";
            this.label201.Size = new System.Drawing.Size(140, 19);
            this.label201.TabIndex = 0;
            this.label201.Text = @"xmlns :";
            this.label201.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // buttonSitemapLocalDirectory
            //
            this.buttonSitemapLocalDirectory.Location = new System.Drawing.Point(565, 173);
            this.buttonSitemapLocalDirectory.Name = "buttonSitemapLocalDirectory";
            this.buttonSitemapLocalDirectory.Size = new System.Drawing.Size(90, 23);
            this.buttonSitemapLocalDirectory.TabIndex = 15;
            this.buttonSitemapLocalDirectory.Text = @"選択";
            this.buttonSitemapLocalDirectory.UseVisualStyleBackColor = true;
            this.buttonSitemapLocalDirectory.Click += new System.EventHandler(this.buttonSitemapLocalDirectory_Click);
            //
            // buttonSitemapUrl
            //
            this.buttonSitemapUrl.Location = new System.Drawing.Point(565, 123);
            this.buttonSitemapUrl.Name = "buttonSitemapUrl";
            this.buttonSitemapUrl.Size = new System.Drawing.Size(90, 23);
            this.buttonSitemapUrl.TabIndex = 10;
            this.buttonSitemapUrl.Text = @"表示";
            this.buttonSitemapUrl.UseVisualStyleBackColor = true;
            this.buttonSitemapUrl.Click += new System.EventHandler(this.buttonSitemapUrl_Click);
            //
            // label206
            //
            this.label206.Location = new System.Drawing.Point(10, 150);
            this.label206.Name = "label206";
            this.label206.Size = new System.Drawing.Size(140, 19);
            this.label206.TabIndex = 11;
            this.label206.Text = @"設定方法 :";
            this.label206.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // textSitemapLocalDirectory
            //
            this.textSitemapLocalDirectory.Location = new System.Drawing.Point(155, 175);
            this.textSitemapLocalDirectory.Name = "textSitemapLocalDirectory";
            this.textSitemapLocalDirectory.Size = new System.Drawing.Size(400, 19);
            this.textSitemapLocalDirectory.TabIndex = 14;
            //
            // label207
            //
            this.label207.Location = new System.Drawing.Point(10, 175);
            this.label207.Name = "label207";
            this.label207.Size = new System.Drawing.Size(140, 19);
            this.label207.TabIndex = 13;
            this.label207.Text = @"ローカル保存フォルダ :";
            this.label207.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // label205
            //
            this.label205.Location = new System.Drawing.Point(10, 125);
            this.label205.Name = "label205";
            this.label205.Size = new System.Drawing.Size(140, 19);
            this.label205.TabIndex = 8;
            this.label205.Text = @"既設サイトマップURL :";
            this.label205.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // checkOutputLastmod
            //
            this.checkOutputLastmod.AutoSize = true;
            this.checkOutputLastmod.Checked = true;
            this.checkOutputLastmod.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkOutputLastmod.Location = new System.Drawing.Point(210, 201);
            this.checkOutputLastmod.Name = "checkOutputLastmod";
            this.checkOutputLastmod.Size = new System.Drawing.Size(72, 16);
            this.checkOutputLastmod.TabIndex = 18;
            this.checkOutputLastmod.Text = @"更新日付";
            this.checkOutputLastmod.UseVisualStyleBackColor = true;
            //
            // comboDefaultPriority
            //
            this.comboDefaultPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboDefaultPriority.FormattingEnabled = true;
            this.comboDefaultPriority.Location = new System.Drawing.Point(155, 99);
            this.comboDefaultPriority.Name = "comboDefaultPriority";
            this.comboDefaultPriority.Size = new System.Drawing.Size(120, 20);
            this.comboDefaultPriority.TabIndex = 7;
            //
            // comboDefaultChangefreq
            //
            this.comboDefaultChangefreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboDefaultChangefreq.FormattingEnabled = true;
            this.comboDefaultChangefreq.Location = new System.Drawing.Point(155, 74);
            this.comboDefaultChangefreq.Name = "comboDefaultChangefreq";
            this.comboDefaultChangefreq.Size = new System.Drawing.Size(120, 20);
            this.comboDefaultChangefreq.TabIndex = 5;
            //
            // checkOutputPriority
            //
            this.checkOutputPriority.AutoSize = true;
            this.checkOutputPriority.Checked = true;
            this.checkOutputPriority.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkOutputPriority.Location = new System.Drawing.Point(345, 201);
            this.checkOutputPriority.Name = "checkOutputPriority";
            this.checkOutputPriority.Size = new System.Drawing.Size(60, 16);
            this.checkOutputPriority.TabIndex = 20;
            this.checkOutputPriority.Text = @"優先度";
            this.checkOutputPriority.UseVisualStyleBackColor = true;
            //
            // textSitemapUrl
            //
            this.textSitemapUrl.Location = new System.Drawing.Point(155, 125);
            this.textSitemapUrl.Name = "textSitemapUrl";
            this.textSitemapUrl.Size = new System.Drawing.Size(400, 19);
            this.textSitemapUrl.TabIndex = 9;
            //
            // label204
            //
            this.label204.Location = new System.Drawing.Point(10, 100);
            this.label204.Name = "label204";
            this.label204.Size = new System.Drawing.Size(140, 19);
            this.label204.TabIndex = 6;
            this.label204.Text = @"優先度 :";
            this.label204.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // checkOutputChangefreq
            //
            this.checkOutputChangefreq.AutoSize = true;
            this.checkOutputChangefreq.Checked = true;
            this.checkOutputChangefreq.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkOutputChangefreq.Location = new System.Drawing.Point(290, 201);
            this.checkOutputChangefreq.Name = "checkOutputChangefreq";
            this.checkOutputChangefreq.Size = new System.Drawing.Size(48, 16);
            this.checkOutputChangefreq.TabIndex = 19;
            this.checkOutputChangefreq.Text = @"頻度";
            this.checkOutputChangefreq.UseVisualStyleBackColor = true;
            //
            // label203
            //
            this.label203.Location = new System.Drawing.Point(10, 75);
            this.label203.Name = "label203";
            this.label203.Size = new System.Drawing.Size(140, 19);
            this.label203.TabIndex = 4;
            this.label203.Text = @"頻度 :";
            this.label203.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // buttonOk
            //
            this.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.buttonOk.Location = new System.Drawing.Point(474, 445);
            this.buttonOk.Name = "buttonOk";
            this.buttonOk.Size = new System.Drawing.Size(100, 23);
            this.buttonOk.TabIndex = 5;
            this.buttonOk.Text = @"OK";
            this.buttonOk.UseVisualStyleBackColor = true;
            //
            // buttonCancel
            //
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Location = new System.Drawing.Point(580, 445);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(100, 23);
            this.buttonCancel.TabIndex = 6;
            this.buttonCancel.Text = @"キャンセル";
            this.buttonCancel.UseVisualStyleBackColor = true;
            //
            // textSiteName
            //
            this.textSiteName.Location = new System.Drawing.Point(70, 15);
            this.textSiteName.Name = "textSiteName";
            this.textSiteName.Size = new System.Drawing.Size(500, 19);
            this.textSiteName.TabIndex = 1;
            //
            // group1
            //
            this.group1.Controls.Add(this.label104);
            this.group1.Controls.Add(this.checkIncludeEndsWithSlash);
            this.group1.Controls.Add(this.label103);
            this.group1.Controls.Add(this.checkWithoutExternalStatus);
            this.group1.Controls.Add(this.label105);
            this.group1.Controls.Add(this.buttonTopPageUrl);
            this.group1.Controls.Add(this.textTopPageUrl);
            this.group1.Controls.Add(this.label101);
            this.group1.Controls.Add(this.label102);
            this.group1.Controls.Add(this.textTargetExtensions);
            this.group1.Location = new System.Drawing.Point(15, 45);
            this.group1.Name = "group1";
            this.group1.Size = new System.Drawing.Size(665, 135);
            this.group1.TabIndex = 2;
            this.group1.TabStop = false;
            this.group1.Text = @"基本設定";
            //
            // label104
            //
            this.label104.Location = new System.Drawing.Point(10, 75);
            this.label104.Name = "label104";
            this.label104.Size = new System.Drawing.Size(140, 19);
            this.label104.TabIndex = 6;
            this.label104.Text = @"他の取得対象 :";
            this.label104.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // checkIncludeEndsWithSlash
            //
            this.checkIncludeEndsWithSlash.AutoSize = true;
            this.checkIncludeEndsWithSlash.Checked = true;
            this.checkIncludeEndsWithSlash.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkIncludeEndsWithSlash.Location = new System.Drawing.Point(156, 76);
            this.checkIncludeEndsWithSlash.Name = "checkIncludeEndsWithSlash";
            this.checkIncludeEndsWithSlash.Size = new System.Drawing.Size(97, 16);
            this.checkIncludeEndsWithSlash.TabIndex = 7;
            this.checkIncludeEndsWithSlash.Text = @"/ で終わるURL";
            this.checkIncludeEndsWithSlash.UseVisualStyleBackColor = true;
            //
            // label103
            //
            this.label103.Location = new System.Drawing.Point(560, 50);
            this.label103.Name = "label103";
            this.label103.Size = new System.Drawing.Size(100, 19);
            this.label103.TabIndex = 5;
            this.label103.Text = @"( スペース区切り )";
            this.label103.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            //
            // checkWithoutExternalStatus
            //
            this.checkWithoutExternalStatus.AutoSize = true;
            this.checkWithoutExternalStatus.Location = new System.Drawing.Point(156, 101);
            this.checkWithoutExternalStatus.Name = "checkWithoutExternalStatus";
            this.checkWithoutExternalStatus.Size = new System.Drawing.Size(195, 16);
            this.checkWithoutExternalStatus.TabIndex = 9;
            this.checkWithoutExternalStatus.Text = @"外部ページのステータスを取得しない";
            this.checkWithoutExternalStatus.UseVisualStyleBackColor = true;
            //
            // label105
            //
            this.label105.Location = new System.Drawing.Point(10, 100);
            this.label105.Name = "label105";
            this.label105.Size = new System.Drawing.Size(140, 19);
            this.label105.TabIndex = 8;
            this.label105.Text = @"高速化 :";
            this.label105.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // buttonTopPageUrl
            //
            this.buttonTopPageUrl.Location = new System.Drawing.Point(565, 23);
            this.buttonTopPageUrl.Name = "buttonTopPageUrl";
            this.buttonTopPageUrl.Size = new System.Drawing.Size(90, 23);
            this.buttonTopPageUrl.TabIndex = 2;
            this.buttonTopPageUrl.Text = @"表示";
            this.buttonTopPageUrl.UseVisualStyleBackColor = true;
            this.buttonTopPageUrl.Click += new System.EventHandler(this.buttonTopPageUrl_Click);
            //
            // textTopPageUrl
            //
            this.textTopPageUrl.Location = new System.Drawing.Point(155, 25);
            this.textTopPageUrl.Name = "textTopPageUrl";
            this.textTopPageUrl.Size = new System.Drawing.Size(400, 19);
            this.textTopPageUrl.TabIndex = 1;
            //
            // label101
            //
            this.label101.Location = new System.Drawing.Point(10, 25);
            this.label101.Name = "label101";
            this.label101.Size = new System.Drawing.Size(140, 19);
            this.label101.TabIndex = 0;
            this.label101.Text = @"トップページURL :";
            this.label101.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // label102
            //
            this.label102.Location = new System.Drawing.Point(10, 50);
            this.label102.Name = "label102";
            this.label102.Size = new System.Drawing.Size(140, 19);
            this.label102.TabIndex = 3;
            this.label102.Text = @"取得対象ページの拡張子 :";
            this.label102.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            //
            // textTargetExtensions
            //
            this.textTargetExtensions.Location = new System.Drawing.Point(155, 50);
            this.textTargetExtensions.Name = "textTargetExtensions";
            this.textTargetExtensions.Size = new System.Drawing.Size(400, 19);
            this.textTargetExtensions.TabIndex = 4;
            this.textTargetExtensions.Text = @"html htm shtml shtm text txt asp aspx";
            //
            // buttonInitialize
            //
            this.buttonInitialize.Location = new System.Drawing.Point(15, 445);
            this.buttonInitialize.Name = "buttonInitialize";
            this.buttonInitialize.Size = new System.Drawing.Size(100, 23);
            this.buttonInitialize.TabIndex = 4;
            this.buttonInitialize.Text = @"設定を初期化";
            this.buttonInitialize.UseVisualStyleBackColor = true;
            this.buttonInitialize.Click += new System.EventHandler(this.buttonInitialize_Click);
            //
            // FormDlgSetup
            //
            this.AcceptButton = this.buttonOk;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.CancelButton = this.buttonCancel;
            this.ClientSize = new System.Drawing.Size(694, 482);
            this.ControlBox = false;
            this.Controls.Add(this.buttonInitialize);
            this.Controls.Add(this.group1);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.buttonOk);
            this.Controls.Add(this.group2);
            this.Controls.Add(this.textSiteName);
            this.Controls.Add(this.label001);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "FormDlgSetup";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = @"設定";
            this.Load += new System.EventHandler(this.FormDlgSetup_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormDlgSetup_FormClosing);
            this.group2.ResumeLayout(false);
            this.group2.PerformLayout();
            this.group1.ResumeLayout(false);
            this.group1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        /// <summary>
        /// Every read and write passes _siteId as the first argument, so each site keeps its own
        /// set of keys.
        /// </summary>
        private AwIni _ini = new AwIni();
        private Label label001;
        private CheckBox checkUseSitemapValue;
        private GroupBox group2;
        private Button buttonOk;
        private Button buttonCancel;
        private TextBox textSiteName;
        private GroupBox group1;
        private ComboBox comboDefaultPriority;
        private ComboBox comboDefaultChangefreq;
        private Label label204;
        private Label label203;
        private Button buttonTopPageUrl;
        private TextBox textTopPageUrl;
        private Label label101;
        private Label label102;
        private TextBox textTargetExtensions;
        private Label label206;
        private Label label208;
        private Button buttonSitemapLocalDirectory;
        private TextBox textSitemapUrl;
        private Label label207;
        private CheckBox checkOutputLastmod;
        private CheckBox checkOutputPriority;
        private CheckBox checkOutputChangefreq;
        private CheckBox checkOutputLoc;
        private CheckBox checkWithoutExternalStatus;
        private Label label105;
        private Button buttonSitemapUrl;
        private Label label205;
        private TextBox textSitemapLocalDirectory;
        private Button buttonInitialize;
        private Label label201;
        private Label label103;
        private CheckBox checkIncludeEndsWithSlash;
        private Label label104;
        private TextBox textXmlns;
        private CheckBox checkIncludeTime;
        private Label label202;
        /// <summary>
        /// Set once in the constructor and used for every INI read and write in this dialog.
        /// </summary>
        private string _siteId;

        /// <summary>
        /// InitializeComponent must run first, because textSiteName does not exist before it. The
        /// site name is shown as passed in, not read from the INI, and is written back only on OK.
        /// </summary>
        public FormDlgSetup(string siteId, string siteName)
        {
            this.InitializeComponent();

            _siteId = siteId;
            textSiteName.Text = siteName;
        }

        /// <summary>
        /// Runs once per form instance, so adding combo items here creates no duplicates. Each
        /// bool.Parse sits in a try block. A malformed stored value throws, the rest of that block
        /// is skipped, and those checkboxes keep their designer defaults.
        /// </summary>
        private void FormDlgSetup_Load(object sender, EventArgs e)
        {
            textTopPageUrl.Text = _ini.GetValue(_siteId, IniKeyValue.TopPageUrl, "");
            textTargetExtensions.Text = _ini.GetValue(_siteId, IniKeyValue.TargetExtensions, CurrentSiteValue.TargetExtensionsDefaultValue);

            try
            {
                checkIncludeEndsWithSlash.Checked = bool.Parse(_ini.GetValue(_siteId, IniKeyValue.IncludeEndsWithSlash, bool.TrueString));
                // The stored key has the opposite sense of the checkbox. A stored "True" means
                // external status is fetched, so the checkbox is unchecked.
                checkWithoutExternalStatus.Checked = !bool.Parse(_ini.GetValue(_siteId, IniKeyValue.IncludeExternalDetailed, bool.TrueString));
            }
            catch { }


            textXmlns.Text = _ini.GetValue(_siteId, IniKeyValue.Xmlns, CurrentSiteValue.XmlnsDefaultValue);
            try
            {
                checkIncludeTime.Checked = bool.Parse(_ini.GetValue(_siteId, IniKeyValue.IncludeTime, bool.FalseString));
            }
            catch { }

            // Changefreq choices in order from most to least frequent.
            comboDefaultChangefreq.Items.Add(ChangefreqValue.Always);
            comboDefaultChangefreq.Items.Add(ChangefreqValue.Hourly);
            comboDefaultChangefreq.Items.Add(ChangefreqValue.Daily);
            comboDefaultChangefreq.Items.Add(ChangefreqValue.Weekly);
            comboDefaultChangefreq.Items.Add(ChangefreqValue.Monthly);
            comboDefaultChangefreq.Items.Add(ChangefreqValue.Yearly);
            comboDefaultChangefreq.Items.Add(ChangefreqValue.Never);
            comboDefaultChangefreq.Text = _ini.GetValue(_siteId, IniKeyValue.DefaultChangefreq, ChangefreqValue.Monthly);
            if ("" == comboDefaultChangefreq.Text) comboDefaultChangefreq.Text = ChangefreqValue.Monthly;

            // Priority choices from 1.0 down to 0.0 in steps of 0.1. Both an absent key and an
            // empty result fall back to 0.5.
            comboDefaultPriority.Items.Add("1.0");
            comboDefaultPriority.Items.Add("0.9");
            comboDefaultPriority.Items.Add("0.8");
            comboDefaultPriority.Items.Add("0.7");
            comboDefaultPriority.Items.Add("0.6");
            comboDefaultPriority.Items.Add("0.5");
            comboDefaultPriority.Items.Add("0.4");
            comboDefaultPriority.Items.Add("0.3");
            comboDefaultPriority.Items.Add("0.2");
            comboDefaultPriority.Items.Add("0.1");
            comboDefaultPriority.Items.Add("0.0");
            comboDefaultPriority.Text = _ini.GetValue(_siteId, IniKeyValue.DefaultPriority, "0.5");
            if ("" == comboDefaultPriority.Text) comboDefaultPriority.Text = "0.5";

            textSitemapUrl.Text = _ini.GetValue(_siteId, IniKeyValue.SitemapUrl, "");
            try
            {
                // A missing key defaults to true, matching the designer's initial Checked state.
                checkUseSitemapValue.Checked = bool.Parse(_ini.GetValue(_siteId, IniKeyValue.UseSitemapValue, bool.TrueString));
            }
            catch { }

            textSitemapLocalDirectory.Text = _ini.GetValue(_siteId, IniKeyValue.SitemapLocalDirectory, "");
            try
            {
                // A bad lastmod value also skips the changefreq and priority reads that follow it
                // in this block.
                checkOutputLastmod.Checked = bool.Parse(_ini.GetValue(_siteId, IniKeyValue.OutputLastmod, bool.TrueString));
                checkOutputChangefreq.Checked = bool.Parse(_ini.GetValue(_siteId, IniKeyValue.OutputChangefreq, bool.TrueString));
                checkOutputPriority.Checked = bool.Parse(_ini.GetValue(_siteId, IniKeyValue.OutputPriority, bool.TrueString));
            }
            catch { }
        }

        /// <summary>
        /// Saves only when the dialog result is OK. Each setting is assigned to CurrentSiteValue
        /// and then written to the INI, so the running session uses the new values without reading
        /// the file again.
        /// </summary>
        private void FormDlgSetup_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (DialogResult == DialogResult.OK)
            {
                CurrentSiteValue.SiteName = textSiteName.Text;
                _ini.WriteValue(_siteId, IniKeyValue.SiteName, CurrentSiteValue.SiteName);

                CurrentSiteValue.TopPageUrl = textTopPageUrl.Text;
                _ini.WriteValue(_siteId, IniKeyValue.TopPageUrl, CurrentSiteValue.TopPageUrl);

                // Keeps only runs of ASCII letters and digits, ignoring case, so dots, commas and
                // other symbols act as separators. For example, " .html, HTM;php " gives matches
                // html, HTM and php, which are saved as "html HTM php". Case is preserved.
                string pattern = "(?i)[0-9a-z]+";
                System.Text.RegularExpressions.MatchCollection mc = System.Text.RegularExpressions.Regex.Matches(textTargetExtensions.Text, pattern);
                if (0 < mc.Count)
                {
                    string line = "";
                    foreach (System.Text.RegularExpressions.Match ma in mc)
                    {
                        line += ma.Value + " ";
                    }
                    // Removes the space the loop appends after the last match.
                    line = line.Trim();
                    CurrentSiteValue.TargetExtensions = line;
                }
                else
                {
                    // Text with no letters or digits, including empty text, stores an empty
                    // extension list.
                    CurrentSiteValue.TargetExtensions = "";
                }
                _ini.WriteValue(_siteId, IniKeyValue.TargetExtensions, CurrentSiteValue.TargetExtensions);

                CurrentSiteValue.IncludeEndsWithSlash = checkIncludeEndsWithSlash.Checked;
                _ini.WriteValue(_siteId, IniKeyValue.IncludeEndsWithSlash, CurrentSiteValue.IncludeEndsWithSlash.ToString());
                CurrentSiteValue.IncludeExternalDetailed = !checkWithoutExternalStatus.Checked;
                _ini.WriteValue(_siteId, IniKeyValue.IncludeExternalDetailed, CurrentSiteValue.IncludeExternalDetailed.ToString());

                CurrentSiteValue.Xmlns = textXmlns.Text;
                _ini.WriteValue(_siteId, IniKeyValue.Xmlns, CurrentSiteValue.Xmlns);
                // The checkbox chooses the lastmod format for the session. Only the checkbox's
                // bool is written to the INI, and Load reads it back into checkIncludeTime.
                if (checkIncludeTime.Checked)
                {
                    CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMddTHHmmsszzz;
                }
                else
                {
                    CurrentSiteValue.LastmodFormat = LastmodFormatValue.yyyyMMdd;
                }
                _ini.WriteValue(_siteId, IniKeyValue.IncludeTime, checkIncludeTime.Checked.ToString());

                // Both combos use DropDownList, so their text is normally one of the items added
                // in Load.
                CurrentSiteValue.DefaultChangefreq = comboDefaultChangefreq.Text;
                _ini.WriteValue(_siteId, IniKeyValue.DefaultChangefreq, CurrentSiteValue.DefaultChangefreq);
                CurrentSiteValue.DefaultPriority = comboDefaultPriority.Text;
                _ini.WriteValue(_siteId, IniKeyValue.DefaultPriority, CurrentSiteValue.DefaultPriority);

                CurrentSiteValue.SitemapUrl = textSitemapUrl.Text;
                _ini.WriteValue(_siteId, IniKeyValue.SitemapUrl, CurrentSiteValue.SitemapUrl);
                // Written as "True" or "False", the form bool.Parse reads back in Load.
                CurrentSiteValue.UseSitemapValue = checkUseSitemapValue.Checked;
                _ini.WriteValue(_siteId, IniKeyValue.UseSitemapValue, CurrentSiteValue.UseSitemapValue.ToString());

                CurrentSiteValue.SitemapLocalDirectory = textSitemapLocalDirectory.Text;
                _ini.WriteValue(_siteId, IniKeyValue.SitemapLocalDirectory, CurrentSiteValue.SitemapLocalDirectory);

                CurrentSiteValue.OutputLastmod = checkOutputLastmod.Checked;
                _ini.WriteValue(_siteId, IniKeyValue.OutputLastmod, CurrentSiteValue.OutputLastmod.ToString());
                CurrentSiteValue.OutputChangefreq = checkOutputChangefreq.Checked;
                _ini.WriteValue(_siteId, IniKeyValue.OutputChangefreq, CurrentSiteValue.OutputChangefreq.ToString());
                CurrentSiteValue.OutputPriority = checkOutputPriority.Checked;
                _ini.WriteValue(_siteId, IniKeyValue.OutputPriority, CurrentSiteValue.OutputPriority.ToString());
            }
        }

        /// <summary>
        /// Resets controls only, to the same defaults Load uses for missing keys. Nothing reaches
        /// CurrentSiteValue or the INI until OK is pressed, so choosing Cancel after a reset
        /// discards it. The site name is not reset.
        /// </summary>
        private void buttonInitialize_Click(object sender, EventArgs e)
        {
            string message = "現在のサイトの設定を初期化してもいいですか。    ";
            DialogResult result = MessageBox.Show(message, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
            if (DialogResult.Yes == result)
            {
                textTopPageUrl.Text = "";
                textTargetExtensions.Text = CurrentSiteValue.TargetExtensionsDefaultValue;
                checkIncludeEndsWithSlash.Checked = true;
                checkWithoutExternalStatus.Checked = false;

                textXmlns.Text = CurrentSiteValue.XmlnsDefaultValue;
                checkIncludeTime.Checked = false;
                comboDefaultChangefreq.Text = ChangefreqValue.Monthly;
                comboDefaultPriority.Text = "0.5";

                textSitemapUrl.Text = "";
                checkUseSitemapValue.Checked = true;

                textSitemapLocalDirectory.Text = "";
                // checkOutputLoc is disabled in the designer, so this line only keeps it checked
                // and the user cannot change it.
                checkOutputLoc.Checked = true;
                checkOutputLastmod.Checked = true;
                checkOutputChangefreq.Checked = true;
                checkOutputPriority.Checked = true;
            }
        }

        private void buttonTopPageUrl_Click(object sender, EventArgs e)
        {
            if (textTopPageUrl.Text.StartsWith("http://", StringComparison.OrdinalIgnoreCase)
                || textTopPageUrl.Text.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
            {
                try { System.Diagnostics.Process.Start(textTopPageUrl.Text); }
                catch { }
            }
        }

        /// <summary>
        /// Uses the same scheme check and silent failure handling as buttonTopPageUrl_Click,
        /// applied to the existing sitemap URL.
        /// </summary>
        private void buttonSitemapUrl_Click(object sender, EventArgs e)
        {
            if (textSitemapUrl.Text.StartsWith("http://", StringComparison.OrdinalIgnoreCase)
                || textSitemapUrl.Text.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
            {
                try { System.Diagnostics.Process.Start(textSitemapUrl.Text); }
                catch { }
            }
        }

        /// <summary>
        /// The folder dialog opens at the current text. Cancelling keeps the old path, and the
        /// dialog is disposed after either result.
        /// </summary>
        private void buttonSitemapLocalDirectory_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog dialog = new FolderBrowserDialog();
            dialog.Description = "ローカル保存フォルダ";
            dialog.SelectedPath = textSitemapLocalDirectory.Text;

            DialogResult result = dialog.ShowDialog();
            if (DialogResult.OK == result)
            {
                textSitemapLocalDirectory.Text = dialog.SelectedPath;
            }
            dialog.Dispose();
        }
    }
}
