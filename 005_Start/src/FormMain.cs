/*
 * A launcher window reads an XML settings file beside the executable, or writes one from defaults,
 * and relabels its menus and two radio groups from it. Each pair of one A choice and one B choice
 * maps to a file in the startup folder, and the start button or menu runs the chosen file. Load
 * calls initialize, then setupControlEnabled, then setupTarget. A change in group A reruns both
 * setup methods, while a change in group B reruns only setupTarget. The grids _fileName_AB and
 * _enabled_AB and the string _targetFileName are the state these steps share.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace Start {
	public class FormMain : Form {
		private const int COUNT_DOWNLOAD = 10;
		private const int COUNT_A = 5;
		private const int COUNT_B = 5;
		private ToolStripMenuItem[] _menuDownload = new ToolStripMenuItem[COUNT_DOWNLOAD];
		private RadioButton[] _radio_A = new RadioButton[COUNT_A];
		private RadioButton[] _radio_B = new RadioButton[COUNT_B];
		/// <summary>
		/// Indexed [a, b]: row a comes from FileNameA1..A5 and column b is the position within that
		/// array.
		/// </summary>
		private string[,] _fileName_AB = new string[COUNT_A, COUNT_B];
		private bool[,] _enabled_AB = new bool[COUNT_A, COUNT_B];
		private bool[] _enabled_A = new bool[COUNT_A];
		/// <summary>
		/// For each A choice, the number of B files that exist; an A choice with a count of zero is
		/// disabled.
		/// </summary>
		private int[] _enabledCount_A = new int[COUNT_A];
		private string _targetFileName = "";
		private AppSettings _settings = new AppSettings();
		/// <summary>
		/// For example, product name X in folder D gives D\XSettings.config.
		/// </summary>
		private string _settingsPath = Application.StartupPath + @"\" + Application.ProductName + "Settings.config";
		private XmlSerializer _serializer = new XmlSerializer(typeof(AppSettings));

		private IContainer components = null;
		private GroupBox groupA;
		private RadioButton radioA3;
		private RadioButton radioA2;
		private RadioButton radioA1;
		private GroupBox groupB;
		private RadioButton radioB4;
		private RadioButton radioB3;
		private RadioButton radioB2;
		private RadioButton radioB1;
		private Button buttonStart;
		private RadioButton radioA4;
		private RadioButton radioA5;
		private RadioButton radioB5;
		private GroupBox groupRequirements;
		private Panel panelRequirements;
		private MenuStrip menuStrip1;
		private ToolStripMenuItem menuFile;
		private ToolStripMenuItem menuFileStart;
		private ToolStripSeparator menuFileLine1;
		private ToolStripMenuItem menuFileExit;
		private ToolStripMenuItem menuDownload;
		private ToolStripMenuItem menuHelp;
		private ToolStripMenuItem menuHelpReadme;
		private ToolStripMenuItem menuHelpTelsano;
		private RichTextBox richRequirements;
		private ToolStripMenuItem menuDownload1;
		private ToolStripMenuItem menuDownload2;
		private ToolStripMenuItem menuDownload3;
		private ToolStripMenuItem menuDownload4;
		private ToolStripMenuItem menuDownload5;
		private ToolStripMenuItem menuDownload6;
		private ToolStripMenuItem menuDownload7;
		private ToolStripMenuItem menuDownload8;
		private ToolStripMenuItem menuDownload9;
		private ToolStripMenuItem menuDownload10;
		private ToolStripMenuItem menuHelpProduct;
		private ToolStripSeparator menuHelpLine1;

		public FormMain() {
			InitializeComponent();
		}

		/// <summary>
		/// Copies the designer controls into arrays so the later loops can work by index; this must
		/// run before either setup method.
		/// </summary>
		private void initialize() {
			_menuDownload[0] = menuDownload1;
			_menuDownload[1] = menuDownload2;
			_menuDownload[2] = menuDownload3;
			_menuDownload[3] = menuDownload4;
			_menuDownload[4] = menuDownload5;
			_menuDownload[5] = menuDownload6;
			_menuDownload[6] = menuDownload7;
			_menuDownload[7] = menuDownload8;
			_menuDownload[8] = menuDownload9;
			_menuDownload[9] = menuDownload10;

			_radio_A[0] = radioA1;
			_radio_A[1] = radioA2;
			_radio_A[2] = radioA3;
			_radio_A[3] = radioA4;
			_radio_A[4] = radioA5;

			_radio_B[0] = radioB1;
			_radio_B[1] = radioB2;
			_radio_B[2] = radioB3;
			_radio_B[3] = radioB4;
			_radio_B[4] = radioB5;

			System.IO.FileStream stream = null;
			try {
				// With no file present, the default AppSettings is saved and then used as it is.
				if(!System.IO.File.Exists(_settingsPath)) {
					stream = new System.IO.FileStream(_settingsPath, System.IO.FileMode.Create, System.IO.FileAccess.Write);
					_serializer.Serialize(stream, _settings);

				} else {
					stream = new System.IO.FileStream(_settingsPath, System.IO.FileMode.Open, System.IO.FileAccess.Read);
					_settings = (AppSettings)_serializer.Deserialize(stream);
				}

				// Only "ja" or "japanese", in any case and with surrounding spaces, switches to
				// the Japanese labels; any other value keeps the designer's English texts and sets
				// only the title.
				string lang = _settings.Language.ToLower().Trim();
				if(lang == "ja" || lang == "japanese") {
					Text = _settings.ProductName + " 起動フォーム";
					menuFile.Text = "ファイル(&F)";
					menuFileStart.Text = "ソフトウェアを起動(&S)";
					menuFileExit.Text = "終了(&X)";
					menuDownload.Text = "ダウンロード(&D)";
					menuHelp.Text = "ヘルプ(&H)";
					menuHelpReadme.Text = "Readme(&R)";
					menuHelpTelsano.Text = "Telsano(&A)";
					menuHelpProduct.Text = "製品のページ(&P)";
					groupA.Text = "グレード";
					groupB.Text = "開発環境";
					groupRequirements.Text = "動作環境";
					buttonStart.Text = "ソフトウェアを起動";
				} else {
					Text = _settings.ProductName + " Start Form";
				}

				// Reads indexes 0 to 9 of Download and DownloadUrl. An empty name leaves its item
				// hidden, and the Tag holds the target that menuDownload_Click opens.
				for(int i=0; i<COUNT_DOWNLOAD; i++) {
					if(_settings.Download[i] != "") {
						_menuDownload[i].Text = _settings.Download[i];
						_menuDownload[i].Tag = _settings.DownloadUrl[i];
						_menuDownload[i].Visible = true;
					}
				}

				for(int b=0; b<COUNT_B; b++) {
					_fileName_AB[0, b] = _settings.FileNameA1[b];
					_fileName_AB[1, b] = _settings.FileNameA2[b];
					_fileName_AB[2, b] = _settings.FileNameA3[b];
					_fileName_AB[3, b] = _settings.FileNameA4[b];
					_fileName_AB[4, b] = _settings.FileNameA5[b];

					_enabled_AB[0, b] = getFileEnabled(_fileName_AB[0, b]);
					_enabled_AB[1, b] = getFileEnabled(_fileName_AB[1, b]);
					_enabled_AB[2, b] = getFileEnabled(_fileName_AB[2, b]);
					_enabled_AB[3, b] = getFileEnabled(_fileName_AB[3, b]);
					_enabled_AB[4, b] = getFileEnabled(_fileName_AB[4, b]);

					if(_enabled_AB[0, b]) _enabledCount_A[0]++;
					if(_enabled_AB[1, b]) _enabledCount_A[1]++;
					if(_enabled_AB[2, b]) _enabledCount_A[2]++;
					if(_enabled_AB[3, b]) _enabledCount_A[3]++;
					if(_enabled_AB[4, b]) _enabledCount_A[4]++;
				}

				radioA1.Text = _settings.ItemA1;
				radioA2.Text = _settings.ItemA2;
				radioA3.Text = _settings.ItemA3;
				radioA4.Text = _settings.ItemA4;
				radioA5.Text = _settings.ItemA5;

				radioB1.Text = _settings.ItemB1;
				radioB2.Text = _settings.ItemB2;
				radioB3.Text = _settings.ItemB3;
				radioB4.Text = _settings.ItemB4;
				radioB5.Text = _settings.ItemB5;

				// An A choice is enabled when at least one of its five B files exists.
				for(int a=0; a<COUNT_A; a++) {
					if(0 < _enabledCount_A[a]) {
						_enabled_A[a] = true;
					} else {
						_enabled_A[a] = false;
					}
				}

				// The loop runs from the last choice to the first, and each checked radio button
				// unchecks its siblings, so the lowest enabled choice ends up checked. For
				// example, with only A2 and A4 enabled, A4 is checked first and then A2 replaces
				// it. Each change also fires radioA_CheckedChanged.
				for(int a=COUNT_A-1; 0<=a; a--) {
					_radio_A[a].Enabled = _enabled_A[a];
					_radio_A[a].Checked = _enabled_A[a];
				}

				// Joins the non-empty requirement lines with CRLF, without a trailing break.
				string requirements = "";
				foreach(string r in _settings.Requirements) {
					if(r != "") {
						if(requirements != "") requirements += "\r\n";
						requirements += r;
					}
				}
				richRequirements.Text = requirements;

			} catch {
			} finally {
				if(stream != null) {
					stream.Close();
					stream = null;
				}
			}
		}

		/// <summary>
		/// Resolves the name against the startup folder; an empty name counts as absent without
		/// touching the disk.
		/// </summary>
		private bool getFileEnabled(string filename) {
			if(filename == "") return false;

			string path = Application.StartupPath + @"\" + filename;
			return System.IO.File.Exists(path);
		}

		/// <summary>
		/// Enables in group B only those choices whose file exists for the checked A choice. If no
		/// A choice is checked, group B is left unchanged, and Checked is never altered here.
		/// </summary>
		private void setupControlEnabled() {
			for(int a=0; a<COUNT_A; a++) {
				if(_radio_A[a].Checked) {
					for(int b=0; b<COUNT_B; b++) {
						_radio_B[b].Enabled = _enabled_AB[a, b];
					}
					break;
				}
			}
		}

		/// <summary>
		/// The target is the grid cell of the checked A choice and the checked B choice; for
		/// example, A2 with B3 reads _fileName_AB[1, 2]. Starting is allowed only when that file
		/// exists.
		/// </summary>
		private void setupTarget() {
			for(int a=0; a<COUNT_A; a++) {
				if(_radio_A[a].Checked) {
					for(int b=0; b<COUNT_B; b++) {
						if(_radio_B[b].Checked) {
							_targetFileName = _fileName_AB[a, b];
							break;
						}
					}
					break;
				}
			}
			menuFileStart.Enabled = getFileEnabled(_targetFileName);
			buttonStart.Enabled = menuFileStart.Enabled;
		}

		private void FormMain_Load(object sender, EventArgs e) {
			initialize();

			setupControlEnabled();
			setupTarget();
		}

		private void menuFileStart_Click(object sender, EventArgs e) {
			// Shows a wait cursor for a short pause. A failed start raises no message and only
			// pauses again before the cursor is restored.
			Cursor = Cursors.WaitCursor;
			Thread.Sleep(200);
			try {
				Process.Start(Application.StartupPath + @"\" + _targetFileName);
			} catch {
				Thread.Sleep(200);
			}
			Cursor = Cursors.Default;
		}

		private void menuFileExit_Click(object sender, EventArgs e) {
			Close();
		}

		private void menuDownload_Click(object sender, EventArgs e) {
			ToolStripMenuItem mi = (ToolStripMenuItem)sender;

			Cursor = Cursors.WaitCursor;
			Thread.Sleep(200);
			try {
				// The Tag was set in initialize to the matching DownloadUrl entry.
				Process.Start(mi.Tag.ToString());
			} catch {
				Thread.Sleep(200);
			}
			Cursor = Cursors.Default;
		}

		private void menuHelpReadme_Click(object sender, EventArgs e) {
			Cursor = Cursors.WaitCursor;
			Thread.Sleep(200);
			try {
				Process.Start(_settings.FileNameReadme);
			} catch {
				Thread.Sleep(200);
			}
			Cursor = Cursors.Default;
		}

		private void menuHelpProduct_Click(object sender, EventArgs e) {
			Cursor = Cursors.WaitCursor;
			Thread.Sleep(200);
			try {
				Process.Start(_settings.ProductUrl);
			} catch {
				Thread.Sleep(200);
			}
			Cursor = Cursors.Default;
		}

		private void menuHelpTelsano_Click(object sender, EventArgs e) {
			Cursor = Cursors.WaitCursor;
			Thread.Sleep(200);
			try {
				Process.Start(_settings.DeveloperUrl);
			} catch {
				Thread.Sleep(200);
			}
			Cursor = Cursors.Default;
		}

		private void radioA_CheckedChanged(object sender, EventArgs e) {
			setupControlEnabled();
			setupTarget();
		}

		private void radioB_CheckedChanged(object sender, EventArgs e) {
			setupTarget();
		}

		private void richRequirements_LinkClicked(object sender, LinkClickedEventArgs e) {
			Cursor = Cursors.WaitCursor;
			Thread.Sleep(200);
			try {
				// The link text is the URL the rich text box detected in the requirements text.
				Process.Start(e.LinkText);
			} catch {
				Thread.Sleep(200);
			}
			Cursor = Cursors.Default;
		}

		private void buttonStart_Click(object sender, EventArgs e) {
			// Passes null for both arguments, which menuFileStart_Click does not read.
			menuFileStart_Click(null, null);
		}

		protected override void Dispose(bool disposing) {
			if(disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout: every radio button starts disabled, radioA1 and radioB1 start checked,
		/// and all ten download items start hidden until initialize changes them.
		/// </summary>
		private void InitializeComponent() {
			ComponentResourceManager resources = new ComponentResourceManager(typeof(FormMain));
			this.groupA = new GroupBox();
			this.radioA5 = new RadioButton();
			this.radioA4 = new RadioButton();
			this.radioA3 = new RadioButton();
			this.radioA2 = new RadioButton();
			this.radioA1 = new RadioButton();
			this.groupB = new GroupBox();
			this.radioB5 = new RadioButton();
			this.radioB4 = new RadioButton();
			this.radioB3 = new RadioButton();
			this.radioB2 = new RadioButton();
			this.radioB1 = new RadioButton();
			this.buttonStart = new Button();
			this.groupRequirements = new GroupBox();
			this.panelRequirements = new Panel();
			this.richRequirements = new RichTextBox();
			this.menuStrip1 = new MenuStrip();
			this.menuFile = new ToolStripMenuItem();
			this.menuFileStart = new ToolStripMenuItem();
			this.menuFileLine1 = new ToolStripSeparator();
			this.menuFileExit = new ToolStripMenuItem();
			this.menuDownload = new ToolStripMenuItem();
			this.menuDownload1 = new ToolStripMenuItem();
			this.menuDownload2 = new ToolStripMenuItem();
			this.menuDownload3 = new ToolStripMenuItem();
			this.menuDownload4 = new ToolStripMenuItem();
			this.menuDownload5 = new ToolStripMenuItem();
			this.menuDownload6 = new ToolStripMenuItem();
			this.menuDownload7 = new ToolStripMenuItem();
			this.menuDownload8 = new ToolStripMenuItem();
			this.menuDownload9 = new ToolStripMenuItem();
			this.menuDownload10 = new ToolStripMenuItem();
			this.menuHelp = new ToolStripMenuItem();
			this.menuHelpReadme = new ToolStripMenuItem();
			this.menuHelpProduct = new ToolStripMenuItem();
			this.menuHelpTelsano = new ToolStripMenuItem();
			this.menuHelpLine1 = new ToolStripSeparator();
			this.groupA.SuspendLayout();
			this.groupB.SuspendLayout();
			this.groupRequirements.SuspendLayout();
			this.panelRequirements.SuspendLayout();
			this.menuStrip1.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupA
			// 
			this.groupA.Controls.Add(this.radioA5);
			this.groupA.Controls.Add(this.radioA4);
			this.groupA.Controls.Add(this.radioA3);
			this.groupA.Controls.Add(this.radioA2);
			this.groupA.Controls.Add(this.radioA1);
			this.groupA.Location = new Point(15, 35);
			this.groupA.Name = "groupA";
			this.groupA.Size = new Size(252, 150);
			this.groupA.TabIndex = 1;
			this.groupA.TabStop = false;
			this.groupA.Text = "Grade";
			// 
			// radioA5
			// 
			this.radioA5.AutoSize = true;
			this.radioA5.Enabled = false;
			this.radioA5.Location = new Point(20, 120);
			this.radioA5.Name = "radioA5";
			this.radioA5.Size = new Size(37, 16);
			this.radioA5.TabIndex = 4;
			this.radioA5.Tag = "";
			this.radioA5.Text = "A5";
			this.radioA5.UseVisualStyleBackColor = true;
			this.radioA5.CheckedChanged += new EventHandler(this.radioA_CheckedChanged);
			// 
			// radioA4
			// 
			this.radioA4.AutoSize = true;
			this.radioA4.Enabled = false;
			this.radioA4.Location = new Point(20, 95);
			this.radioA4.Name = "radioA4";
			this.radioA4.Size = new Size(37, 16);
			this.radioA4.TabIndex = 3;
			this.radioA4.Tag = "";
			this.radioA4.Text = "A4";
			this.radioA4.UseVisualStyleBackColor = true;
			this.radioA4.CheckedChanged += new EventHandler(this.radioA_CheckedChanged);
			// 
			// radioA3
			// 
			this.radioA3.AutoSize = true;
			this.radioA3.Enabled = false;
			this.radioA3.Location = new Point(20, 70);
			this.radioA3.Name = "radioA3";
			this.radioA3.Size = new Size(37, 16);
			this.radioA3.TabIndex = 2;
			this.radioA3.Tag = "";
			this.radioA3.Text = "A3";
			this.radioA3.UseVisualStyleBackColor = true;
			this.radioA3.CheckedChanged += new EventHandler(this.radioA_CheckedChanged);
			// 
			// radioA2
			// 
			this.radioA2.AutoSize = true;
			this.radioA2.Enabled = false;
			this.radioA2.Location = new Point(20, 45);
			this.radioA2.Name = "radioA2";
			this.radioA2.Size = new Size(37, 16);
			this.radioA2.TabIndex = 1;
			this.radioA2.Tag = "";
			this.radioA2.Text = "A2";
			this.radioA2.UseVisualStyleBackColor = true;
			this.radioA2.CheckedChanged += new EventHandler(this.radioA_CheckedChanged);
			// 
			// radioA1
			// 
			this.radioA1.AutoSize = true;
			this.radioA1.Checked = true;
			this.radioA1.Enabled = false;
			this.radioA1.Location = new Point(20, 20);
			this.radioA1.Name = "radioA1";
			this.radioA1.Size = new Size(37, 16);
			this.radioA1.TabIndex = 0;
			this.radioA1.TabStop = true;
			this.radioA1.Tag = "";
			this.radioA1.Text = "A1";
			this.radioA1.UseVisualStyleBackColor = true;
			this.radioA1.CheckedChanged += new EventHandler(this.radioA_CheckedChanged);
			// 
			// groupB
			// 
			this.groupB.Controls.Add(this.radioB5);
			this.groupB.Controls.Add(this.radioB4);
			this.groupB.Controls.Add(this.radioB3);
			this.groupB.Controls.Add(this.radioB2);
			this.groupB.Controls.Add(this.radioB1);
			this.groupB.Location = new Point(278, 35);
			this.groupB.Name = "groupB";
			this.groupB.Size = new Size(252, 150);
			this.groupB.TabIndex = 2;
			this.groupB.TabStop = false;
			this.groupB.Text = "Development Environment";
			// 
			// radioB5
			// 
			this.radioB5.AutoSize = true;
			this.radioB5.Enabled = false;
			this.radioB5.Location = new Point(20, 120);
			this.radioB5.Name = "radioB5";
			this.radioB5.Size = new Size(37, 16);
			this.radioB5.TabIndex = 4;
			this.radioB5.Text = "B5";
			this.radioB5.UseVisualStyleBackColor = true;
			this.radioB5.CheckedChanged += new EventHandler(this.radioB_CheckedChanged);
			// 
			// radioB4
			// 
			this.radioB4.AutoSize = true;
			this.radioB4.Enabled = false;
			this.radioB4.Location = new Point(20, 95);
			this.radioB4.Name = "radioB4";
			this.radioB4.Size = new Size(37, 16);
			this.radioB4.TabIndex = 3;
			this.radioB4.Text = "B4";
			this.radioB4.UseVisualStyleBackColor = true;
			this.radioB4.CheckedChanged += new EventHandler(this.radioB_CheckedChanged);
			// 
			// radioB3
			// 
			this.radioB3.AutoSize = true;
			this.radioB3.Enabled = false;
			this.radioB3.Location = new Point(20, 70);
			this.radioB3.Name = "radioB3";
			this.radioB3.Size = new Size(37, 16);
			this.radioB3.TabIndex = 2;
			this.radioB3.Text = "B3";
			this.radioB3.UseVisualStyleBackColor = true;
			this.radioB3.CheckedChanged += new EventHandler(this.radioB_CheckedChanged);
			// 
			// radioB2
			// 
			this.radioB2.AutoSize = true;
			this.radioB2.Enabled = false;
			this.radioB2.Location = new Point(20, 45);
			this.radioB2.Name = "radioB2";
			this.radioB2.Size = new Size(37, 16);
			this.radioB2.TabIndex = 1;
			this.radioB2.Text = "B2";
			this.radioB2.UseVisualStyleBackColor = true;
			this.radioB2.CheckedChanged += new EventHandler(this.radioB_CheckedChanged);
			// 
			// radioB1
			// 
			this.radioB1.AutoSize = true;
			this.radioB1.Checked = true;
			this.radioB1.Enabled = false;
			this.radioB1.Location = new Point(20, 20);
			this.radioB1.Name = "radioB1";
			this.radioB1.Size = new Size(37, 16);
			this.radioB1.TabIndex = 0;
			this.radioB1.TabStop = true;
			this.radioB1.Text = "B1";
			this.radioB1.UseVisualStyleBackColor = true;
			this.radioB1.CheckedChanged += new EventHandler(this.radioB_CheckedChanged);
			// 
			// buttonStart
			// 
			this.buttonStart.Location = new Point(15, 375);
			this.buttonStart.Name = "buttonStart";
			this.buttonStart.Size = new Size(515, 33);
			this.buttonStart.TabIndex = 4;
			this.buttonStart.Text = "Start Software";
			this.buttonStart.UseVisualStyleBackColor = true;
			this.buttonStart.Click += new EventHandler(this.buttonStart_Click);
			// 
			// groupRequirements
			// 
			this.groupRequirements.Controls.Add(this.panelRequirements);
			this.groupRequirements.Location = new Point(15, 195);
			this.groupRequirements.Name = "groupRequirements";
			this.groupRequirements.Size = new Size(515, 168);
			this.groupRequirements.TabIndex = 3;
			this.groupRequirements.TabStop = false;
			this.groupRequirements.Text = "Requirements";
			// 
			// panelRequirements
			// 
			this.panelRequirements.BackColor = SystemColors.Window;
			this.panelRequirements.Controls.Add(this.richRequirements);
			this.panelRequirements.Location = new Point(15, 20);
			this.panelRequirements.Name = "panelRequirements";
			this.panelRequirements.Size = new Size(485, 135);
			this.panelRequirements.TabIndex = 0;
			// 
			// richRequirements
			// 
			this.richRequirements.BorderStyle = BorderStyle.None;
			this.richRequirements.Location = new Point(5, 5);
			this.richRequirements.Name = "richRequirements";
			this.richRequirements.Size = new Size(475, 125);
			this.richRequirements.TabIndex = 0;
			this.richRequirements.Text = "";
			this.richRequirements.LinkClicked += new LinkClickedEventHandler(this.richRequirements_LinkClicked);
			// 
			// menuStrip1
			// 
			this.menuStrip1.Items.AddRange(new ToolStripItem[] {
				this.menuFile,
				this.menuDownload,
				this.menuHelp});
			this.menuStrip1.Location = new Point(0, 0);
			this.menuStrip1.Name = "menuStrip1";
			this.menuStrip1.Size = new Size(544, 26);
			this.menuStrip1.TabIndex = 0;
			this.menuStrip1.Text = "menuStrip1";
			// 
			// menuFile
			// 
			this.menuFile.DropDownItems.AddRange(new ToolStripItem[] {
				this.menuFileStart,
				this.menuFileLine1,
				this.menuFileExit});
			this.menuFile.Name = "menuFile";
			this.menuFile.Size = new Size(40, 22);
			this.menuFile.Text = "&File";
			// 
			// menuFileStart
			// 
			this.menuFileStart.Name = "menuFileStart";
			this.menuFileStart.Size = new Size(163, 22);
			this.menuFileStart.Text = "&Start Software";
			this.menuFileStart.Click += new EventHandler(this.menuFileStart_Click);
			// 
			// menuFileLine1
			// 
			this.menuFileLine1.Name = "menuFileLine1";
			this.menuFileLine1.Size = new Size(160, 6);
			// 
			// menuFileExit
			// 
			this.menuFileExit.Name = "menuFileExit";
			this.menuFileExit.Size = new Size(163, 22);
			this.menuFileExit.Text = "E&xit";
			this.menuFileExit.Click += new EventHandler(this.menuFileExit_Click);
			// 
			// menuDownload
			// 
			this.menuDownload.DropDownItems.AddRange(new ToolStripItem[] {
				this.menuDownload1,
				this.menuDownload2,
				this.menuDownload3,
				this.menuDownload4,
				this.menuDownload5,
				this.menuDownload6,
				this.menuDownload7,
				this.menuDownload8,
				this.menuDownload9,
				this.menuDownload10});
			this.menuDownload.Name = "menuDownload";
			this.menuDownload.Size = new Size(77, 22);
			this.menuDownload.Text = "&Download";
			// 
			// menuDownload1
			// 
			this.menuDownload1.Name = "menuDownload1";
			this.menuDownload1.Size = new Size(133, 22);
			this.menuDownload1.Text = "Download";
			this.menuDownload1.Visible = false;
			this.menuDownload1.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload2
			// 
			this.menuDownload2.Name = "menuDownload2";
			this.menuDownload2.Size = new Size(133, 22);
			this.menuDownload2.Text = "Download";
			this.menuDownload2.Visible = false;
			this.menuDownload2.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload3
			// 
			this.menuDownload3.Name = "menuDownload3";
			this.menuDownload3.Size = new Size(133, 22);
			this.menuDownload3.Text = "Download";
			this.menuDownload3.Visible = false;
			this.menuDownload3.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload4
			// 
			this.menuDownload4.Name = "menuDownload4";
			this.menuDownload4.Size = new Size(133, 22);
			this.menuDownload4.Text = "Download";
			this.menuDownload4.Visible = false;
			this.menuDownload4.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload5
			// 
			this.menuDownload5.Name = "menuDownload5";
			this.menuDownload5.Size = new Size(133, 22);
			this.menuDownload5.Text = "Download";
			this.menuDownload5.Visible = false;
			this.menuDownload5.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload6
			// 
			this.menuDownload6.Name = "menuDownload6";
			this.menuDownload6.Size = new Size(133, 22);
			this.menuDownload6.Text = "Download";
			this.menuDownload6.Visible = false;
			this.menuDownload6.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload7
			// 
			this.menuDownload7.Name = "menuDownload7";
			this.menuDownload7.Size = new Size(133, 22);
			this.menuDownload7.Text = "Download";
			this.menuDownload7.Visible = false;
			this.menuDownload7.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload8
			// 
			this.menuDownload8.Name = "menuDownload8";
			this.menuDownload8.Size = new Size(133, 22);
			this.menuDownload8.Text = "Download";
			this.menuDownload8.Visible = false;
			this.menuDownload8.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload9
			// 
			this.menuDownload9.Name = "menuDownload9";
			this.menuDownload9.Size = new Size(133, 22);
			this.menuDownload9.Text = "Download";
			this.menuDownload9.Visible = false;
			this.menuDownload9.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuDownload10
			// 
			this.menuDownload10.Name = "menuDownload10";
			this.menuDownload10.Size = new Size(133, 22);
			this.menuDownload10.Text = "Download";
			this.menuDownload10.Visible = false;
			this.menuDownload10.Click += new EventHandler(this.menuDownload_Click);
			// 
			// menuHelp
			// 
			this.menuHelp.DropDownItems.AddRange(new ToolStripItem[] {
				this.menuHelpReadme,
				this.menuHelpLine1,
				this.menuHelpTelsano,
				this.menuHelpProduct});
			this.menuHelp.Name = "menuHelp";
			this.menuHelp.Size = new Size(46, 22);
			this.menuHelp.Text = "&Help";
			// 
			// menuHelpReadme
			// 
			this.menuHelpReadme.Name = "menuHelpReadme";
			this.menuHelpReadme.Size = new Size(167, 22);
			this.menuHelpReadme.Text = "&Readme";
			this.menuHelpReadme.Click += new EventHandler(this.menuHelpReadme_Click);
			// 
			// menuHelpProduct
			// 
			this.menuHelpProduct.Name = "menuHelpProduct";
			this.menuHelpProduct.Size = new Size(167, 22);
			this.menuHelpProduct.Text = "&Page of Product";
			this.menuHelpProduct.Click += new EventHandler(this.menuHelpProduct_Click);
			// 
			// menuHelpTelsano
			// 
			this.menuHelpTelsano.Name = "menuHelpTelsano";
			this.menuHelpTelsano.Size = new Size(167, 22);
			this.menuHelpTelsano.Text = "&Telsano";
			this.menuHelpTelsano.Click += new EventHandler(this.menuHelpTelsano_Click);
			// 
			// menuHelpLine1
			// 
			this.menuHelpLine1.Name = "menuHelpLine1";
			this.menuHelpLine1.Size = new Size(164, 6);
			// 
			// FormMain
			// 
			this.AutoScaleMode = AutoScaleMode.None;
			this.ClientSize = new Size(544, 422);
			this.Controls.Add(this.groupRequirements);
			this.Controls.Add(this.buttonStart);
			this.Controls.Add(this.groupB);
			this.Controls.Add(this.groupA);
			this.Controls.Add(this.menuStrip1);
			this.FormBorderStyle = FormBorderStyle.FixedSingle;
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			this.MainMenuStrip = this.menuStrip1;
			this.MaximizeBox = false;
			this.Name = "FormMain";
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "Title";
			this.Load += new EventHandler(this.FormMain_Load);
			this.groupA.ResumeLayout(false);
			this.groupA.PerformLayout();
			this.groupB.ResumeLayout(false);
			this.groupB.PerformLayout();
			this.groupRequirements.ResumeLayout(false);
			this.panelRequirements.ResumeLayout(false);
			this.menuStrip1.ResumeLayout(false);
			this.menuStrip1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
