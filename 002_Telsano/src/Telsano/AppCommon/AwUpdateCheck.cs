/*
 * Fetches an XML update list when constructed, looks up one application's entry by its id text,
 * and tells the user through message boxes whether the running assembly is older than the listed
 * version, offering to open the listed download URL. Both constructors store the source URL and
 * encoding and call loadDataFile at once. That call fills _dataFileXmlDocument and _dataFileNsmgr
 * only when the URL is http or https and the server answers 200 with parseable XML. GetUpdateInfo
 * reads that shared document and returns an AwUpdateInfo whose fields stay empty strings when the
 * document, the id or a child element is missing. ExecuteUpdateCheck builds on GetUpdateInfo, so
 * an empty version string ends in the failure message rather than an exception.
 */
using System;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using System.Net;

namespace Telsano.AppCommon
{
	/// <summary>
	/// アップデートチェック
	/// </summary>
	public class AwUpdateCheck
	{
		/// <summary>
		/// Xmlデータファイルのノード名を示します。
		/// </summary>
		private class nodeName
		{
			/// <summary>
			/// Idを示します。
			/// </summary>
			public const string Id						= "id";
			/// <summary>
			/// 名称を示します。
			/// </summary>
			public const string Name					= "name";
			/// <summary>
			/// バージョンを示します。
			/// </summary>
			public const string Version					= "version";
			/// <summary>
			/// URLを示します。
			/// </summary>
			public const string Url						= "url";
			/// <summary>
			/// 日付を示します。
			/// </summary>
			public const string Date					= "date";
			/// <summary>
			/// メッセージを示します。
			/// </summary>
			public const string Message					= "message";
		}

		System.Reflection.Assembly _executingAssembly;
		string _dataFileUrl;
		System.Text.Encoding _dataFileEncoding;
		/// <summary>
		/// Created only after a successful load and null otherwise, which GetUpdateInfo tolerates
		/// because it only queries when the document has content.
		/// </summary>
		System.Xml.XmlNamespaceManager _dataFileNsmgr;
		System.Xml.XmlDocument _dataFileXmlDocument			= new System.Xml.XmlDocument();
		/// <summary>
		/// Prefix bound to the root element's namespace URI so the XPath in GetUpdateInfo can
		/// address elements that sit in a default namespace.
		/// </summary>
		string _dataFileNsPrefix							= "ns";

		/// <summary>
		/// AwUpdateCheck クラスの新しいインスタンスを初期化します。
		/// </summary>
		public AwUpdateCheck(System.Reflection.Assembly executingAssembly, string dataFileUrl, System.Text.Encoding dataFileEncoding)
		{
			this._executingAssembly		= executingAssembly;
			this._dataFileUrl			= dataFileUrl;
			this._dataFileEncoding		= dataFileEncoding;
			this.loadDataFile();
		}

		/// <summary>
		/// Same as the other constructor, but the version compared against is that of the assembly
		/// containing this class.
		/// </summary>
		public AwUpdateCheck(string dataFileUrl, System.Text.Encoding dataFileEncoding)
		{
			this._executingAssembly		= System.Reflection.Assembly.GetExecutingAssembly();
			this._dataFileUrl			= dataFileUrl;
			this._dataFileEncoding		= dataFileEncoding;
			this.loadDataFile();
		}

		/// <summary>
		/// アップデート情報を取得します。
		/// </summary>
		/// <param name="id">アプリケーションIDを示す文字列を指定します。</param>
		/// <returns>アップデート情報</returns>
		public AwUpdateInfo GetUpdateInfo(string id)
		{
			AwUpdateInfo updateInfo = new AwUpdateInfo();

			if (this._dataFileXmlDocument.InnerXml != "")
			{
				// For id abc the query is //ns:id[text()='abc'], which selects the first id
				// element anywhere whose whole text equals the id; the id is inserted as given.
				string xPath = "//" + this._dataFileNsPrefix + ":" + nodeName.Id + "[text()='" + id + "']";
				XmlNode nodeThis = this._dataFileXmlDocument.SelectSingleNode(xPath, this._dataFileNsmgr);
				if (nodeThis != null)
				{
					updateInfo.Id = id;
 					// The other fields are read from the id element's siblings. Name includes any
 					// prefix written in the file, so only children written without one match these
 					// cases, and unknown children are ignored.
 					XmlNode nodeParent = nodeThis.ParentNode;
					foreach (XmlNode nodeChild in nodeParent.ChildNodes)
					{
						switch (nodeChild.Name)
						{
							case nodeName.Name:
								updateInfo.Name = nodeChild.InnerText;
								break;

							case nodeName.Version:
								updateInfo.Version = nodeChild.InnerText;
								break;

							case nodeName.Url:
								updateInfo.Url = nodeChild.InnerText;
								break;

							case nodeName.Date:
								updateInfo.Date = nodeChild.InnerText;
								break;

							case nodeName.Message:
								updateInfo.Message = nodeChild.InnerText;
								break;
						}
					}
				}

			}

			return updateInfo;
		}

		/// <summary>
		/// アップデートチェックを実行します。
		/// </summary>
		/// <param name="id">アプリケーションIDを示す文字列を指定します。</param>
		public void ExecuteUpdateCheck(string id)
		{
			string message, title;
			AwUpdateInfo updateInfo = this.GetUpdateInfo(id);
			if (updateInfo.Name != "") title = updateInfo.Name; else title = "確認";

			try
			{
				System.Version versionThis	= this._executingAssembly.GetName().Version;
				System.Version versionLatest = new Version(updateInfo.Version);
				int resultCompare			= versionThis.CompareTo(versionLatest);
				if (0 <= resultCompare)
				{
					message 				= "このソフトウェアは最新版です。\t";
					MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
				}
				else
				{
					message 				= "このソフトウェアはアップデートされました。\t";
					message					+= "\r\n\r\n";
					message					+= "最新版のバージョン： " + versionLatest.ToString();
					message					+= "\r\n";
					message					+= "アップデート日付： " + updateInfo.Date;
					if (updateInfo.Message != "")
					{
						message				+= "\r\n\r\n";
						message				+= updateInfo.Message;
					}
				
					// Without a URL the details are shown with OK only; with one the user is asked
					// Yes or No.
					if (updateInfo.Url != "")
					{
						message				+= "\r\n\r\n";
						message				+= "ダウンロードしますか?\t";
						DialogResult result	= MessageBox.Show(message, title, MessageBoxButtons.YesNo, MessageBoxIcon.Information);
						if (result == DialogResult.Yes)
						{
							try
							{
								// Only http and https URLs are handed to Process.Start for the
								// default handler; other values, and any failure to start, do
								// nothing.
								if (updateInfo.Url.StartsWith("http://", StringComparison.OrdinalIgnoreCase)
									|| updateInfo.Url.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
								{
									System.Diagnostics.Process.Start(updateInfo.Url);
								}
							}
							catch {}
						}
					}
					else
					{
						MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
					}

				}
			}
			catch
			{
				// Reached for any exception in the comparison or dialog path, and uses a fixed
				// title instead of the entry's name.
				message 				= "アップデート情報を取得できませんでした。\t";
				MessageBox.Show(message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}

		/// <summary>
		/// Xmlデータファイルを取得します。
		/// </summary>
		private void loadDataFile()
		{
			// Other schemes are not loaded at all, which leaves the document empty.
			if (this._dataFileUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase)
				|| this._dataFileUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
			{
				HttpWebRequest request		= (HttpWebRequest)WebRequest.Create(this._dataFileUrl);
				HttpWebResponse response 	= null;
				try
				{
					response 				= (HttpWebResponse)request.GetResponse();
					// A non-OK status leaves the document empty; error statuses such as 404
					// normally arrive as WebException and are swallowed by the catch below.
					if ((response != null) && (response.StatusCode == HttpStatusCode.OK))
					{
						//器を取得
						Stream responseStream	= response.GetResponseStream();
						//器を文字列として読み込む
						StreamReader streamReader = new StreamReader(responseStream, this._dataFileEncoding);
						//文字列を読み込む
						string xmlText 			= streamReader.ReadToEnd();
						//読み込んだ文字列をXmlドキュメントに入れる
						this._dataFileXmlDocument.XmlResolver = null;
						// With no resolver set, external references in the XML are not fetched
						// while parsing.
						this._dataFileXmlDocument.LoadXml(xmlText);

						//Xmlドキュメントからルートエレメントを取得する
						System.Xml.XmlNode rootElm 
							= this._dataFileXmlDocument.SelectSingleNode("//*");
						//XmlドキュメントからルートエレメントのNamespaceURIを取得する
						this._dataFileNsmgr	= new XmlNamespaceManager(this._dataFileXmlDocument.NameTable);
						this._dataFileNsmgr.AddNamespace(this._dataFileNsPrefix, rootElm.NamespaceURI);

						//StreamReaderを閉じる
						streamReader.Close();
						streamReader = null;
						//Streamを閉じる
						responseStream.Close();
						responseStream = null;
					}
					//HttpWebResponseを閉じる
					response.Close();
					response = null;
				}
				catch
				{
					if (response != null) response.Close();
				}
			}
		}
	}
}
