/*
 * Hosts the ActiveX order-management control inside a Windows Forms user control and hands callers
 * that hosted instance directly, without forwarding its members.
 */
using System.Windows.Forms;

namespace Due_OrderManWrapper
{
    /// <summary>
    /// ActiveX OrderMan コントロールを保持するユーザーコントロールホストです。
    /// ActiveX コントロール (AxOman) を保持して外部から操作できるようにします。
    /// </summary>
    public partial class OrderManOcxHost : UserControl
    {
        /// <summary>
        /// OrderManOcxHost の新しいインスタンスを初期化します。
        /// </summary>
        public OrderManOcxHost()
        {
            // Creates axOman1 and restores its saved OcxState from resources before Ctrl can be
            // read.
            InitializeComponent();
        }

        /// <summary>
        /// ホスト内の ActiveX OrderMan コントロールを取得します。
        /// </summary>
        public AxEldaTor.AxOman Ctrl
        {
            // Returns the same hosted instance on every call.
            get { return axOman1; }
        }
    }
}
