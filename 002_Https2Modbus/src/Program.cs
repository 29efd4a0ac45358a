using System;
using System.Threading;
using System.Windows.Forms;

namespace Https2Modbus
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Runs until the form is closed. Not Application.Run: under Mono the status display's
            // DoEvents takes the quit message that ending the program posts, so the loop would not end.
            FrmMain frm = new FrmMain();
            frm.Show();
            while (!frm.IsDisposed)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }
    }
}
