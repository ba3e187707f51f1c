Imports Xunit

Public Class Form1Tests

    Private Shared Function Start() As FormRunner(Of Form1)
        Return New FormRunner(Of Form1)(AddressOf Form1.Main)
    End Function

    <Fact>
    Public Sub StartShowsTheBoardAndClosingEndsCleanly()
        Using runner = Start()
            Assert.EndsWith("[ ボード 0 ]", runner.Ui(Function() runner.Form.Text))
        End Using
        ' Closing released the DLL, so a second start initialises it again.
        Using runner = Start()
            Assert.EndsWith("[ ボード 0 ]", runner.Ui(Function() runner.Form.Text))
        End Using
    End Sub

End Class
