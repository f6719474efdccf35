namespace Telsano.ComponentExtension {

    /// <summary>
    /// 任意の System.Windows.Forms.ListView の並べ替えの種類の列挙子を定義しています。
    /// </summary>
    public enum AwListViewSortType {
        /// <summary>昇順</summary>
        Ascending,
        /// <summary>降順</summary>
        Descending,
        /// <summary>反転</summary>
        Toggle,
        /// <summary>並べ替えなし</summary>
        None,
    }
}
