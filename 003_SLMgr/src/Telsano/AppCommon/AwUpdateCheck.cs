using System;
using System.Net;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Reflection;
using System.Diagnostics;

namespace Telsano.AppCommon {
	/// <summary>
	/// アップデートチェッククラス
	/// </summary>
	public class AwUpdateCheck {
		#region フィールド
		/// <summary>
		/// アップデートデータ XML ファイル中の必須ノード名情報
		/// </summary>
		private class nodeName {
			/// <summary>
			/// コンポーネント ID
			/// </summary>
			public const string Id = "id";
			/// <summary>
			/// アプリケーション名
			/// </summary>
			public const string Name = "name";
			/// <summary>
			/// バージョン情報
			/// </summary>
			public const string Version = "version";
			/// <summary>
			/// ダウンロード URL
			/// </summary>
			public const string Url = "url";
			/// <summary>
			/// 日付情報
			/// </summary>
			public const string Date = "date";
			/// <summary>
			/// メッセージ
			/// </summary>
			public const string Message = "message";
		}
		/// <summary>
		/// 実行時アセンブリ
		/// </summary>
		private Assembly _executingAssembly;
		/// <summary>
		/// アップデートデータ XML ファイルのファイル URL
		/// </summary>
		private string _dataFileUrl;
		/// <summary>
		/// 上記ファイルのファイルエンコード
		/// </summary>
		private Encoding _dataFileEncoding;
		/// <summary>
		/// アップデートデータ XML ファイルの XML ドキュメント
		/// </summary>
		private XmlDocument _dataFileXmlDocument = new XmlDocument();
		/// <summary>
		/// アップデートデータ XML ファイルの XML 名前空間管理クラス
		/// </summary>
		private XmlNamespaceManager _dataFileNsmgr;
		/// <summary>
		/// XPath での XML 参照時に使用するアップデートデータ XML ファイルのネームスペースプレフィックス
		/// </summary>
		private string _dataFileNsPrefix = "ns";
		#endregion

		#region コンストラクタ
		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="executingAssembly">アプリケーションの実行時アセンブリ</param>
		/// <param name="dataFileUrl">アップデートデータ XML ファイルのファイル URL</param>
		/// <param name="dataFileEncoding">アップデートデータ XML ファイルのエンコーディング</param>
		public AwUpdateCheck( Assembly executingAssembly, string dataFileUrl, Encoding dataFileEncoding ) {
			_executingAssembly = executingAssembly;
			_dataFileUrl = dataFileUrl;
			_dataFileEncoding = dataFileEncoding;
			// アップデートデータ XML ファイルの読み込み
			loadDataFile();
		}
		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="dataFileUrl">アップデートデータ XML ファイルのファイル URL</param>
		/// <param name="dataFileEncoding">アップデートデータ XML ファイルのエンコーディング</param>
		public AwUpdateCheck( string dataFileUrl, Encoding dataFileEncoding ) {
			// 実行中のアセンブリ (EXE ファイル) のアセンブリ情報を読込
			_executingAssembly = Assembly.GetExecutingAssembly();
			// アップデートデータ XML ファイルのファイル URL
			_dataFileUrl = dataFileUrl;
			// アップデートデータ XML ファイルのエンコーディング
			_dataFileEncoding = dataFileEncoding;
			// アップデートデータ XML ファイルの読み込み
			loadDataFile();
		}
		#endregion

		#region 公開メソッド
		/// <summary>
		/// アップデート情報を取得
		/// </summary>
		/// <param name="id">コンポーネント ID</param>
		/// <returns>指定したコンポーネント ID に合致するアップデート情報</returns>
		public AwUpdateInfo GetUpdateInfo( string id ) {
			AwUpdateInfo info = new AwUpdateInfo();
			// An empty document means loading failed or was skipped; an info object with all-empty
			// fields is then returned.
			if( _dataFileXmlDocument.InnerXml != "" ) {
				// 指定したコンポーネント ID の ID ノードを XML ドキュメントから取得する
				string xpath = "//" + _dataFileNsPrefix + ":" + nodeName.Id;
				XmlNode node = null;
				// Only the first id node whose text equals id exactly is used; later duplicates
				// are ignored.
				foreach( XmlNode idNode in _dataFileXmlDocument.SelectNodes( xpath, _dataFileNsmgr ) ) {
					if( idNode.InnerText == id ) {
						node = idNode;
						break;
					}
				}
				if( node != null ) {
					info.Id = id;
					// 取得したノードの親が該当する XML ノードになるので、親ノードの下にある子ノードの値を格納する
					node = node.ParentNode;
					foreach( XmlNode childNode in node.ChildNodes ) {
						// Matching uses the node's qualified Name, so children carrying a prefix
						// would not match these constants.
						switch( childNode.Name ) {
							case nodeName.Name:
								info.Name = childNode.InnerText;
								break;
							case nodeName.Version:
								info.Version = childNode.InnerText;
								break;
							case nodeName.Url:
								info.Url = childNode.InnerText;
								break;
							case nodeName.Date:
								info.Date = childNode.InnerText;
								break;
							case nodeName.Message:
								info.Message = childNode.InnerText;
								break;
							default:
								break;
						}
					}
				}
			}
			return info;
		}
		/// <summary>
		/// アップデートチェックを実行
		/// </summary>
		/// <param name="id">コンポーネント ID</param>
		public void ExecuteUpdateCheck( string id ) {
			string mes;
			// アップデート情報
			AwUpdateInfo info = GetUpdateInfo( id );
			string caption;
			if( info.Name != "" ) {
				caption = info.Name;
			} else {
				caption = "確認";
			}
			try {
				Version currentVersion = _executingAssembly.GetName().Version;
				// An empty or malformed version throws here, and the outer catch reports that
				// update information could not be retrieved.
				Version updateVersion = new Version( info.Version );
				int compareVersion = currentVersion.CompareTo( updateVersion );
				// A current version equal to or newer than the feed's is reported as up to date.
				if( 0 <= compareVersion ) {
					mes = "このソフトウェアは最新版です。    ";
					MessageBox.Show( mes, caption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
				} else {
					mes = "このソフトウェアはアップデートされました。    ";
					mes += "\r\n\r\n";
					mes += "最新版のバージョン： " + updateVersion.ToString();
					mes += "\r\n";
					mes += "アップデート日付： " + info.Date;
					if( info.Message != "" ) {
						mes += "\r\n\r\n";
						mes += info.Message;
					}
					if( info.Url != "" ) {
						mes += "\r\n\r\n";
						mes += "ダウンロードしますか?    ";
						DialogResult result = MessageBox.Show( mes, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk );
						if( result == DialogResult.Yes ) {
							try {
								// Only http and https URLs are opened with Process.Start; any
								// other scheme is ignored silently.
								if( info.Url.StartsWith( "http://" ) || info.Url.StartsWith( "https://" ) ) {
									Process.Start( info.Url );
								}
							} catch {
							}
						}
					} else {
						MessageBox.Show( mes, caption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
					}
				}
			} catch {
				mes = "アップデート情報を取得できませんでした。    ";
				MessageBox.Show( mes, "確認", MessageBoxButtons.OK, MessageBoxIcon.Asterisk );
			}
		}
		#endregion

		#region 内部メソッド
		/// <summary>
		/// XML ファイルのロード
		/// </summary>
		private void loadDataFile() {
			// HTTP プロトコルによる URL のファイルへの問合わせを行うためのリクエスト情報の作成
			if( _dataFileUrl.StartsWith( "http://", StringComparison.OrdinalIgnoreCase ) || _dataFileUrl.StartsWith( "https://", StringComparison.OrdinalIgnoreCase ) ) {
				// HTTP プロトコルによる URL のファイルの場合
				HttpWebRequest request = (HttpWebRequest)WebRequest.Create( _dataFileUrl );
				HttpWebResponse response = null;
				try {
					response = (HttpWebResponse)request.GetResponse();
					if( response != null && response.StatusCode == HttpStatusCode.OK ) {
						// レスポンスの受信
						Stream resStream = response.GetResponseStream();
						// テキストファイルとして読み込む
						StreamReader sr = new StreamReader( resStream, _dataFileEncoding );
						string strData = sr.ReadToEnd();	// ファイルの終端まで読み込み
						// 読み込んだ内容を XML として読み込む
						_dataFileXmlDocument.XmlResolver = null;
						_dataFileXmlDocument.LoadXml( strData );
						// XML ドキュメント内のルート要素を検索
						XmlNode node = _dataFileXmlDocument.SelectSingleNode("//*");
						// 名前空間の管理
						_dataFileNsmgr = new XmlNamespaceManager( _dataFileXmlDocument.NameTable );
						// ルート要素の名前空間に ns プレフィックスを定義する
						_dataFileNsmgr.AddNamespace( _dataFileNsPrefix, node.NamespaceURI );
						// 後始末
						sr.Close();
						sr = null;
						resStream.Close();
						resStream = null;
					}
					// If GetResponse throws, response stays null and the catch hides it; a non-OK
					// status leaves the document empty.
					response.Close();
					response = null;
				} catch {
					if( response != null ) response.Close();
				}
			}
		}
		#endregion
	}
	/// <summary>
	/// アップデート情報クラス
	/// </summary>
	public class AwUpdateInfo {
		/// <summary>
		/// コンポーネント ID
		/// </summary>
		public string Id = "";
		/// <summary>
		/// コンポーネント名
		/// </summary>
		public string Name = "";
		/// <summary>
		/// バージョン
		/// </summary>
		public string Version = "";
		/// <summary>
		/// ダウンロード用 URL
		/// </summary>
		public string Url = "";
		/// <summary>
		/// 日付
		/// </summary>
		public string Date = "";
		/// <summary>
		/// メッセージ
		/// </summary>
		public string Message = "";
	}
}
