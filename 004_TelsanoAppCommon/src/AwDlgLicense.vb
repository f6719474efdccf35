' Runs a license dialog that decides whether the program is registered or still within its trial
' period, keeping its state in a binary file and an INI file. The constructor writes the product
' name and trial start date into the binary file and reconciles that date with the INI copy so
' that both hold the older one. It then creates a random trial key and checks whether the stored
' key hash matches the expected license key. The Register button stores the key hash, and the Try
' button checks the typed trial key and shows the days left. After setup and on closing, the
' binary file is made hidden and given the executable's timestamps.
Imports System.Windows.Forms
Imports System.IO
Imports System.Text


''' <summary>
''' The binary file is read in 256-byte blocks: the ASCII product name starts at offset 0, the start
''' date's 8 tick bytes sit at 256, and the 4-byte license key hash sits at 512 plus
''' _licenseKeyOffset.
''' </summary>
Public Class AwDlgLicense


	'-----------------------------------------------------------------------------
	' 定数
	'-----------------------------------------------------------------------------

	' バイナリファイルのサイズ
	Const BIN_BLOCK_SIZE As Integer = 256

	' バイナリファイル上の期間
	Const BIN_POS_DATE As Integer = 256

	' バイナリファイル上のライセンスキー
	Const BIN_POS_KEY As Integer = 512

	' 期間の長さ
	Const BIN_LEN_DATE As Integer = 8


	'-----------------------------------------------------------------------------
	' 変数
	'-----------------------------------------------------------------------------

	' コンストラクタの引数
	Private _iniPath	 As String
	''' <summary>
	''' Path of the binary state file; every read and write below opens it again by this path.
	''' </summary>
	Private _binPath	 As String
	Private _trialDaysLen As Integer
	''' <summary>
	''' Number of digits in the generated trial key, not counting hyphens.
	''' </summary>
	Private _trialKeyLen As Integer
	Private _licenseKey  As String
	''' <summary>
	''' Extra position inside the key block where the hash is stored; the constructor only accepts
	''' values up to 252.
	''' </summary>
	Private _licenseKeyOffset As Integer

	' その他
	Private _trialKey			As String
	''' <summary>
	''' The trial key with hyphens removed, holding digits only, compared against the user's trimmed
	''' and lowercased input.
	''' </summary>
	Private _trialKey_Compact	As String
	Private _licenseKey_Compact	As String
	''' <summary>
	''' Only the constructor sets this; a successful Register click writes the hash but leaves the
	''' flag unchanged.
	''' </summary>
	Private _registered			As Boolean = False
	''' <summary>
	''' Holds the INI copy of the trial start date as ticks under key SD in the product-name
	''' section.
	''' </summary>
	Private _ini		 		As Utility.AwIni


	'-----------------------------------------------------------------------------
	' コンストラクタ
	'-----------------------------------------------------------------------------
	Public Sub New(	ByVal iniPath As String, ByVal binPath As String,
					ByVal trialDaysLen As Integer, ByVal trialKeyLen As Integer, _
					ByVal licenseKey As String, ByVal licenseKeyOffset As Integer )

		' このコードは、Windows フォーム デザイナで必要です。
		Me.InitializeComponent()

		' コンストラクタの引数を変数に設定
		Me._iniPath = iniPath
		Me._binPath = binPath
		Me._trialDaysLen = trialDaysLen
		Me._trialKeyLen = trialKeyLen
		Me._licenseKey = licenseKey
		Me._licenseKeyOffset = licenseKeyOffset

		' INI ファイルクラスのインスタンス生成
		Me._ini = New Utility.AwIni( Me._iniPath )

		' ライセンスキーの整形（ハイフン削除、小文字化）
		Me._licenseKey_Compact = Me._licenseKey.Replace("-", "").ToLower()

		' ライセンスキーのオフセット位置の範囲チェック
		Dim keyHashCodeByteArray As Byte() = System.BitConverter.GetBytes( licenseKey.GetHashCode() )
		' The hash is an Integer, so it takes 4 bytes and 256 - 4 = 252 is the largest allowed
		' offset; offset 253 would need bytes 765 to 768 and is rejected.
		If BIN_BLOCK_SIZE - keyHashCodeByteArray.Length < Me._licenseKeyOffset Then
			Throw New Exception()
		End If

		' setup() の呼び出し
		Me.setupBin()
		' setupBin runs first so the start date is stored before the registration check reads the
		' same file.
		Me.setupTrialKey()

		' ライセンスキーの登録済みチェック
		Dim licenseKeyHashCodeFromBin As Integer = Me.getLicenseKeyHashCodeFromBin()
		' getLicenseKeyHashCodeFromBin returns 0 when the file is missing or empty, so an
		' unregistered file only matches a key whose hash is 0.
		If licenseKeyHashCodeFromBin = Me._licenseKey_Compact.GetHashCode() Then
			Me._registered = True
		End If

		' バイナリファイルのファイル情報更新
		Me.setBinFileInfo()

	End Sub

	' ライセンスキーが登録済みかどうか。
	Public ReadOnly Property Registered() As Boolean
		Get
			Return Me._registered
		End Get
	End Property


	'-----------------------------------------------------------------------------
	' イベントハンドラ
	'-----------------------------------------------------------------------------
	'  フォーム終了時にバイナリファイルのファイル情報更新
	Private Sub FormDlgLicense_FormClosing(ByVal sender As Object, _
										   ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		' Reapplies the hidden attribute and timestamps after any writes made while the dialog was
		' open.
		Me.setBinFileInfo()
	End Sub

	'  ライセンスキーの登録
	Private Sub buttonRegister_Click( sender As System.Object, _
	 								  e As System.EventArgs) Handles buttonRegister.Click

		' ライセンスキーの整形（ハイフン削除、小文字化）
		Dim licenseKey As String = _
			Me.textLicenseKey.Text.Trim().Replace( "-", "" ).ToLower()

		' ライセンスキーの確認
		If Not licenseKey = Me._licenseKey_Compact Then
			Dim msg As String = "入力されたライセンスキーが正しくありません。    "
			MessageBox.Show( msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information )
			' Resetting DialogResult to None keeps the modal dialog open even if the button had
			' set a closing result.
			Me.DialogResult = DialogResult.None
			Me.textLicenseKey.Focus()
			Return
		End If

		' ライセンスキーをバイナリファイルに登録
		Me.setLicenseKeyHashCodeToBin()

	End Sub

	'  試用キーの確認
	Private Sub buttonTry_Click( sender As System.Object, _
	 							 e As System.EventArgs) Handles buttonTry.Click

		' Expiry is the INI start date plus the trial length; setupBin has already made the INI
		' and binary dates equal.
		Dim dt As DateTime = Me.getDateFromIni().AddDays(Me._trialDaysLen)

	 	' 試用期間を過ぎていたらエラーダイアログ表示
		If dt < DateTime.Now Then
			Dim msg As String = "試用期間は終わりました。ライセンスキーを入力してください。    "
			MessageBox.Show( msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information )
			Me.DialogResult = DialogResult.None
			Me.textLicenseKey.Focus()
			Return
		End If

		' 入力された試用キーの整形（ハイフン削除、小文字化）
		Dim trialKey As String = _
			Me.textLicenseKey.Text.Trim().Replace( "-", "" ).ToLower()

		' 試用キーの確認
		If Not trialKey = Me._trialKey_Compact Then
			Dim msg As String = "入力された試用キーが正しくありません。    "
			MessageBox.Show( msg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information )
			Me.DialogResult = DialogResult.None
			Me.textLicenseKey.Focus()
			Return
		End If

		' 残存試用期間の表示
		Dim ts As TimeSpan = dt.Subtract(DateTime.Now)
		' Days is truncated, so one is added; for example, 1.5 days left gives Days = 1 and shows
		' 2.
		Dim d As Integer = ts.Days + 1
		Dim msg2 As String = "試用期間は残り " + d.ToString() + " 日です。    "
		MessageBox.Show( msg2, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information )

	End Sub


	'-----------------------------------------------------------------------------
	' その他の関数
	'-----------------------------------------------------------------------------
	'  初期化
	'  (1) プロダクト名更新
	'  (2) バイナリファイルの日付登録（未登録の場合のみ）
	'  (3) 未来日付が登録されていた場合はシステム日付に修正
	'  (4) INI とバイナリの日付を比較し、古いほうの日付で両方を揃える
	Private Sub setupBin()

		'=========================================================================
		'プロダクト名のバイナリファイルへの書き込み
		'=========================================================================
		Me.setProductNameToBin()

		'=========================================================================
		'日付のテストし、バイナリファイルへの書き込み
		'=========================================================================
		' 未登録の場合のみ、システム日付を試用開始日付としてバイナリファイルへ登録
		Me.setDateToBin(DateTime.Now, False)

		' これまでに登録された日付を取得
		Dim ldBin As DateTime = Me.getDateFromBin()

		' これまで登録された日付がシステム日付より後の時刻を示していたら、バイナリファイルを更新
		If DateTime.Now < ldBin Then
			' A stored date later than now is pulled back to now, so the trial never starts in the
			' future.
			ldBin = DateTime.Now
			Me.setDateToBin(ldBin, True)
		End If
		'=========================================================================

		'=========================================================================
		' 日付のテストし、INIファイルへの書き込み
		'=========================================================================
		' (1) これまでに登録された日付をバイナリファイルから取得	... ldBin
		' (2) INIファイルに日付が未登録の場合のみ、バイナリの日付を書き込む
		Me.setDateToIni(ldBin, False)
		' (3) これまでに登録された日付をINIファイルから取得		... ldIni
		Dim ldIni As DateTime = Me.getDateFromIni()

		' (4) 採用する更新日付を決定
		'	 (4-1)INIのほうが古い日付を示していた場合、INIの日付をバイナリに反映
		If ldIni < ldBin Then
			' Whichever copy is older wins; for example, binary day 10 and INI day 5 sets the
			' binary to day 5.
			ldBin = ldIni
			Me.setDateToBin(ldBin, True)
		End If

		'	 (4-2)バイナリのほうが古い日付を示していた場合、バイナリの日付をINIに反映
		If ldBin < ldIni Then
			ldIni = ldBin
			Me.setDateToIni(ldIni, True)
		End If

		' このルーチンが正しく成功したとき ldBin = ldIniとなっているはず。
		'=========================================================================

	End Sub

	'  プロダクト名の登録（上書き）
	Private Sub setProductNameToBin()

		Try

			' ファイルストリームの生成
			Dim stream As New FileStream( _
				Me._binPath, _
				System.IO.FileMode.OpenOrCreate, _
				System.IO.FileAccess.Write )

			' 書き込みデータの設定
			Dim ba As Byte() = System.Text.Encoding.ASCII.GetBytes( Application.ProductName )

			' ファイルの先頭から書き込み
			stream.Position = 0
			' Writes over the start of the file without truncating; a shorter name leaves earlier
			' trailing bytes in place.
			stream.Write( ba, 0, ba.Length )

			' ファイルストリームのクリーンアップ
			stream.Close()
			stream = Nothing

		Catch

		End Try

	End Sub

	'  日付の登録
	Private Sub setDateToBin(ByVal dt As DateTime, ByVal overwrite As Boolean)

		' A missing or empty file, a read failure, or unread zero bytes all give a DateTime equal
		' to Nothing, so on first run the date is written.
		Dim ldBin As DateTime = Me.getDateFromBin()

		' ファイル未生成または上書き指示の場合のみバイナリ登録日付を処理
		If ldBin.Equals( Nothing ) OrElse overwrite Then

			' Write failures are ignored; callers read back whatever date is stored.
			Try

				Dim ba As Byte()	' 書き込み日付のバイト配列(Long)
				Dim stream As FileStream

				' ファイルストリームの生成
				stream = New FileStream( _
					Me._binPath, _
					System.IO.FileMode.OpenOrCreate )

				' 書き込みデータの設定
				ba = System.BitConverter.GetBytes( dt.Ticks )

				' 期間の位置から書き込み
				stream.Position = BIN_POS_DATE
				' Writes the 8 bytes of dt.Ticks at offset 256, which extends the file if it is
				' shorter.
				stream.Write( ba, 0, ba.Length )

				' ファイルストリームのクリーンアップ
				stream.Close()
				stream = Nothing

			Catch

			End Try

		End If

	End Sub

	' ライセンスファイルから最後に登録した日付を取得する
	Private Function getDateFromBin() As DateTime

		getDateFromBin = Nothing

		Try

			If File.Exists( Me._binPath ) Then

				Dim ba As Byte()
				Dim stream As FileStream

				'ファイルストリームの生成
				stream = New FileStream( _
					Me._binPath, _
					System.IO.FileMode.Open )

				' ファイルサイズが１バイト以上あればOK
				If Not (stream.Length = 0) Then

					' バイト配列バッファの生成
					ba = New Byte( BIN_LEN_DATE - 1 ) {}

					' 期間の位置から読み込み
					stream.Position = BIN_POS_DATE
					' If the file ends before offset 264, the unread bytes stay zero and the value
					' becomes 0 ticks, which equals Nothing.
					stream.Read( ba, 0, ba.Length )

					' ファイルストリームのクリーンアップ
					stream.Close()
					stream = Nothing

					' 数値へ変換
					Dim ld As Long = System.BitConverter.ToInt64( ba, 0 )

					' データの日付の変換（ミリ秒まで）
					getDateFromBin = New DateTime( ld )

				End If

			End If

		Catch

		End Try

	End Function


	'  日付の登録
	Private Sub setDateToIni(ByVal dt As DateTime, ByVal overwrite As Boolean)

		Dim ldIni As DateTime = Me.getDateFromIni()

		' 未登録または上書き指示の場合のみINI登録日付を処理
		If ldIni.Equals( Nothing ) OrElse overwrite Then
			' Ticks are stored as a decimal string so getDateFromIni can Long.Parse them back
			' exactly.
			Me._ini.WriteValue( Application.ProductName, "SD", dt.Ticks.ToString() )
		End If

	End Sub

	' iniファイルから最後に登録した日付を取得する
	Private Function getDateFromIni() As DateTime

		getDateFromIni = Nothing
		Dim dateString As String = ""

		' A missing value returns Nothing; a value that cannot be parsed throws and is caught,
		' which also returns Nothing.
		Try

			' iniファイルから日付の文字列表現を返す
			dateString = Me._ini.GetValue( Application.ProductName, "SD", "" )

			' データにおかしなことがないかのチェック
			If Not dateString = "" Then

				' 文字列から数字へ変換
				Dim lDateTime As Long = Long.Parse( dateString )

				' データの日付の変換（ミリ秒まで）
				getDateFromIni = New DateTime( lDateTime )

			End If

		Catch

		End Try

	End Function

	'  ライセンスキーの登録（上書き）
	Private Sub setLicenseKeyHashCodeToBin()

		Try

			Dim ba As Byte()	' 書き込みハッシュコードのバイト配列(Integer)
			Dim stream As FileStream

			' ファイルストリームの生成
			stream = New FileStream( _
				Me._binPath, _
				System.IO.FileMode.OpenOrCreate, _
				System.IO.FileAccess.Write )

			' 書き込みデータの設定
			Dim licenseKeyHashCode As Integer = _
				Me._licenseKey_Compact.GetHashCode()
			' Hashes the compact form, matching the constructor's comparison.
			ba = System.BitConverter.GetBytes( licenseKeyHashCode )

			' ライセンスキーの位置から書き込み
			stream.Position = BIN_POS_KEY + Me._licenseKeyOffset
			' Writes 4 bytes at 512 + offset, within the 768-byte area that the constructor's
			' range check allows.
			stream.Write( ba, 0, ba.Length )

			' ファイルストリームのクリーンアップ
			stream.Close()
			stream = Nothing

		Catch

		End Try

	End Sub

	' ライセンスファイルから登録されたライセンスキーのハッシュコードを取得
	Private Function getLicenseKeyHashCodeFromBin() As Integer

		' 0 is returned when the file is missing or empty, or when reading fails.
		getLicenseKeyHashCodeFromBin = 0

		Dim exist As Boolean = File.Exists( Me._binPath )

		If exist Then

			Try

				Dim ba As Byte()
				Dim stream As FileStream

				'ファイルストリームの生成
				stream = New FileStream( _
					Me._binPath, _
					System.IO.FileMode.Open )

				' ファイルサイズが１バイト以上あればOK
				If Not (stream.Length = 0) Then

					' バイト配列バッファの生成
					ba = New Byte(3) {}

					' ライセンスキーの位置から読み込み
					stream.Position = BIN_POS_KEY + Me._licenseKeyOffset
					' Bytes past the end of the file are not read and remain zero.
					stream.Read( ba, 0, ba.Length )

					' ファイルストリームのクリーンアップ
					stream.Close()
					stream = Nothing

					' ハッシュコードに変換
					Dim licenseKeyHashCode As Integer = _
						System.BitConverter.ToInt32( ba, 0 )

					' ハッシュコードを返す
					getLicenseKeyHashCodeFromBin = licenseKeyHashCode

				End If

			Catch

			End Try

		End If

	End Function

	' 試用キーを生成し、ダイアログに設定する
	Private Sub setupTrialKey()

		Me._trialKey = ""
		Dim r As New Random()

		Dim i As Integer

		For i = 0 To Me._trialKeyLen - 1

			' Inserts a hyphen before every fourth digit; for example, a length of 10 gives the
			' form dddd-dddd-dd.
			If i <> 0 AndAlso i Mod 4 = 0 Then
				Me._trialKey = Me._trialKey + "-"
			End If

			Dim ri As Integer = r.Next( 0, 100 )
			Dim rstr As String = ri.ToString()
			' Keeps the last character of a number from 0 to 99, so each position is one digit
			' from 0 to 9.
			rstr = rstr.Substring( rstr.Length - 1 )
			Me._trialKey = Me._trialKey + rstr
		Next

		Me._trialKey_Compact = Me._trialKey.Replace( "-", "" )
		' The key is shown in the label so the user can type it back into the text box.
		Me.labelTrialKey.Text = Me._trialKey

	End Sub

	' バイナリファイルのファイル情報を変更する。
	' 実行中EXEファイルの最終更新日時を利用する
	Private Sub setBinFileInfo()

		Dim fi As New FileInfo(Application.ExecutablePath)
		Dim fb As New FileInfo(Me._binPath)
		' Assigning Hidden alone replaces any other attributes on the file.
		fb.Attributes = FileAttributes.Hidden
		' All three timestamps are copied from the executable's last write time, so the file's
		' times follow the program's rather than the time of each write.
		fb.CreationTime = fi.LastWriteTime
		fb.LastWriteTime = fi.LastWriteTime
		fb.LastAccessTime = fi.LastWriteTime

	End Sub

End Class
