/*
 * Builds in code a small fixed-size topmost dialog that shows the licence end date and the days
 * left. The caller sets PeriodUse and then calls FrmNotify_Refresh, which writes the label and
 * shows the form without blocking. The OK button and a user close both hide the same instance, so
 * later refreshes reuse it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Https2Modbus
{
    /// <summary>
    /// ライセンス期限の通知画面
    /// </summary>
    public class FrmNotify : Form
    {
        private Label lbl_Msg = new Label();
        private Button btn_OK = new Button();

        public DateTime PeriodUse { get; set; }

        public FrmNotify()
        {
            lbl_Msg.Location = new Point(12, 12);
            lbl_Msg.Size = new Size(300, 48);
            lbl_Msg.TextAlign = ContentAlignment.MiddleCenter;
            btn_OK.Text = "OK";
            btn_OK.Location = new Point(124, 68);
            // OK only hides the form, like a user close, so the instance is not disposed.
            btn_OK.Click += (s, e) => Hide();
            Controls.Add(lbl_Msg);
            Controls.Add(btn_OK);
            ClientSize = new Size(324, 100);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            TopMost = true;
            Text = "ライセンス期限のお知らせ";
            FormClosing += (s, e) =>
            {
                //再表示できるよう、ユーザーが閉じた場合は隠すだけ
                if (e.CloseReason == CloseReason.UserClosing)
                {
                    e.Cancel = true;
                    Hide();
                }
            };
        }

        /// <summary>
        /// 期限を表示して通知する
        /// </summary>
        public void FrmNotify_Refresh()
        {
            // Compares dates only, so the time of day does not matter. An end date of tomorrow
            // gives 1 at any time today, today gives 0, and a past date gives a negative count.
            int days = (PeriodUse.Date - DateTime.Now.Date).Days;
            lbl_Msg.Text = "ライセンス期限は " + PeriodUse.ToString("yyyy/MM/dd") + " までです。\r\n（残り" + days.ToString() + "日）";
            Show();
            // Show is modeless and returns at once. Activate brings the form to the front when it
            // was already visible behind other windows.
            Activate();
        }
    }
}
