namespace Due_OrderManWrapper
{
    /// <summary>
    /// ユーザーコントロールのデザイナーコードです。
    /// </summary>
    partial class OrderManOcxHost
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OrderManOcxHost));
            this.axOman1 = new AxEldaTor.AxOman();
            ((System.ComponentModel.ISupportInitialize)(this.axOman1)).BeginInit();
            this.SuspendLayout();
            // 
            // axOman1
            // 
            this.axOman1.Enabled = true;
            this.axOman1.Location = new System.Drawing.Point(35, 31);
            this.axOman1.Name = "axOman1";
            this.axOman1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axOman1.OcxState")));
            this.axOman1.Size = new System.Drawing.Size(32, 32);
            this.axOman1.TabIndex = 0;
            // 
            // OrderManOcxHost
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.axOman1);
            this.Name = "OrderManOcxHost";
            ((System.ComponentModel.ISupportInitialize)(this.axOman1)).EndInit();
            this.ResumeLayout(false);

        }

        private AxEldaTor.AxOman axOman1;

    }
}
