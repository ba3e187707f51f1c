using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace GetVersion.Tests {
    /// <summary>
    /// Runs the program's own start (Program.Main) on a UI thread of its own, as the program runs
    /// it, and lets a test act on its form from outside as a user would.
    /// </summary>
    public sealed class FormRunner : IDisposable {
        private readonly Thread uiThread;
        private Exception error;
        public readonly frmGetVersion Form;

        public FormRunner() {
            Application.ThreadException += OnError;
            MethodInfo main = typeof(Program).GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            uiThread = new Thread(() => main.Invoke(null, null));
            uiThread.SetApartmentState(ApartmentState.STA);
            uiThread.IsBackground = true;
            uiThread.Start();
            // A first start on a new machine may wait for Mono to build its font cache.
            WaitUntil(() => FindForm() != null && FindForm().IsHandleCreated, 120);
            Form = FindForm();
            // The message loop takes this call once Load has run.
            Form.Invoke(new MethodInvoker(() => { }));
        }

        private static frmGetVersion FindForm() {
            return Application.OpenForms.OfType<frmGetVersion>().FirstOrDefault();
        }

        private void OnError(object sender, ThreadExceptionEventArgs e) {
            error = e.Exception;
        }

        public R Ui<R>(Func<R> func) {
            return (R)Form.Invoke(func);
        }

        public void Ui(Action action) {
            Form.Invoke(action);
        }

        public static void WaitUntil(Func<bool> condition, int seconds = 10) {
            DateTime limit = DateTime.Now.AddSeconds(seconds);
            while (!condition()) {
                if (DateTime.Now > limit) {
                    throw new TimeoutException("condition not met");
                }
                Thread.Sleep(20);
            }
        }

        /// <summary>
        /// Closes the form as the window's close box does, waits for the start to end and reports
        /// an error that the form's handlers raised.
        /// </summary>
        public void Dispose() {
            if (uiThread.IsAlive) {
                Form.BeginInvoke(new MethodInvoker(Form.Close));
                uiThread.Join(10000);
            }
            if (uiThread.IsAlive) {
                throw new TimeoutException("the form did not close");
            }
            Application.ThreadException -= OnError;
            if (error != null) {
                throw error;
            }
        }
    }
}
