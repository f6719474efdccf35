/*
 * Crawls a website from a start URL and records each fetched page, and each link leaving the site,
 * as an AwPageData. ExecuteCollect resets state and takes the scheme, host and port of the start
 * URL as the base, then calls executeCollect_Sub. That method fetches a page with getPageData,
 * stores it if getIsTarget accepts its URL, and extracts anchor links with getLinkUrlList. It
 * recurses depth-first into each new target link under the base, and records targets outside the
 * base without following them. The instance fields are shared across the recursion:
 * _collectedUrlList prevents revisits, _currentEnc carries the last detected charset into the next
 * request, and the cancel flag is checked after Application.DoEvents, so the crawl runs on the UI
 * thread and CancelCollect takes effect from events handled there. PageDataAdded fires for every
 * record, but CollectedPageDataArray is filled only when ExecuteCollect returns.
 */
using System;
using System.Net;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Collections;
using System.Text.RegularExpressions;

namespace Telsano.Website
{

	/// <summary>
	/// ウエブサイト解析
	/// </summary>
	public class AwWebsiteAnalyze
	{
		private const string CRLF	= "\r\n";
		private const string UNKNOWN	= "Unknown";
		private const string ERROR	= "Error";
		
		bool _requestedCancelCollect;
		int _collectedPageCount;
		string _startUrl	= "";
		string _baseUrl		= "";
		/// <summary>
		/// Every URL already queued or recorded, each followed by CRLF; lookups search for the URL
		/// plus CRLF, so a URL is not matched by a longer one that merely starts with it.
		/// </summary>
		string _collectedUrlList = "";
		string[] _targetExtensions;
		/// <summary>
		/// Encoding used to decode the next request; it is updated from each stored target page and
		/// reset by ClearCollectedPageData.
		/// </summary>
		Encoding _currentEnc	= Encoding.Default;
		ArrayList _collectedPageDataCollection = new ArrayList();
		AwPageData[] _collectedPageDataArray;

		bool _includeEndsWithSlash = true;
		bool _includeExternalDetailed = true;

		/// <summary>
		/// 収集データが追加された時に発生します。
		/// </summary>
		public event EventHandler PageDataAdded;

		/// <summary>
		/// AwWebsiteAnalyze クラスの新しいインスタンスを初期化します。
		/// </summary>
		public AwWebsiteAnalyze()
		{
		}

		/// <summary>
		/// 解析対象となる拡張子のコレクションを設定します。収集URLの中で指定された拡張子を持つ
		/// URLのみがデータ収集の対象となります。拡張子の先頭にドットを付けないで指定します。
		/// 指定しなかった場合は、サーバの仕様（MIMEまたはファイル名）に従うためHTMLのデータ収集は
		/// できない場合があります。
		/// </summary>
		public string[] TargetExtensions
		{
			get{return this._targetExtensions;}
			set{this._targetExtensions = value;}
		}

		/// <summary>
		/// URL 末尾に / を付けたフォルダの index.htm 等を取得対象にするかどうかを取得または設定します。
		/// 解析中に変更した場合、解析済みのデータは src 属性が相対パスで保存されていたものを除いて、再解析を
		/// 行わなければ正しい状態になりません。
		/// </summary>
		public bool IncludeEndsWithSlash
		{
			get{return this._includeEndsWithSlash;}
			set{this._includeEndsWithSlash = value;}
		}

		/// <summary>
		/// 収集対象のサーバ 上に存在しないファイルへのリンクを解析し、URLやステータスを取得する場合
		/// は true を指定して下さい。サーバの設定によっては解析に時間がかかる場合があります。
		/// </summary>
		public bool IncludeExternalDetailed
		{
			get{return this._includeExternalDetailed;}
			set{this._includeExternalDetailed = value;}
		}

		/// <summary>
		/// 解析済みデータを取得します。
		/// </summary>
		public AwPageData[] CollectedPageDataArray
		{
			get{return this._collectedPageDataArray;}
		}

		/// <summary>
		/// 取得したデータの要素数を取得します。
		/// </summary>
		public int CollectedPageCount
		{
			get{return this._collectedPageCount;}
		}
		
		/// <summary>
		/// データ収集を実行します。
		/// 解析対象になっていた拡張子を指定しないとリンク先の src属性の内容は空になります。
		/// </summary>
		/// <param name="startUrl">開始URLを指定します。http://で始まっていないまたは存在していないURLを指定した場合は動作しません。</param>
		public void ExecuteCollect(string startUrl)
		{

			this.ClearCollectedPageData();

			this._startUrl				= startUrl;
			this._requestedCancelCollect= false;
			Uri uri						= new Uri(startUrl);
			this._baseUrl				= uri.GetLeftPart(UriPartial.Authority) + "/";

			this.executeCollect_Sub(startUrl, "");

			// Built once after the recursion ends, including after a cancel, so it holds whatever
			// was collected up to that point.
			this._collectedPageDataArray= (AwPageData[])this._collectedPageDataCollection.ToArray(typeof(AwPageData));
		}
		
		/// <summary>
		/// データ収集を中止します。
		/// </summary>
		public void CancelCollect()
		{
			this._requestedCancelCollect	= true;
		}

		/// <summary>
		/// 取得済みデータをクリアします。
		/// </summary>
		public void ClearCollectedPageData()
		{
			this._collectedUrlList				= "";
			this._collectedPageCount			= 0;
			this._collectedPageDataCollection.Clear();
			this._collectedPageDataArray		= null;
			this._currentEnc					= Encoding.Default;
		}

		/// <summary>
		/// データ収集を実行します。
		/// </summary>
		/// <param name="url">開始URLを指定します。http://で始まっていないまたは存在していないURLを指定した場合は動作しません。</param>
		/// <param name="linkSrcUrl">リンク付け元のURLを指定します。</param>
		private void executeCollect_Sub(string url, string linkSrcUrl)
		{
			// Lets pending UI messages run before each page, such as a click that calls
			// CancelCollect; a cancel then unwinds every level of the recursion without fetching
			// more.
			System.Windows.Forms.Application.DoEvents();
			if (this._requestedCancelCollect) return;

			// 現在のURLをリストに追加する
			AwPageData pageData			= this.getPageData(url, this._currentEnc);
			
			// 解析対象のURLかどうかを判定し、ファイルのURLをコレクションに追加する
			if ( this.getIsTarget(url) )
			{
				// Only target pages are stored and pass their detected encoding on; a non-target
				// start page is still fetched and its links followed.
				this._currentEnc		= pageData.Encoding;
				pageData.LinkSrcUrl		= linkSrcUrl;
				this._collectedPageDataCollection.Add(pageData);
				this._collectedPageCount++;
				// The list is empty only for the start page, because every recursive call's URL
				// was added by its caller; recording the start URL stops a link back to it from
				// being fetched again.
				if (this._collectedUrlList == "") this._collectedUrlList = this._collectedUrlList + url + CRLF;

				if (this.PageDataAdded != null)this.PageDataAdded(this, new EventArgs());
			}

			// ファイルに含まれているURLを取得する（リダイレクト先のURLを基準にする）
			string urlList	= this.getLinkUrlList(pageData.Redirected ? pageData.ResponseUrl : url, pageData.ContentText);

			// リンク先のファイル情報を取得して、コレクションに追加する
			string[] arrUrlList = Regex.Split(urlList, AwWebsiteAnalyze.CRLF);
			foreach (string linkUrl in arrUrlList)
			{
				if (this._requestedCancelCollect) return;
				// Links that are not targets are neither followed nor recorded.
				if (	this.getIsTarget(linkUrl)
					&& this._collectedUrlList.IndexOf(linkUrl + CRLF) == -1 )
				{
					if (linkUrl.StartsWith(this._baseUrl))
					{
						// ベースURL以下のURLならば、次のファイルとして探索する
						this._collectedUrlList = this._collectedUrlList + linkUrl + CRLF;
						// The URL was added to the list just before this call, so two pages
						// linking to each other stop after one visit each.
						this.executeCollect_Sub(linkUrl, url);
					}
					else
					{
						// ベースURL以上のURLならば、終了位置とする
						AwPageData linkPageData;
						// With the option off no request is made, and the record keeps status code
						// 0 and the Unknown description.
						if (this._includeExternalDetailed)
						{
							linkPageData = this.getPageData(linkUrl, this._currentEnc);
						}
						else
						{
							linkPageData = new AwPageData();
							linkPageData.StatusDescription		= AwWebsiteAnalyze.UNKNOWN;
						}
						linkPageData.RequestedUrl	= linkUrl;
						linkPageData.LinkSrcUrl		= url;
						linkPageData.Internal		= false;
						this._collectedPageDataCollection.Add(linkPageData);
						// The count includes external records as well as internal pages.
						this._collectedPageCount++;
						this._collectedUrlList	= this._collectedUrlList + linkUrl + CRLF;
						if (this.PageDataAdded != null)this.PageDataAdded(this, new EventArgs());
					}
				}
			}

		}


		/// <summary>
		/// 指定したURLからファイルデータを取得します。
		/// </summary>
		/// <param name="url">URLを指定します。http:// で始まっていないURLを指定した場合は動作しません。</param>
		/// <param name="enc">文字エンコードを System.Text.Encoding で指定します。</param>
		private AwPageData getPageData(string url, Encoding enc)
		{
			AwPageData pageData			= new AwPageData();
			pageData.RequestedUrl		= url;

			// A blank URL gets no request and is reported as status 0 with Error.
			if (url.Trim() == "")
			{
				pageData.StatusCode			= 0;
				pageData.StatusDescription	= AwWebsiteAnalyze.ERROR;
				return pageData;
			}

			HttpWebRequest request		= (HttpWebRequest)WebRequest.Create(url);
			HttpWebResponse response	= null;
			try
			{
				// HttpWebRequest throws WebException for error statuses such as 404, so those
				// reach the first catch, which copies the status from ex.Response.
				response 				= (HttpWebResponse)request.GetResponse();
				if (response != null)
				{
					pageData.StatusCode		= response.StatusCode;
					pageData.StatusDescription	= response.StatusDescription;

					// Body, headers and title are read only for 200; other statuses keep the empty
					// defaults.
					if (response.StatusCode == HttpStatusCode.OK)
					{

						pageData.ResponseUrl	= response.ResponseUri.AbsoluteUri;
						if (pageData.ResponseUrl != url) pageData.Redirected = true;
						pageData.LastModified	= response.Headers["Last-Modified"];
						if (pageData.LastModified == null) pageData.LastModified = "";
						pageData.Date			= response.Headers["Date"];
						if (pageData.Date == null) pageData.Date = "";
						
						Stream resStream		= response.GetResponseStream();
						StreamReader streamReader	= new StreamReader(resStream, enc);
						pageData.ContentText	= streamReader.ReadToEnd();
						
						//<meta http-equiv="Content-Type" content="text/html; charset=Shift_JIS">または<meta charset="Shift_JIS">から文字コードを取得します。
						Encoding metaEnc		= enc;
						// Takes the value after a meta tag's charset=, skipping one opening quote
						// and stopping before the next double quote, so charset="UTF-8" yields
						// UTF-8.
						string metaPattern		= @"(?i)(?<=<\s*meta\s+.*?charset\s*=\s*[\x22]?)[^\x22]+(?=.*?>)";
						Match metaMatch			= Regex.Match(pageData.ContentText, metaPattern);
						if (metaMatch.Success)
						{
							try
							{
								// An unknown charset name throws, and the requested encoding is
								// kept.
								metaEnc		= Encoding.GetEncoding(metaMatch.Value);
							}
							catch{}
						}
						pageData.Encoding		= metaEnc;
						// When the page declares a different encoding, the body is requested again
						// and decoded with it. A failure of this second request goes to the same
						// catch blocks, which overwrite the status taken from the first.
						if (enc != metaEnc)
						{
							streamReader.Close();
							response.Close();
							request				= (HttpWebRequest)WebRequest.Create(url);
							response			= (HttpWebResponse)request.GetResponse();					
							resStream			= response.GetResponseStream();
							streamReader		= new StreamReader(resStream, metaEnc);
							pageData.ContentText= streamReader.ReadToEnd();
						}
						
						//<title> -> </title> の内容をタイトルとして取得します。
						string titlePattern		= @"(?i)(?<=<\s*title.*?>).*?(?=<\s*/\s*title\s*>)";
						// Because . does not match a line break, a title split across lines is not
						// found, and a failed match gives an empty Title.
						Match titleMatch		= Regex.Match(pageData.ContentText, titlePattern);
						pageData.Title			= titleMatch.Value;

						streamReader.Close();
						resStream.Close();
					}
				}
						
				response.Close();
			}
			catch(WebException ex)
			{
				// Without a response, as for a name or connection failure, the status becomes 0
				// with Error.
				response						= (HttpWebResponse)ex.Response;
				if (response != null)
				{
					pageData.StatusCode			= response.StatusCode;
					pageData.StatusDescription	= response.StatusDescription;
					response.Close();
				}
				else
				{
					pageData.StatusCode			= 0;
					pageData.StatusDescription	= AwWebsiteAnalyze.ERROR;
				}
			}
			catch(IOException)
			{
				// 本文の読み込みに失敗した場合
				if (response != null) response.Close();
				// The status already taken from the response is replaced by 0 and Error.
				pageData.StatusCode			= 0;
				pageData.StatusDescription	= AwWebsiteAnalyze.ERROR;
			}

			return pageData;
		}

		/// <summary>
		/// 指定したページのソースからリンク先URLリストを取得します。末尾は CRLF が付加されます。
		/// </summary>
		/// <param name="url">現在のURLを指定します。</param>
		/// <param name="pageText">ページのHTMLなどのテキストを指定します。</param>
		private string getLinkUrlList(string url, string pageText)
		{
			string urlList = "";

			// リンク部分を取得（file.html#link2 はすべてfile.htmlと判定されて重複が生じる）
			string pattern	= @"(?i)(?<=<.*?a\s+href\s*=\s*)[\x22]?\s*\S+?\s*[\x22]?(?=(\s+\S+?)*?>)";
			MatchCollection matches = Regex.Matches(pageText, pattern);

			// リンク部分からURL部分を取り出して相対参照などを変換
			foreach (Match match in matches)
			{
				string linkUrlString = match.Value.Trim(new char[]{'"'}).Trim();
				// url must be absolute, otherwise new Uri throws.
				Uri refUri = new Uri(url);
				// 有効なURLにならないリンクは飛ばす
				Uri linkUri;
				if (!Uri.TryCreate(refUri, linkUrlString, out linkUri)) continue;
				string linkUrl		= linkUri.GetLeftPart(UriPartial.Query);
				// Duplicates are kept here; executeCollect_Sub filters them against
				// _collectedUrlList.
				urlList				= urlList + linkUrl + AwWebsiteAnalyze.CRLF;
			}

			return urlList;
		}

		/// <summary>
		/// 指定したURLが対象URLに含まれているか否かを確認します。
		/// </summary>
		/// <param name="url">URLを指定します。</param>
		private bool getIsTarget(string url)
		{
			bool isTarget = false;

			// The check is case-sensitive and excludes https, so such links are never crawled or
			// recorded.
			if (url.StartsWith("http://"))
			{
				if (url.EndsWith("/"))
				{
					// A trailing slash is decided by the option alone, without looking at
					// extensions.
					isTarget = this._includeEndsWithSlash;
				}
				else
				{
					Uri uri		= new Uri(url);
					string sPath= uri.GetLeftPart(UriPartial.Path);
					if (this._targetExtensions != null)
					{
						foreach (string extension in this._targetExtensions)
						{
							if (Path.GetExtension(sPath) == "." + extension)
							{
								isTarget = true;
								break;
							}
						}
					}
				}
				
			}
			else
			{
				isTarget = false;
			}

			return isTarget;
		}
	}

	/// <summary>
	/// ページデータを表します。
	/// </summary>
	public class AwPageData
	{
		/// <summary>
		/// リダイレクトされていれば true
		/// </summary>
		public bool Redirected;
		/// <summary>
		/// 要求したURL
		/// </summary>
		public string RequestedUrl	= "";
		/// <summary>
		/// HTTPのステータスコード
		/// </summary>
		public HttpStatusCode StatusCode;
		/// <summary>
		/// 返却されたURL
		/// </summary>
		public string ResponseUrl	= "";
		/// <summary>
		/// このURLが見つかったページのURL
		/// </summary>
		public string LinkSrcUrl	= "";
		/// <summary>
		/// URLが内部にあれば true
		/// </summary>
		public bool Internal		= true;
		/// <summary>
		/// 取得した最終更新日時
		/// </summary>
		public string LastModified	= "";
		/// <summary>
		/// 取得した日時
		/// </summary>
		public string Date			= "";
		/// <summary>
		/// 返却されたHTTPエラーの文字列
		/// </summary>
		public string StatusDescription = "";
	
		/// <summary>
		/// 取得したページに設定されている文字エンコード
		/// </summary>
		public Encoding Encoding	= Encoding.Default;
		/// <summary>
		/// 取得したページの文字列
		/// </summary>
		public string ContentText		= "";
		/// <summary>
		/// 取得したページのタイトル
		/// </summary>
		public string Title			= "";
	}
}
