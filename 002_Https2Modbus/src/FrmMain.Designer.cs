namespace Https2Modbus
{
    partial class FrmMain
    {
        /// <summary>
        /// 必要なデザイナー変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースを破棄する場合は true を指定し、その他の場合は false を指定します。</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナーで生成されたコード

        /// <summary>
        /// デザイナー サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmMain));
            this.lbl_CNextTime = new System.Windows.Forms.Label();
            this.lbl_CLastTime = new System.Windows.Forms.Label();
            this.lbl_MRcvCnt = new System.Windows.Forms.Label();
            this.lbl_MSndCnt = new System.Windows.Forms.Label();
            this.lbl_SetTime = new System.Windows.Forms.Label();
            this.bkgWorkerMain = new System.ComponentModel.BackgroundWorker();
            this.bkgWorkerHttpsMain = new System.ComponentModel.BackgroundWorker();
            this.bkgWorkerModbusMain = new System.ComponentModel.BackgroundWorker();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.NIcon = new System.Windows.Forms.NotifyIcon(this.components);
            this.CMenuStrip = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.toolSMenuDisp = new System.Windows.Forms.ToolStripMenuItem();
            this.toolSMenuLog = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolSMenuS1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolSMenuEnd = new System.Windows.Forms.ToolStripMenuItem();
            this.lbl_MConnectCnt = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.btn_TEST = new System.Windows.Forms.Button();
            this.bkgWorker_License = new System.ComponentModel.BackgroundWorker();
            this.tmrEnd = new System.Windows.Forms.Timer(this.components);
            this.CMenuStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // lbl_CNextTime
            // 
            this.lbl_CNextTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_CNextTime.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_CNextTime.Location = new System.Drawing.Point(169, 7);
            this.lbl_CNextTime.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbl_CNextTime.Name = "lbl_CNextTime";
            this.lbl_CNextTime.Size = new System.Drawing.Size(136, 23);
            this.lbl_CNextTime.TabIndex = 0;
            this.lbl_CNextTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbl_CLastTime
            // 
            this.lbl_CLastTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_CLastTime.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_CLastTime.Location = new System.Drawing.Point(169, 31);
            this.lbl_CLastTime.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbl_CLastTime.Name = "lbl_CLastTime";
            this.lbl_CLastTime.Size = new System.Drawing.Size(136, 23);
            this.lbl_CLastTime.TabIndex = 1;
            this.lbl_CLastTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lbl_MRcvCnt
            // 
            this.lbl_MRcvCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_MRcvCnt.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_MRcvCnt.Location = new System.Drawing.Point(213, 56);
            this.lbl_MRcvCnt.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbl_MRcvCnt.Name = "lbl_MRcvCnt";
            this.lbl_MRcvCnt.Size = new System.Drawing.Size(32, 20);
            this.lbl_MRcvCnt.TabIndex = 2;
            this.lbl_MRcvCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lbl_MSndCnt
            // 
            this.lbl_MSndCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_MSndCnt.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_MSndCnt.Location = new System.Drawing.Point(273, 56);
            this.lbl_MSndCnt.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbl_MSndCnt.Name = "lbl_MSndCnt";
            this.lbl_MSndCnt.Size = new System.Drawing.Size(32, 20);
            this.lbl_MSndCnt.TabIndex = 3;
            this.lbl_MSndCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // lbl_SetTime
            // 
            this.lbl_SetTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_SetTime.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_SetTime.Location = new System.Drawing.Point(169, 78);
            this.lbl_SetTime.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbl_SetTime.Name = "lbl_SetTime";
            this.lbl_SetTime.Size = new System.Drawing.Size(136, 23);
            this.lbl_SetTime.TabIndex = 4;
            this.lbl_SetTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // bkgWorkerMain
            // 
            this.bkgWorkerMain.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bkgWorker_DoWork);
            // 
            // bkgWorkerHttpsMain
            // 
            this.bkgWorkerHttpsMain.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bkgWorkerHttps_DoWorkAsync);
            // 
            // bkgWorkerModbusMain
            // 
            this.bkgWorkerModbusMain.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bkgWorkerModbus_DoWork);
            // 
            // label1
            // 
            this.label1.Font = new System.Drawing.Font("メイリオ", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(9, 7);
            this.label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(162, 23);
            this.label1.TabIndex = 7;
            this.label1.Text = "次回クラウドデータ取得日時：";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label2
            // 
            this.label2.Font = new System.Drawing.Font("メイリオ", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label2.Location = new System.Drawing.Point(9, 31);
            this.label2.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(162, 23);
            this.label2.TabIndex = 7;
            this.label2.Text = "クラウドデータ取得最終日時：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label3
            // 
            this.label3.Font = new System.Drawing.Font("メイリオ", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label3.Location = new System.Drawing.Point(8, 54);
            this.label3.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(95, 23);
            this.label3.TabIndex = 7;
            this.label3.Text = "Modbus/TCP：";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label4
            // 
            this.label4.Font = new System.Drawing.Font("メイリオ", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label4.Location = new System.Drawing.Point(9, 78);
            this.label4.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(162, 23);
            this.label4.TabIndex = 7;
            this.label4.Text = "通信設定更新日時：";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label5
            // 
            this.label5.Font = new System.Drawing.Font("メイリオ", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label5.Location = new System.Drawing.Point(184, 56);
            this.label5.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(35, 21);
            this.label5.TabIndex = 7;
            this.label5.Text = "(受)";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label6
            // 
            this.label6.Font = new System.Drawing.Font("メイリオ", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label6.Location = new System.Drawing.Point(244, 55);
            this.label6.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(32, 22);
            this.label6.TabIndex = 7;
            this.label6.Text = "(送)";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // NIcon
            // 
            this.NIcon.ContextMenuStrip = this.CMenuStrip;
            this.NIcon.Icon = ((System.Drawing.Icon)(resources.GetObject("NIcon.Icon")));
            this.NIcon.Text = "Cloud Socket Q";
            // 
            // CMenuStrip
            // 
            this.CMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolSMenuDisp,
            this.toolSMenuLog,
            this.ToolSMenuS1,
            this.toolSMenuEnd});
            this.CMenuStrip.Name = "ContextMenuStrip";
            this.CMenuStrip.Size = new System.Drawing.Size(141, 76);
            // 
            // toolSMenuDisp
            // 
            this.toolSMenuDisp.Name = "toolSMenuDisp";
            this.toolSMenuDisp.Size = new System.Drawing.Size(140, 22);
            this.toolSMenuDisp.Text = "表示";
            this.toolSMenuDisp.Click += new System.EventHandler(this.ToolSMenuDisp_Click);
            // 
            // toolSMenuLog
            // 
            this.toolSMenuLog.Name = "toolSMenuLog";
            this.toolSMenuLog.Size = new System.Drawing.Size(140, 22);
            this.toolSMenuLog.Text = "最新ログ表示";
            this.toolSMenuLog.Click += new System.EventHandler(this.toolSMenuLog_Click);
            // 
            // ToolSMenuS1
            // 
            this.ToolSMenuS1.Name = "ToolSMenuS1";
            this.ToolSMenuS1.Size = new System.Drawing.Size(137, 6);
            // 
            // toolSMenuEnd
            // 
            this.toolSMenuEnd.Image = ((System.Drawing.Image)(resources.GetObject("toolSMenuEnd.Image")));
            this.toolSMenuEnd.Name = "toolSMenuEnd";
            this.toolSMenuEnd.Size = new System.Drawing.Size(140, 22);
            this.toolSMenuEnd.Text = "終了";
            this.toolSMenuEnd.Click += new System.EventHandler(this.ToolSMenuEnd_Click);
            // 
            // lbl_MConnectCnt
            // 
            this.lbl_MConnectCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_MConnectCnt.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.lbl_MConnectCnt.Location = new System.Drawing.Point(151, 56);
            this.lbl_MConnectCnt.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbl_MConnectCnt.Name = "lbl_MConnectCnt";
            this.lbl_MConnectCnt.Size = new System.Drawing.Size(32, 20);
            this.lbl_MConnectCnt.TabIndex = 8;
            this.lbl_MConnectCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label8
            // 
            this.label8.Font = new System.Drawing.Font("メイリオ", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label8.Location = new System.Drawing.Point(99, 56);
            this.label8.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(55, 21);
            this.label8.TabIndex = 9;
            this.label8.Text = "(接続数)";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // btn_TEST
            // 
            this.btn_TEST.Location = new System.Drawing.Point(2, 78);
            this.btn_TEST.Name = "btn_TEST";
            this.btn_TEST.Size = new System.Drawing.Size(59, 23);
            this.btn_TEST.TabIndex = 10;
            this.btn_TEST.Text = "TestGet";
            this.btn_TEST.UseVisualStyleBackColor = true;
            this.btn_TEST.Visible = false;
            this.btn_TEST.Click += new System.EventHandler(this.btn_TEST_Click);
            // 
            // bkgWorker_License
            // 
            this.bkgWorker_License.DoWork += new System.ComponentModel.DoWorkEventHandler(this.bkgWorker_License_DoWork);
            // 
            // tmrEnd
            // 
            this.tmrEnd.Tick += new System.EventHandler(this.tmrEnd_Tick);
            // 
            // FrmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(313, 111);
            this.Controls.Add(this.btn_TEST);
            this.Controls.Add(this.lbl_MConnectCnt);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.lbl_MSndCnt);
            this.Controls.Add(this.lbl_MRcvCnt);
            this.Controls.Add(this.lbl_SetTime);
            this.Controls.Add(this.lbl_CLastTime);
            this.Controls.Add(this.lbl_CNextTime);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(329, 150);
            this.MinimumSize = new System.Drawing.Size(329, 150);
            this.Name = "FrmMain";
            this.Text = "Cloud Socket Q";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.FrmMain_FormClosed);
            this.Load += new System.EventHandler(this.FrmMain_Load);
            this.Shown += new System.EventHandler(this.FrmMain_Shown);
            this.SizeChanged += new System.EventHandler(this.FrmMain_SizeChanged);
            this.CMenuStrip.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.Label lbl_CNextTime;
        private System.Windows.Forms.Label lbl_CLastTime;
        private System.Windows.Forms.Label lbl_MRcvCnt;
        private System.Windows.Forms.Label lbl_MSndCnt;
        private System.Windows.Forms.Label lbl_SetTime;
        private System.ComponentModel.BackgroundWorker bkgWorkerMain;
        private System.ComponentModel.BackgroundWorker bkgWorkerHttpsMain;
        private System.ComponentModel.BackgroundWorker bkgWorkerModbusMain;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.NotifyIcon NIcon;
        internal System.Windows.Forms.ContextMenuStrip CMenuStrip;
        internal System.Windows.Forms.ToolStripMenuItem toolSMenuDisp;
        internal System.Windows.Forms.ToolStripSeparator ToolSMenuS1;
        internal System.Windows.Forms.ToolStripMenuItem toolSMenuEnd;
        private System.Windows.Forms.Label lbl_MConnectCnt;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Button btn_TEST;
        private System.ComponentModel.BackgroundWorker bkgWorker_License;
        private System.Windows.Forms.Timer tmrEnd;
        private System.Windows.Forms.ToolStripMenuItem toolSMenuLog;
    }
}
