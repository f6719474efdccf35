/*
 * Runs a dialog for choosing between trial use and registration, keeping its state in two stores.
 * One is a hidden binary storage file laid out in 256-byte blocks: the product name at 0, the
 * trial start ticks at 256, and a license-key hash at 512 plus an offset. The other is an ini
 * value holding the same start ticks. The constructor seeds both stores, makes each keep the
 * earlier start date, shows a newly generated trial key, and sets Registered when the stored hash
 * matches the compacted license key. The Register and Try buttons check the typed key and keep the
 * dialog open on failure, and the binary read and write helpers swallow their errors, reporting
 * unset values as MinValue or 0.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using Telsano.Utility;

namespace Telsano.AppCommon {
	/// <summary>
	/// ライセンス管理用ダイアログクラス
	/// </summary>
	public class AwDlgLicense : System.Windows.Forms.Form {
		#region フィールド
		/// <summary>
		/// ストレージファイルのブロックサイズ
		/// </summary>
		private const int BIN_BLOCK_SIZE    = 256;
		/// <summary>
		/// ストレージファイル内の試用起算日用領域の先頭オフセット
		/// </summary>
		private const int BIN_POS_DATE      = BIN_BLOCK_SIZE * 1;
		/// <summary>
		/// ストレージファイル内のライセンスキー領域の先頭オフセット
		/// </summary>
		private const int BIN_POS_KEY       = BIN_BLOCK_SIZE * 2;
		/// <summary>
		/// ストレージファイル内の試用起算日領域の長さ
		/// </summary>
		private const int BIN_LEN_DATE      = sizeof(Int64);
		/// <summary>
		/// 設定ファイルのパス
		/// </summary>
		private string _iniPath;
		/// <summary>
		/// ストレージファイルのパス
		/// </summary>
		private string _binPath;
		/// <summary>
		/// 試用期間の日数上限値
		/// </summary>
		private int _trialDaysLen;
		/// <summary>
		/// 試用キーの長さ
		/// </summary>
		private int _trialKeyLen;
		/// <summary>
		/// ライセンスキー
		/// </summary>
		private string _licenseKey;
		/// <summary>
		/// ライセンスキーハッシュ値のストレージファイル内のオフセット 
		/// </summary>
		private int _licenseKeyOffset;
		/// <summary>
		/// 試用キー
		/// </summary>
		private string _trialKey;
		/// <summary>
		/// ハイフンを除去した試用キー
		/// </summary>
		private string _trialKey_Compact;
		/// <summary>
		/// ハイフンを除去したライセンスキー
		/// </summary>
		private string _licenseKey_Compact;
		/// <summary>
		/// 登録状態：
		/// true: 登録済み, false: 未登録
		/// </summary>
		private bool _registered;
		/// <summary>
		/// 設定ファイル管理オブジェクト
		/// </summary>
		private AwIni _ini;
		#endregion
		#region Dispose メソッド
		/// <summary>
		/// 使用されているすべてのリソースをクリーンアップします。
		/// </summary>
		protected override void Dispose( bool disposing ) {
			if( disposing ) {
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion
		#region InitializeComponent メソッド
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent() {
			this.buttonExit = new System.Windows.Forms.Button();
			this.buttonTry = new System.Windows.Forms.Button();
			this.buttonRegister = new System.Windows.Forms.Button();
			this.textLicenseKey = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.labelTrialKey = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// buttonExit
			// 
			this.buttonExit.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.buttonExit.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonExit.Location = new System.Drawing.Point(375, 83);
			this.buttonExit.Name = "buttonExit";
			this.buttonExit.Size = new System.Drawing.Size(80, 23);
			this.buttonExit.TabIndex = 6;
			this.buttonExit.Text = "終了";
			// 
			// buttonTry
			// 
			this.buttonTry.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.buttonTry.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonTry.Location = new System.Drawing.Point(290, 83);
			this.buttonTry.Name = "buttonTry";
			this.buttonTry.Size = new System.Drawing.Size(80, 23);
			this.buttonTry.TabIndex = 5;
			this.buttonTry.Text = "試用";
			this.buttonTry.Click += new System.EventHandler(this.buttonTry_Click);
			// 
			// buttonRegister
			// 
			this.buttonRegister.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.buttonRegister.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.buttonRegister.Location = new System.Drawing.Point(205, 83);
			this.buttonRegister.Name = "buttonRegister";
			this.buttonRegister.Size = new System.Drawing.Size(80, 23);
			this.buttonRegister.TabIndex = 4;
			this.buttonRegister.Text = "登録";
			this.buttonRegister.Click += new System.EventHandler(this.buttonRegister_Click);
			// 
			// textLicenseKey
			// 
			this.textLicenseKey.Location = new System.Drawing.Point(155, 46);
			this.textLicenseKey.Name = "textLicenseKey";
			this.textLicenseKey.Size = new System.Drawing.Size(300, 19);
			this.textLicenseKey.TabIndex = 3;
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(10, 45);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(140, 20);
			this.label2.TabIndex = 2;
			this.label2.Text = "ライセンスキー (試用キー) :";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(10, 15);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(140, 20);
			this.label1.TabIndex = 0;
			this.label1.Text = "今回の試用キー :";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// labelTrialKey
			// 
			this.labelTrialKey.Location = new System.Drawing.Point(155, 15);
			this.labelTrialKey.Name = "labelTrialKey";
			this.labelTrialKey.Size = new System.Drawing.Size(250, 20);
			this.labelTrialKey.TabIndex = 1;
			this.labelTrialKey.Text = "XXXXX";
			this.labelTrialKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// AwDlgLicense
			// 
			this.AcceptButton = this.buttonRegister;
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.CancelButton = this.buttonExit;
			this.ClientSize = new System.Drawing.Size(474, 122);
			this.ControlBox = false;
			this.Controls.Add(this.labelTrialKey);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.buttonExit);
			this.Controls.Add(this.buttonTry);
			this.Controls.Add(this.buttonRegister);
			this.Controls.Add(this.textLicenseKey);
			this.Controls.Add(this.label2);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AwDlgLicense";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "ライセンス登録";
			this.TopMost = true;
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.FormDlgLicense_FormClosing);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion

		#region バインド コンポーネント
		/// <summary>
		/// 必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// 「終了」ボタン
		/// </summary>
		private System.Windows.Forms.Button buttonExit;
		/// <summary>
		/// 「試用」ボタン
		/// </summary>
		private System.Windows.Forms.Button buttonTry;
		/// <summary>
		/// 「登録」ボタン
		/// </summary>
		private System.Windows.Forms.Button buttonRegister;
		/// <summary>
		/// ライセンスキー (試用キー) 入力用テキストボックス
		/// </summary>
		private System.Windows.Forms.TextBox textLicenseKey;
		/// <summary>
		/// ライセンスキー (試用キー) 入力用ラベル
		/// </summary>
		private System.Windows.Forms.Label label2;
		/// <summary>
		/// ラベル1
		/// </summary>
		private System.Windows.Forms.Label label1;
		/// <summary>
		/// 今回の試用キー表示用ラベル
		/// </summary>
		private System.Windows.Forms.Label labelTrialKey;
		#endregion

		#region コンストラクタ
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public AwDlgLicense(
			string	iniPath,
			string	binPath,
			int		trialDaysLen,
			int		trialKeyLen,
			string 	licenseKey,
			int		licenseKeyOffset ) {
			// This must run first, because setupTrialKey below writes to labelTrialKey, which this
			// call creates.
			InitializeComponent();
			_iniPath		= iniPath;
			_binPath		= binPath;
			_trialDaysLen	= trialDaysLen;
			_trialKeyLen	= trialKeyLen;
			_licenseKey		= licenseKey;
			_licenseKeyOffset = licenseKeyOffset;
			_ini			= new AwIni(_iniPath);
			// ライセンスキー
			_licenseKey_Compact = _licenseKey.Replace("-", "").ToLower();
			// Only the byte count matters here: an int hash always converts to 4 bytes. The check
			// therefore allows offsets up to 252, which keeps the stored hash inside the 256-byte
			// key block; an offset of 253 throws.
			int hcLen = BitConverter.GetBytes(licenseKey.GetHashCode()).Length;
			if( BIN_BLOCK_SIZE - hcLen < _licenseKeyOffset ) {
				throw new Exception();
			}
			// 初期化データ設定
			setupBin();
			// A new key is made each time the dialog is built, so only the key shown by this
			// instance is accepted.
			setupTrialKey();
			// 登録状態チェック
			// - ストレージにライセンスキーの内容が記録されているかどうか
			int codeInBin = getLicenseKeyHashCodeFromBin();
			// A missing or empty storage file gives 0 here. Registration carries over between runs
			// only while string.GetHashCode returns the same value for the same text in each run.
			if( codeInBin == _licenseKey_Compact.GetHashCode() ) {
				_registered = true;
			}
			// ストレージファイルのファイル情報の修正
			setBinFileInfo();
		}
		#endregion

		#region 公開プロパティ
		/// <summary>
		/// 登録状態
		/// </summary>
		public bool Registered {
			get {
				return _registered;
			}
		}
		#endregion

		#region イベントハンドラ
		/// <summary>
		/// FormDlgLicense 終了イベントハンドラ
		/// </summary>
		private void FormDlgLicense_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)  {
			// ストレージファイルのファイル情報の修正
			setBinFileInfo();
		}
		/// <summary>
		/// 「登録」ボタン押下イベントハンドラ
		/// </summary>
		private void buttonRegister_Click(object sender, System.EventArgs e) {
			// ハイフンと空白を除去した小文字化した文字列のハッシュ値が同じであれば、入力値はライセンスキー
			//   (x-x-x-x と XXXX と XxXx [x と X は大文字か小文字かが異なるものの、それ以外は同じ文字列] は、いずれも同じキーとみなす)
			string registerKey = textLicenseKey.Text.Trim().Replace("-", "").ToLower();
			if( registerKey != _licenseKey_Compact ) {
				string mes = "入力されたライセンスキーが正しくありません。    ";
				MessageBox.Show( mes, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
				// The button's DialogResult is OK, so resetting it to None keeps the dialog open
				// for another attempt.
				this.DialogResult = System.Windows.Forms.DialogResult.None;
				this.textLicenseKey.Focus();
				return;
			}
			// ストレージ内にライセンスキーを記録、保存しておく
			setLicenseKeyHashCodeToBin();
		}
		/// <summary>
		/// 「試用」ボタン押下イベントハンドラ
		/// </summary>
		private void buttonTry_Click(object sender, System.EventArgs e) {
			//「試用開始日」と「現在日」を比較し、残り日数を算出
			string mes;
			// The start date is read from the ini, which setupBin has already aligned with the
			// storage file. If no date is stored, the start is MinValue, so the trial counts as
			// ended.
			DateTime dtTrialStart = getDateFromIni();
			DateTime dtExpiry = dtTrialStart.AddDays( _trialDaysLen );
			if( dtExpiry < DateTime.Now ) {
				// 試用期間が終わっているときの処理
				mes = "試用期間は終わりました。ライセンスキーを入力してください。    ";
				MessageBox.Show( mes, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
				this.DialogResult = System.Windows.Forms.DialogResult.None;
				this.textLicenseKey.Focus();
				return;
			}
			// 入力された試用キーを小文字化してハイフンを除いた上で、判別値と比較
			string trialKey = textLicenseKey.Text.Trim().Replace("-", "").ToLower();
			if( trialKey != _trialKey_Compact ) {
				// 試用キーが検査値と一致しないときの処理
				mes = "入力された試用キーが正しくありません。    ";
				MessageBox.Show( mes, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
				this.DialogResult = System.Windows.Forms.DialogResult.None;
				this.textLicenseKey.Focus();
				return;
			}
			// 試用期間が終わっていなくて試用キーが正しいときの処理
			//   残りの試用日数 (current + 1) を表示し、試用の再開を促す
			TimeSpan remainRange = dtExpiry.Subtract( DateTime.Now );
			// Days truncates the span, so adding 1 counts a partial day as a whole day: 2.5 days
			// left shows as 3. The method returns without resetting DialogResult, so OK closes the
			// dialog.
			int remainDays = remainRange.Days + 1;
			mes = "試用期間は残り " + remainDays.ToString() + " 日です。    ";
			MessageBox.Show( mes, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
		}
		#endregion

		#region 内部メソッド
		/// <summary>
		/// 定義を元にストレージ内の各種の値を設定
		/// </summary>
		private void setupBin() {
			// バイナリデータにアプリケーション名をセット
			setProductNameToBin();
			// バイナリデータに日付をセット
			setDateToBin( DateTime.Now, false );
			// バイナリデータから日付を取得する
			DateTime dtBin = getDateFromBin();
			// バイナリデータに記録された値が現在日付よりも未来であればカレントの値をセット
			if( DateTime.Now < dtBin ) {
				// A stored start later than the current time is pulled back to now, so a future
				// date cannot lengthen the trial.
				dtBin = DateTime.Now;
				setDateToBin( dtBin, true );
			}
			// This seeds the ini only when it holds no date; the two checks below then copy the
			// earlier of the two dates into the other store. For example, if the storage file
			// holds day 5 and the ini holds day 9, the ini is rewritten to day 5, so deleting
			// either store alone does not restart the trial.
			setDateToIni( dtBin, false );
			DateTime dtIni = getDateFromIni();
			if( dtIni < dtBin ) {
				dtBin = dtIni;
				setDateToBin( dtBin, true );
			}
			if( dtBin < dtIni ) {
				dtIni = dtBin;
				setDateToIni( dtIni, true );
			}
		}
		/// <summary>
		/// アプリケーション名をバイナリデータに保存
		/// </summary>
		private void setProductNameToBin() {
			try {
				// OpenOrCreate does not truncate, so only the leading bytes are rewritten and the
				// date and key blocks stay intact. The name must fit in the first 256 bytes to
				// stay clear of the date block.
				FileStream stream = new FileStream( _binPath, FileMode.OpenOrCreate, FileAccess.Write );
				byte[] data = System.Text.Encoding.ASCII.GetBytes( Application.ProductName );
				stream.Position = 0;
				stream.Write( data, 0, data.Length );
				stream.Close();
				stream = null;
			}
			catch {}
		}
		/// <summary>
		/// 指定した日付をバイナリデータに保存
		/// </summary>
		private void setDateToBin( DateTime dt, bool overwrite ) {
			// This writes only when no date is stored yet or overwrite is set, so the start date
			// recorded on the first run stays fixed.
			DateTime dtBin = getDateFromBin();
			try {
				if( dtBin.Equals( DateTime.MinValue ) || overwrite ) {
					FileStream stream	= new FileStream( _binPath, FileMode.OpenOrCreate );
					// The tick count is stored as 8 raw bytes in the machine's byte order.
					byte[] data			= BitConverter.GetBytes( dt.Ticks );
					stream.Position = BIN_POS_DATE;
					stream.Write( data, 0, data.Length );
					stream.Close();
					stream = null;
				}
			}
			catch {
			}
		}
		/// <summary>
		/// 日付をバイナリデータから取得
		/// </summary>
		private DateTime getDateFromBin() {
			DateTime dt = DateTime.MinValue;
			try {
				if( File.Exists( _binPath ) ) {
					FileStream stream = new FileStream( _binPath, FileMode.Open );
					// If the file ends before the date block, the read returns no bytes and the
					// buffer stays all zeros. That gives tick 0, which equals MinValue and so
					// counts as unset.
					if( stream.Length != 0 ) {
						byte[] data = new byte[BIN_LEN_DATE];
						stream.Position = BIN_POS_DATE;
						stream.Read( data, 0, data.Length );
						stream.Close();
						stream = null;
						long time = BitConverter.ToInt64( data, 0);
						// A stored tick count outside DateTime's range throws and is caught, which
						// also yields MinValue.
						dt = new DateTime(time);
					}
				}
			}
			catch {
			}
			return dt;
		}
		/// <summary>
		/// 指定した日付を設定ファイルに保存
		/// </summary>
		private void setDateToIni( DateTime dt, bool overwrite ) {
			// This follows the same rule as setDateToBin: write only when unset or forced. The
			// section is the product name and the key is SD, and the value is the tick count as
			// decimal text.
			if( getDateFromIni().Equals(DateTime.MinValue) || overwrite) {
				_ini.WriteValue(Application.ProductName, "SD", dt.Ticks.ToString());
			}
		}
		/// <summary>
		/// 日付を設定ファイルから取得
		/// </summary>
		private DateTime getDateFromIni() {
			DateTime dt = DateTime.MinValue;
			try {
				string ticksString = _ini.GetValue(Application.ProductName, "SD", "");
				if(ticksString != "") {
					// Text that does not parse, or ticks out of range, throws and falls back to
					// MinValue.
					long time = long.Parse(ticksString);
					dt = new DateTime(time);
				}
			}
			catch {
			}
			return dt;
		}
		/// <summary>
		/// ライセンスキーのハッシュ値をバイナリデータに保存
		/// </summary>
		private void setLicenseKeyHashCodeToBin() {
			try {
				FileStream stream = new FileStream( _binPath, FileMode.OpenOrCreate, FileAccess.Write );
				// ライセンスキーを小文字化し、ハイフンをとったものをハッシュ化して保存
				int hc = _licenseKey_Compact.GetHashCode();
				byte[] data = BitConverter.GetBytes(hc);
				// The 4 hash bytes go at 512 plus the configured offset, which the constructor
				// limits to 252.
				stream.Position = BIN_POS_KEY + _licenseKeyOffset;
				stream.Write( data, 0, data.Length );
				stream.Close();
				stream = null;
			}
			catch {
			}
		}
		/// <summary>
		/// ライセンスキーのハッシュ値をバイナリデータから取得
		/// </summary>
		private int getLicenseKeyHashCodeFromBin() {
			int hc = 0;
			try {
				if( File.Exists( _binPath ) ) {
					FileStream stream = new FileStream( _binPath, FileMode.Open );
					if( stream.Length != 0 ) {
						// This reads the same 4 bytes the setter writes; if the file is too short
						// they stay zero and the result is 0.
						byte[] data = new byte[sizeof(int)];
						stream.Position = BIN_POS_KEY + _licenseKeyOffset;
						stream.Read( data, 0, data.Length );
						stream.Close();
						stream = null;
						hc = BitConverter.ToInt32(data, 0);
					}
				}
			}
			catch {
			}
			return hc;
		}
		/// <summary>
		/// 試用キーを生成、設定
		/// </summary>
		private void setupTrialKey() {
			string trialKey = "";
			Random crand = new Random();
			for( int i=0; i<_trialKeyLen; i++ ) {
				// A hyphen goes before the 5th, 9th, 13th digit and so on, so a length of 8 gives
				// dddd-dddd and 10 gives dddd-dddd-dd.
				if( 0<i && 0==i%4 ) {
					trialKey += "-";		// 4文字ごとにハイフン挿入
				}
				int num = crand.Next(0, 100);
				string numString = num.ToString();
				// Keeping the last character of a number from 0 to 99 gives one digit from 0 to 9,
				// and each digit comes from ten of the hundred values.
				numString = numString.Substring( numString.Length - 1 );
				trialKey += numString;
			}
			_trialKey = trialKey;	// 試用キープロパティを更新
			// buttonTry_Click compares the typed key against this hyphen-free form.
			_trialKey_Compact = trialKey.Replace("-", "");
			labelTrialKey.Text = _trialKey;
		}
		/// <summary>
		/// ストレージファイルのファイル情報を設定
		/// </summary>
		private void setBinFileInfo() {
			// ストレージファイルの日付を、アプリケーションと同じ日付設定にするために
			//  アプリケーションの日付情報を取得し、ストレージファイルに設定する
			FileInfo fi = new FileInfo( Application.ExecutablePath );
			FileInfo binFi = new FileInfo( _binPath );
			// Assigning Hidden replaces any other attributes, such as read-only or archive, with
			// Hidden alone. The storage file must exist here or the setters throw; setupBin's
			// writes normally create it.
			binFi.Attributes = FileAttributes.Hidden;
			// All three timestamps copy the executable's last write time so the storage file's
			// dates match the program's. This runs again on closing to undo the timestamps left by
			// a registration write.
			binFi.CreationTime = fi.LastWriteTime;
			binFi.LastWriteTime = fi.LastWriteTime;
			binFi.LastAccessTime = fi.LastWriteTime;
		}
		#endregion
	}
}
