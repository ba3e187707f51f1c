Imports Xunit

Public Class Form1Tests

    Private Shared Function Start() As FormRunner(Of Form1)
        Return New FormRunner(Of Form1)(AddressOf Form1.Main)
    End Function

    <Fact>
    Public Sub StartShowsTheUnitWithDeleteRunAndStopDisabled()
        Using runner = Start()
            Dim f = runner.Form
            Assert.EndsWith("[ ユニット 0 ]", runner.Ui(Function() f.Text))
            Assert.False(runner.Ui(Function() f.CMD_DEL.Enabled Or f.CMD_IPEXE.Enabled Or f.CMD_IPSTOP.Enabled))
        End Using
        ' Closing released the DLL, so a second start initialises it again.
        Using runner = Start()
            Assert.EndsWith("[ ユニット 0 ]", runner.Ui(Function() runner.Form.Text))
        End Using
    End Sub

End Class
