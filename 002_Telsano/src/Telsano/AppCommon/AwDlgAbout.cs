using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing;
using System.Threading;
using System.Reflection;
using System.Runtime.InteropServices;

namespace Telsano.AppCommon
{
    /// <summary>
    /// バージョン情報の表示形式を指定します。
    /// </summary>
    public enum AwVersionDisplayType
    {
        /// <summary>
        /// バージョン情報をメジャー.マイナーで表示します。
        /// </summary>
        MM = 0,

        /// <summary>
        /// バージョン情報をメジャー.マイナー.ビルドで表示します。
        /// </summary>
        MMB = 1,

        /// <summary>
        /// バージョン情報をメジャー.マイナー.ビルド.リビジョンで表示します。
        /// </summary>
        MMBR = 2
    }

    /// <summary>
    /// バージョン情報ダイアログです。
    /// </summary>
    public class AwDlgAbout : Form
    {
        /// <summary>
        /// MAX_PATH sizes the display-name buffer in SHFILEINFO, and SHGFI_ICON tells SHGetFileInfo
        /// to fill hIcon.
        /// </summary>
        private const int MAX_PATH = 260;
        private const int SHGFI_ICON = 0x100;
        private const int SHGFI_LARGEICON = 0x0;

        /// <summary>
        /// Managed mirror of the shell's SHFILEINFO. The field order and the fixed string lengths
        /// must match the native layout, because Marshal.SizeOf of this struct is passed as the
        /// buffer size.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
        private struct SHFILEINFO
        {
            public IntPtr hIcon;
            public IntPtr iIcon;
            public int dwAttributes;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_PATH)]
            public string szDisplayName;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 80)]
            public string szTypeName;
        }

        /// <summary>
        /// With SHGFI_ICON it returns nonzero on success and stores an icon handle in hIcon. The
        /// caller owns that handle and must free it with DestroyIcon.
        /// </summary>
        [DllImport("shell32.dll", EntryPoint = "SHGetFileInfo")]
        private static extern IntPtr apiSHGetFileInfo(
            string pszPath, int dwFileAttributes, ref SHFILEINFO psfi,
            int cbFileInfo, int uFlags);

        [DllImport("user32.dll", EntryPoint = "DestroyIcon")]
        private static extern bool apiDestroyIcon(IntPtr hIcon);

        private IContainer components = null;
        private LinkLabel linkLabelCopyright;
        private Label label2;
        private Label label1;
        private Button buttonOk;
        private Label labelVersion;
        private Label labelProduct;
        private PictureBox pictureAppIcon;
        private Panel panelInfo;
        private RichTextBox richTextInfo;

        /// <summary>
        /// The assembly whose attributes, version and file icon are shown; it is set once, in the
        /// constructor.
        /// </summary>
        private Assembly _executingAssembly;
        /// <summary>
        /// Empty means the product name is read from the assembly's AssemblyProductAttribute.
        /// </summary>
        private string _applicationName = "";
        private AwVersionDisplayType _versionDisplayType = AwVersionDisplayType.MMBR;
        private string _informationText = "";
        private string _copyrightLinkUrl = "";

        /// <summary>
        /// 対象のアセンブリを指定するコンストラクタです。
        /// </summary>
        /// <param name="executingAssembly">情報を表示するアセンブリ</param>
        public AwDlgAbout(Assembly executingAssembly)
        {
            InitializeComponent();
            _executingAssembly = executingAssembly;
        }

        /// <summary>
        /// 実行中のアセンブリを対象とするコンストラクタです。
        /// </summary>
        public AwDlgAbout()
        {
            InitializeComponent();
            _executingAssembly = Assembly.GetExecutingAssembly();
        }

        /// <summary>
        /// 表示するアプリケーション名を設定します。
        /// </summary>
        public string ApplicationName
        {
            // These properties are set-only, and their values are read once, when the dialog
            // loads. They must therefore be assigned before the dialog is shown.
            set
            {
                _applicationName = value;
            }
        }

        /// <summary>
        /// バージョン情報の表示形式を設定します。
        /// </summary>
        public AwVersionDisplayType VersionDisplayType
        {
            set
            {
                _versionDisplayType = value;
            }
        }

        /// <summary>
        /// 表示する情報テキストを設定します。
        /// </summary>
        public string InformationText
        {
            set
            {
                _informationText = value;
            }
        }

        /// <summary>
        /// 著作権表示のリンク先URLを設定します。
        /// </summary>
        public string CopyrightLinkUrl
        {
            set
            {
                _copyrightLinkUrl = value;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.linkLabelCopyright = new LinkLabel();
            this.label2 = new Label();
            this.label1 = new Label();
            this.buttonOk = new Button();
            this.labelVersion = new Label();
            this.labelProduct = new Label();
            this.pictureAppIcon = new PictureBox();
            this.panelInfo = new Panel();
            this.richTextInfo = new RichTextBox();
            ((ISupportInitialize)(this.pictureAppIcon)).BeginInit();
            this.panelInfo.SuspendLayout();
            this.SuspendLayout();
            //
            // linkLabelCopyright
            //
            this.linkLabelCopyright.Location = new Point(25, 275);
            this.linkLabelCopyright.Name = "linkLabelCopyright";
            this.linkLabelCopyright.Size = new Size(445, 19);
            this.linkLabelCopyright.TabIndex = 5;
            this.linkLabelCopyright.TabStop = true;
            this.linkLabelCopyright.Text = "Copyright";
            this.linkLabelCopyright.TextAlign = ContentAlignment.MiddleCenter;
            this.linkLabelCopyright.VisitedLinkColor = Color.Blue;
            this.linkLabelCopyright.LinkClicked += new LinkLabelLinkClickedEventHandler(this.linkLabelCopyright_LinkClicked);
            //
            // label2
            //
            this.label2.Location = new Point(75, 43);
            this.label2.Name = "label2";
            this.label2.Size = new Size(60, 19);
            this.label2.TabIndex = 2;
            this.label2.Text = "Version :";
            this.label2.TextAlign = ContentAlignment.MiddleRight;
            //
            // label1
            //
            this.label1.Location = new Point(75, 22);
            this.label1.Name = "label1";
            this.label1.Size = new Size(60, 19);
            this.label1.TabIndex = 0;
            this.label1.Text = "Product :";
            this.label1.TextAlign = ContentAlignment.MiddleRight;
            //
            // buttonOk
            //
            this.buttonOk.DialogResult = DialogResult.OK;
            this.buttonOk.Location = new Point(380, 305);
            this.buttonOk.Name = "buttonOk";
            this.buttonOk.Size = new Size(90, 23);
            this.buttonOk.TabIndex = 6;
            this.buttonOk.Text = "OK";
            //
            // labelVersion
            //
            this.labelVersion.Location = new Point(138, 43);
            this.labelVersion.Name = "labelVersion";
            this.labelVersion.Size = new Size(330, 19);
            this.labelVersion.TabIndex = 3;
            this.labelVersion.Text = "0.0.0.0";
            this.labelVersion.TextAlign = ContentAlignment.MiddleLeft;
            //
            // labelProduct
            //
            this.labelProduct.Location = new Point(138, 22);
            this.labelProduct.Name = "labelProduct";
            this.labelProduct.Size = new Size(330, 19);
            this.labelProduct.TabIndex = 1;
            this.labelProduct.Text = "Product";
            this.labelProduct.TextAlign = ContentAlignment.MiddleLeft;
            //
            // pictureAppIcon
            //
            this.pictureAppIcon.Location = new Point(35, 25);
            this.pictureAppIcon.Name = "pictureAppIcon";
            this.pictureAppIcon.Size = new Size(32, 32);
            this.pictureAppIcon.SizeMode = PictureBoxSizeMode.StretchImage;
            this.pictureAppIcon.TabIndex = 30;
            this.pictureAppIcon.TabStop = false;
            //
            // panelInfo
            //
            this.panelInfo.BackColor = SystemColors.Window;
            this.panelInfo.Controls.Add(this.richTextInfo);
            this.panelInfo.Location = new Point(25, 75);
            this.panelInfo.Name = "panelInfo";
            this.panelInfo.Size = new Size(445, 185);
            this.panelInfo.TabIndex = 4;
            //
            // richTextInfo
            //
            this.richTextInfo.BackColor = SystemColors.Window;
            this.richTextInfo.BorderStyle = BorderStyle.None;
            this.richTextInfo.Location = new Point(15, 15);
            this.richTextInfo.Name = "richTextInfo";
            this.richTextInfo.ReadOnly = true;
            this.richTextInfo.Size = new Size(415, 155);
            this.richTextInfo.TabIndex = 0;
            this.richTextInfo.TabStop = false;
            this.richTextInfo.Text = "";
            this.richTextInfo.LinkClicked += new LinkClickedEventHandler(this.richTextInfo_LinkClicked);
            //
            // AwDlgAbout
            //
            this.AcceptButton = this.buttonOk;
            this.AutoScaleMode = AutoScaleMode.None;
            this.ClientSize = new Size(494, 347);
            this.ControlBox = false;
            this.Controls.Add(this.panelInfo);
            this.Controls.Add(this.linkLabelCopyright);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.buttonOk);
            this.Controls.Add(this.labelVersion);
            this.Controls.Add(this.labelProduct);
            this.Controls.Add(this.pictureAppIcon);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.Name = "AwDlgAbout";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "バージョン情報";
            this.TopMost = true;
            this.Load += new EventHandler(this.AwDlgAbout_Load);
            ((ISupportInitialize)(this.pictureAppIcon)).EndInit();
            this.panelInfo.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        /// <summary>
        /// ダイアログの表示内容を設定します。
        /// </summary>
        private void setupDialogue()
        {
            pictureAppIcon.Image = getAppIconImage();

            // A supplied name wins over the product attribute. If the assembly has no
            // AssemblyProductAttribute, GetCustomAttribute returns null and reading Product
            // throws.
            if (_applicationName != "")
            {
                labelProduct.Text = _applicationName;
            }
            else
            {
                AssemblyProductAttribute product =
                    (AssemblyProductAttribute)Attribute.GetCustomAttribute(
                    _executingAssembly, typeof(AssemblyProductAttribute));
                labelProduct.Text = product.Product;
            }

            Version version = _executingAssembly.GetName().Version;
            switch (_versionDisplayType)
            {
                case AwVersionDisplayType.MM:
                    labelVersion.Text = version.Major.ToString() + "." +
                        version.Minor.ToString();
                    break;
                case AwVersionDisplayType.MMB:
                    labelVersion.Text = version.Major.ToString() + "." +
                        version.Minor.ToString() + "." +
                        version.Build.ToString();
                    break;
                case AwVersionDisplayType.MMBR:
                    labelVersion.Text = version.Major.ToString() + "." +
                        version.Minor.ToString() + "." +
                        version.Build.ToString() + "." +
                        version.Revision.ToString();
                    break;
            }

            // This is plain text. The RichTextBox's DetectUrls, on by default, turns URLs in it
            // into links that raise LinkClicked.
            richTextInfo.Text = _informationText;

            AssemblyCopyrightAttribute copyright =
                (AssemblyCopyrightAttribute)Attribute.GetCustomAttribute(
                _executingAssembly, typeof(AssemblyCopyrightAttribute));
            if (copyright.Copyright != "")
            {
                linkLabelCopyright.Text = copyright.Copyright;
            }
            else
            {
                AssemblyCompanyAttribute company =
                    (AssemblyCompanyAttribute)Attribute.GetCustomAttribute(
                    _executingAssembly, typeof(AssemblyCompanyAttribute));
                linkLabelCopyright.Text = company.Company;
            }
        }

        /// <summary>
        /// Filling runs on Load rather than in the constructor, so values set through the
        /// properties after construction are the ones shown.
        /// </summary>
        private void AwDlgAbout_Load(object sender, EventArgs e)
        {
            setupDialogue();
        }

        private void richTextInfo_LinkClicked(object sender, LinkClickedEventArgs e)
        {
            // Shows a wait cursor for at least 200 ms while the shell opens the clicked link. Any
            // failure to start it is swallowed after a further short pause, and the cursor is then
            // reset.
            this.Cursor = Cursors.WaitCursor;
            Thread.Sleep(200);
            try
            {
                Process.Start(e.LinkText);
            }
            catch
            {
                Thread.Sleep(200);
            }
            this.Cursor = Cursors.Default;
        }

        private void linkLabelCopyright_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;
            Thread.Sleep(200);
            try
            {
                // When no URL was set nothing is started, though the wait cursor still shows
                // briefly.
                if (_copyrightLinkUrl != "")
                {
                    Process.Start(_copyrightLinkUrl);
                }
            }
            catch
            {
                Thread.Sleep(200);
            }
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// アセンブリのアイコン画像を取得します。
        /// </summary>
        /// <returns>アイコン画像</returns>
        private Image getAppIconImage()
        {
            Image image;
            SHFILEINFO shinfo = new SHFILEINFO();
            // Asks the shell for the icon shown for the assembly's file path.
            IntPtr hSuccess = apiSHGetFileInfo(
                _executingAssembly.Location, 0, ref shinfo,
                Marshal.SizeOf(shinfo), SHGFI_ICON);
            // On success the handle is copied into a Bitmap and then destroyed, so the image no
            // longer depends on it. On failure the stock application icon is used instead.
            if (hSuccess != IntPtr.Zero)
            {
                image = Icon.FromHandle(shinfo.hIcon).ToBitmap();
                apiDestroyIcon(shinfo.hIcon);
            }
            else
            {
                image = SystemIcons.Application.ToBitmap();
            }
            return image;
        }
    }
}
