using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace GetVersion.Tests {
    public class FormTests {
        private static T Control<T>(FormRunner runner, string name) where T : Control {
            return (T)runner.Form.Controls.Find(name, true).Single();
        }

        [Fact]
        public void StartListsBoardsZeroToFifteenWithZeroSelected() {
            using (var runner = new FormRunner()) {
                var boards = Control<ComboBox>(runner, "cmbBordNumber");
                Assert.Equal(Enumerable.Range(0, 16).Select(n => n.ToString()), runner.Ui(() => boards.Items.Cast<string>().ToList()));
                Assert.Equal(0, runner.Ui(() => boards.SelectedIndex));
            }
        }
    }
}
