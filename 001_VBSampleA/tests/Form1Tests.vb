Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Public Class Form1Tests

    ''' <summary>
    ''' Each test gets a fresh runner that calls Form1.Main on its own STA thread. The constructor
    ''' returns only once the form's handle exists and Load has run, so the controls can be read at
    ''' once.
    ''' </summary>
    Private Shared Function Start() As FormRunner(Of Form1)
        Return New FormRunner(Of Form1)(AddressOf Form1.Main)
    End Function

    ''' <summary>Types a pulse count into 出力パルス数 and presses a drive button.</summary>
    Private Shared Sub Drive(ByVal runner As FormRunner(Of Form1), ByVal pulses As String, ByVal button As Button)
        ' The text and the click go in one blocking Ui call, so the drive reads the count just
        ' typed. Ui waits for the click handler to return, so this suits only buttons that show no
        ' message box.
        runner.Ui(Sub()
                      runner.Form.TEXT_X_PULSE.Text = pulses
                      button.PerformClick()
                  End Sub)
    End Sub

    <Fact>
    Public Sub StartShowsTheBoardAndClosingReleasesTheDll()
        Using runner = Start()
            Assert.EndsWith("[ ボード 0 ]", runner.TextOf(runner.Form))
        End Using
        ' Using has already disposed the runner, which closes the form. Nmc_Finalize answering
        ' NCI_NOT_INIT shows that the close itself released the DLL.
        Assert.Equal(CInt(NCI_NOT_INIT), Nmc_Finalize())
    End Sub

    <Fact>
    Public Sub PlusAndMinusDrivesMoveTheLogicalPositionByThePulseCount()
        Using runner = Start()
            Drive(runner, "1234", runner.Form.CMD_DRV_PLS)
            runner.WaitForText(runner.Form.LABEL_X_LP, "1234")
            Drive(runner, "500", runner.Form.CMD_DRV_MNS)
            ' The minus drive subtracts from the logical position: 1234 − 500 = 734.
            runner.WaitForText(runner.Form.LABEL_X_LP, "734")
        End Using
    End Sub

    <Fact>
    Public Sub OutOfRangePulseCountsShowAMessageAndDoNotDrive()
        Using runner = Start()
            runner.Ui(Sub() runner.Form.TEXT_X_PULSE.Text = "429296796")
            ' ClickLater is used because the click shows a modal message box, and a blocking Ui
            ' call would not return while it is open.
            runner.ClickLater(runner.Form.CMD_DRV_PLS)
            Assert.Equal("出力パルス数が範囲外です。", runner.CloseMessageBox())
            runner.Ui(Sub() runner.Form.TEXT_X_PULSE.Text = "-1")
            runner.ClickLater(runner.Form.CMD_DRV_MNS)
            Assert.Equal("出力パルス数が範囲外です。", runner.CloseMessageBox())
            ' The wait gives a drive that had started anyway time to change the position before
            ' the check that it is still 0.
            Thread.Sleep(300)
            Assert.Equal("0", runner.TextOf(runner.Form.LABEL_X_LP))
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsADriveShortOfItsTarget()
        Using runner = Start()
            Drive(runner, "1000000", runner.Form.CMD_DRV_PLS)
            ' Stop is pressed only once the axis has moved, so it hits a drive in progress.
            FormRunner(Of Form1).WaitUntil(Function() runner.TextOf(runner.Form.LABEL_X_LP) <> "0")
            runner.Ui(Sub() runner.Form.CMD_STOP.PerformClick())
            Thread.Sleep(300)
            Dim stoppedAt = runner.TextOf(runner.Form.LABEL_X_LP)
            Thread.Sleep(300)
            ' Two readings 300 ms apart that match show the motion has ended. The range shows it
            ' ended after starting and short of 1000000.
            Assert.Equal(stoppedAt, runner.TextOf(runner.Form.LABEL_X_LP))
            Assert.InRange(CInt(stoppedAt), 1, 999999)
        End Using
    End Sub

    <Fact>
    Public Sub StatusShowsAnErrorForAsLongAsTheAxisStandsAtALimit()
        ' The variable is set before Start, so it is in place when the program opens the board.
        ' The drive of 3000 is then expected to halt at 2000.
        Environment.SetEnvironmentVariable("MR540_STUB_LIMITS", "2000,-2000")
        Try
            Using runner = Start()
                Drive(runner, "3000", runner.Form.CMD_DRV_PLS)
                runner.WaitForText(runner.Form.LABEL_X_LP, "2000")
                runner.WaitForText(runner.Form.LABEL_X_STATUS, "エラー発生")
                ' Reading the status again after half a second shows the error lasts while the
                ' axis stays at the limit.
                Thread.Sleep(500)
                Assert.Equal("エラー発生", runner.TextOf(runner.Form.LABEL_X_STATUS))
                ' Moving back 500 takes the axis from 2000 to 1500, off the limit, so the status
                ' must clear.
                Drive(runner, "500", runner.Form.CMD_DRV_MNS)
                runner.WaitForText(runner.Form.LABEL_X_LP, "1500")
                runner.WaitForText(runner.Form.LABEL_X_STATUS, "エラー無し")
            End Using
        Finally
            ' Finally clears the variable even when an assert fails, so other tests run without
            ' limits.
            Environment.SetEnvironmentVariable("MR540_STUB_LIMITS", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub EndButtonEndsTheProgram()
        ' The child presses 終了. Exit code 0 comes from End, while ChildProgram's own exit code 2
        ' would mean the 20 s sleep ran out without End.
        Assert.Equal(0, FormRunner(Of Form1).RunChild("end").Item1)
    End Sub

End Class
