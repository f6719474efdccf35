namespace Telsano.ComponentExtension {

    /// <summary>
    /// 任意の System.Windows.Forms.ListView の列の種類の列挙子を定義しています。
    /// </summary>
    public enum AwListViewColumnType {
        /// <summary>文字列 / String</summary>
        String,
        /// <summary>数値 / Numeric</summary>
        Numeric,
        /// <summary>日時 / DateTime</summary>
        DateTime,
        /// <summary>オブジェクト / Object</summary>
        Object,
    }
}
