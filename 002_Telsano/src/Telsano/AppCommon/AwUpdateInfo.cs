using System;

namespace Telsano.AppCommon
{
	/// <summary>
	/// アップデート情報
	/// </summary>
	public class AwUpdateInfo
	{
		/// <summary>
		/// Idを取得または設定します。
		/// </summary>
		public string Id 			= "";

		/// <summary>
		/// 名称を取得または設定します。
		/// </summary>
		public string Name 			= "";

		/// <summary>
		/// バージョンを取得または設定します。
		/// </summary>
		public string Version 		= "";

		/// <summary>
		/// URLを取得または設定します。
		/// </summary>
		public string Url 			= "";

		/// <summary>
		/// 日付を取得または設定します。
		/// </summary>
		public string Date 			= "";

		/// <summary>
		/// メッセージを取得または設定します。
		/// </summary>
		public string Message 		= "";
	}
}
