using System.Windows.Forms;

namespace Telsano.CustomControl
{
    /// <summary>
    /// ListViewを拡張したクラスです。
    /// </summary>
    [System.ComponentModel.ToolboxItem(true)]
    [System.ComponentModel.DesignTimeVisible(true)]
    public class AwListView : System.Windows.Forms.ListView
    {
        /// <summary>
        /// AwListViewのコンストラクタです。
        /// </summary>
        public AwListView()
        {
            // 描画のちらつきを抑止
            this.SetStyle(System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, true);

            // 背景の消去を行わずWM_PAINTで描画
            this.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
        }
    }
}
