using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using Xunit;

namespace GetVersion.Tests {
    /// <summary>
    /// Each test runs in a folder of its own, where the board stand-ins link their converters and
    /// list them for the WMI stand-in, and where the program looks for both.
    /// </summary>
    public class FormTests : IDisposable {
        /// <summary>
        /// A field initializer, so each test instance gets its own randomly named folder under the
        /// temp path.
        /// </summary>
        private readonly string folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        private readonly Dictionary<Process, List<string>> boards = new Dictionary<Process, List<string>>();

        public FormTests() {
            Environment.CurrentDirectory = folder;
        }

        public void Dispose() {
            // The keys are copied first because Stop removes each board from the dictionary inside
            // the loop.
            foreach (Process board in boards.Keys.ToList()) {
                Stop(board);
            }
            // The working directory leaves the folder before the folder is deleted.
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
            Directory.Delete(folder, true);
        }

        /// <summary>Starts a board stand-in: its number, its version and, for a converter, a port name.</summary>
        private Process StartBoard(params string[] args) {
            var info = new ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "board"), string.Join(" ", args)) {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                WorkingDirectory = folder
            };
            Process board = Process.Start(info);
            var lines = new List<string>();
            // This handler runs on another thread as lines arrive, hence the lock; a null Data at
            // end of output is stored too.
            board.OutputDataReceived += (sender, e) => { lock (lines) { lines.Add(e.Data); } };
            board.BeginOutputReadLine();
            boards.Add(board, lines);
            // Waits up to the default 10 seconds for exactly one "ready" line, else WaitUntil
            // throws TimeoutException.
            FormRunner.WaitUntil(() => Said(board, "ready") == 1);
            return board;
        }

        private int Said(Process board, string line) {
            lock (boards[board]) {
                return boards[board].Count(l => l == line);
            }
        }

        private void Stop(Process board) {
            // Sends SIGTERM through the kill command, then waits up to 5 seconds; the board leaves
            // the dictionary even if it has not exited.
            Process.Start("kill", "-TERM " + board.Id).WaitForExit();
            // A board that a test has paused takes the signal once it runs again.
            Process.Start("kill", "-CONT " + board.Id).WaitForExit();
            board.WaitForExit(5000);
            boards.Remove(board);
        }

        private static T Control<T>(FormRunner runner, string name) where T : Control {
            // Searches nested controls too, and Single throws unless exactly one control has the
            // name.
            return (T)runner.Form.Controls.Find(name, true).Single();
        }

        /// <summary>Presses 読み出し and returns the version that the box shows within the given seconds.</summary>
        private static string Read(FormRunner runner, int seconds = 10) {
            var label = Control<Label>(runner, "lblGetVersion");
            runner.Ui(() => Control<Button>(runner, "btnGetVersion").PerformClick());
            // Each poll reads Text on the UI thread through Invoke.
            FormRunner.WaitUntil(() => runner.Ui(() => label.Text) != "", seconds);
            return runner.Ui(() => label.Text);
        }

        [Fact]
        public void StartListsBoardsZeroToFifteenWithZeroSelected() {
            using (var runner = new FormRunner()) {
                var boards = Control<ComboBox>(runner, "cmbBordNumber");
                // The items must be exactly the strings "0" to "15", in order.
                Assert.Equal(Enumerable.Range(0, 16).Select(n => n.ToString()), runner.Ui(() => boards.Items.Cast<string>().ToList()));
                Assert.Equal(0, runner.Ui(() => boards.SelectedIndex));
            }
        }

        [Fact]
        public void LanReadShowsTheVersionAndReadsAgainOverTheKeptConnection() {
            Process board = StartBoard("0", "1", "2", "3", "4");
            using (var runner = new FormRunner()) {
                Assert.Equal("1.2.3.4", Read(runner));
                Assert.Equal("1.2.3.4", Read(runner));
                // Two reads but a single connect line shows the second read reused the connection.
                Assert.Equal(1, Said(board, "connected to port 10000"));
            }
        }

        [Fact]
        public void AnotherBoardNumberRebuildsTheListenerOnItsPort() {
            StartBoard("0", "1", "2", "3", "4");
            Process board3 = StartBoard("3", "2", "0", "0", "1");
            using (var runner = new FormRunner()) {
                Assert.Equal("1.2.3.4", Read(runner));
                // Board 3 is expected on port 10003, as board 0 uses 10000.
                runner.Ui(() => Control<ComboBox>(runner, "cmbBordNumber").SelectedIndex = 3);
                Assert.Equal("2.0.0.1", Read(runner));
                Assert.Equal(1, Said(board3, "connected to port 10003"));
            }
        }

        [Fact]
        public void SerialReadTakesNoLanStepAndWaitsForASlowReply() {
            Process board = StartBoard("0", "3", "4", "5", "6", "COM5");
            using (var runner = new FormRunner()) {
                Assert.Equal("3.4.5.6", Read(runner));
                // netPhase still 0 after a serial read shows no LAN step was taken.
                Assert.Equal(0, runner.Form.netPhase);
                Stop(board);
                Environment.SetEnvironmentVariable("BOARD_REPLY_MS", "200");
                StartBoard("0", "4", "5", "6", "7", "COM5");
                Environment.SetEnvironmentVariable("BOARD_REPLY_MS", null);
                Assert.Equal("4.5.6.7", Read(runner));
            }
        }

        [Fact]
        public void ConverterWithAnotherBoardIsClosedAndTheNextConverterOrTheLanTried() {
            // This converter reports board 1 while board 0 is selected, so COM6 must be tried
            // next.
            StartBoard("1", "9", "9", "9", "9", "COM5");
            Process com6 = StartBoard("0", "3", "4", "5", "6", "COM6");
            using (var runner = new FormRunner()) {
                Assert.Equal("3.4.5.6", Read(runner));
                Stop(com6);
                StartBoard("0", "7", "7", "7", "7");
                Assert.Equal("7.7.7.7", Read(runner));
            }
        }

        [Fact]
        public void ConverterWhoseBoardDoesNotAnswerIsLeftForTheLan() {
            Process silent = StartBoard("0", "9", "9", "9", "9", "COM5");
            Process.Start("kill", "-STOP " + silent.Id).WaitForExit();
            StartBoard("0", "7", "7", "7", "7");
            using (var runner = new FormRunner()) {
                Assert.Equal("7.7.7.7", Read(runner, 20));
            }
        }

        [Fact]
        public void ClosingTheWindowClosesTheListenerAndTheConnection() {
            Process board = StartBoard("0", "1", "2", "3", "4");
            using (var runner = new FormRunner()) {
                Assert.Equal("1.2.3.4", Read(runner));
            }
            FormRunner.WaitUntil(() => Said(board, "connection closed") == 1);
            // Start throws SocketException if the program still holds port 10000 after the form
            // closed.
            var listener = new TcpListener(IPAddress.Any, 10000);
            listener.Start();
            listener.Stop();
        }
    }
}
