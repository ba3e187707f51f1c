/*
 * Starts the Windows Forms message loop with visual styles on and shows the version-reading window
 * until it is closed.
 */
using System;
using System.Windows.Forms;

namespace GetVersion {
    static class Program {
        /// <summary>
        /// アプリケーションのメイン エントリ ポイントです。
        /// </summary>
        [STAThread]
        static void Main() {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmGetVersion());
        }
    }
}
