namespace Telsano.AppCommon {

    /// <summary>
    /// アセンブリ バージョンの表示形式の列挙子を定義しています。
    /// </summary>
    public enum AwVersionDisplayType {
        /// <summary>メジャー・マイナー 形式で表示します。</summary>
        MM,
        /// <summary>メジャー・マイナー・ビルド 形式で表示します。</summary>
        MMB,
        /// <summary>メジャー・マイナー・ビルド・リビジョン 形式で表示します。</summary>
        MMBR,
    }
}
