Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Public Class Form1Tests

    ''' <summary>Starts the program from the folder of its exe, where its data file lies.</summary>
    Private Shared Function Start() As FormRunner(Of Form1)
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Return New FormRunner(Of Form1)(AddressOf Form1.Main)
    End Function

    ''' <summary>Presses データ転送 for a data number and returns the message shown.</summary>
    Private Shared Function Send(ByVal runner As FormRunner(Of Form1), ByVal dataNo As String) As String
        runner.Ui(Sub() runner.Form.TEXT_SENDNO.Text = dataNo)
        ' ClickLater is used because データ転送 ends in a message box. CloseMessageBox returns only
        ' after the click has finished, so the next step sees its effects.
        runner.ClickLater(runner.Form.CMD_SEND)
        Return runner.CloseMessageBox()
    End Function

    Private Shared Function Enabled(ByVal runner As FormRunner(Of Form1), ParamArray ByVal buttons() As Button) As Boolean()
        ' All the Enabled flags are read in one UI call, giving a single snapshot in the order the
        ' buttons are passed.
        Return runner.Ui(Function() buttons.Select(Function(b) b.Enabled).ToArray())
    End Function

    ''' <summary>Presses 連続補間開始 and waits until the run shows status 1.</summary>
    Private Shared Sub Run(ByVal runner As FormRunner(Of Form1))
        runner.Ui(Sub() runner.Form.CMD_IPEXE.PerformClick())
        ' The run starts asynchronously, so the test waits for status 1 rather than reading it
        ' straight after the click.
        runner.WaitForText(runner.Form.LABEL_IPSTATUS, "1")
    End Sub

    <Fact>
    Public Sub StartShowsTheUnitWithDeleteRunAndStopDisabledAndClosingReleasesTheDll()
        Using runner = Start()
            Dim f = runner.Form
            Assert.EndsWith("[ ユニット 0 ]", runner.TextOf(f))
            ' Before any transfer, there is nothing to delete or run and no run to stop.
            Assert.Equal({False, False, False}, Enabled(runner, f.CMD_DEL, f.CMD_IPEXE, f.CMD_IPSTOP))
        End Using
        Assert.Equal(CInt(NCI_NOT_INIT), Nmc_Finalize())
    End Sub

    <Fact>
    Public Sub TransferStoresTheDataAndHandsItsNumberToDeleteAndRun()
        Using runner = Start()
            Dim f = runner.Form
            Assert.Equal("転送が終了しました。", Send(runner, "1"))
            Assert.Equal({True, True}, Enabled(runner, f.CMD_DEL, f.CMD_IPEXE))
            Assert.Equal("転送が終了しました。", Send(runner, "2"))
            ' A second transfer replaces the number that delete and run use: both boxes now show
            ' 2.
            Assert.Equal({"2", "2"}, runner.Ui(Function() {f.TEXT_DELNO.Text, f.TEXT_IPEXENO.Text}))
        End Using
    End Sub

    <Fact>
    Public Sub EachFaultInTheDataFileShowsItsMessageAndLeavesDeleteAndRunDisabled()
        ' The shipped file is read from the exe folder and serves as the base that each case
        ' alters.
        Dim good = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "2CIP_2ST+CCW.ini"))
        ' Each case pairs file content with the expected message. Nothing stands for no file at
        ' all, which must give the open failure.
        Dim cases = {
            Tuple.Create("2CIP_0001=CMD_IP_2ST,1000,1000,0", "セクションキー[IP_DATA]が記述されていないファイルです。ファイルの読み込みを中止します。"),
            Tuple.Create("[IP_DATA]" & vbLf & ";no data", "２軸連続補間キー2CIP_が記述されていないファイルです。"),
            Tuple.Create(good.Replace("[IP_DATA]", "[IP_DATA]" & vbLf & "DATA"), "データの記述が正しくありません。ファイルの読み込みを中止します。"),
            Tuple.Create(good.Replace("2CIP_0003", "2CIP_0001"), "通し番号が正しくありません。ファイルの読み込みを中止します。"),
            Tuple.Create(good.Replace("0003=CMD_IP_2ST", "0003=CMD_IP_3ST"), "コマンドが正しく記述されていません。ファイルの読み込みを中止します。"),
            Tuple.Create(good.Replace("0003=CMD_IP_2ST,1000,0", "0003=CMD_IP_2ST,1000,X"), "パラメータに数値以外のデータが記述されています。ファイルの読み込みを中止します。"),
            Tuple.Create(good.Substring(0, good.IndexOf("2CIP_0004")), "指定したセグメント数のデータがありません。ファイルの読み込みを中止します。"),
            Tuple.Create(good.Replace("0003=CMD_IP_2ST,1000,0,1000", "0003=CMD_IP_2ST"), "データの記述が正しくありません。ファイルの読み込みを中止します。"),
            Tuple.Create(good.Replace("0003=CMD_IP_2ST,1000,0,1000", "0003=CMD_IP_2ST,1000,0"), "パラメータに数値以外のデータが記述されています。ファイルの読み込みを中止します。"),
            Tuple.Create(good.Replace("0003=CMD_IP_2ST,1000,0,1000", "0003=CMD_IP_2ST,1000,0,1000,0,0,0"), "パラメータに数値以外のデータが記述されています。ファイルの読み込みを中止します。"),
            Tuple.Create(CStr(Nothing), "ファイルのオープンに失敗しました。")}
        Using runner = Start()
            Dim f = runner.Form
            ' A folder with a random name keeps the altered files away from the shipped one and
            ' from other runs.
            Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
            Environment.CurrentDirectory = folder
            Try
                For Each c In cases
                    File.WriteAllText(Path.Combine(folder, "2CIP_2ST+CCW.ini"), good)
                    ' A good transfer first enables delete and run. The later check that both are
                    ' disabled then proves that the failed transfer disabled them, rather than
                    ' their having never been enabled.
                    Assert.Equal("転送が終了しました。", Send(runner, "3"))
                    If c.Item1 Is Nothing Then
                        File.Delete(Path.Combine(folder, "2CIP_2ST+CCW.ini"))
                    Else
                        File.WriteAllText(Path.Combine(folder, "2CIP_2ST+CCW.ini"), c.Item1)
                    End If
                    Assert.Equal(c.Item2, Send(runner, "3"))
                    Assert.Equal({False, False}, Enabled(runner, f.CMD_DEL, f.CMD_IPEXE))
                Next
            Finally
                ' The current directory is moved out of the folder before the folder is deleted.
                ' Finally does this even when an assert in the loop fails.
                Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
                Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RunMovesBothAxesThroughEverySegmentAndBackToTheStart()
        Using runner = Start()
            Dim f = runner.Form
            Send(runner, "1")
            Run(runner)
            Assert.Equal({False, False, False, True}, Enabled(runner, f.CMD_IPEXE, f.CMD_SEND, f.CMD_DEL, f.CMD_IPSTOP))
            Assert.Equal("○○○○○○○●　○○○○○○●●", runner.TextOf(f.LABEL_RR0))
            ' X LP, Y LP, segment number and X speed, as the timer shows them during the run.
            Dim seen As New List(Of String())
            ' Each 20 ms poll records a snapshot of the labels until status returns to 0.
            ' WaitUntil's default 10 s limit bounds how long the whole run may take.
            FormRunner(Of Form1).WaitUntil(Function()
                                               seen.Add(runner.Ui(Function() {f.LABEL_IP_X_LP.Text, f.LABEL_IP_Y_LP.Text, f.LABEL_SEGNO.Text, f.LABEL_IP_X_SPD.Text}))
                                               Return runner.TextOf(f.LABEL_IPSTATUS) = "0"
                                           End Function)
            ' Across the snapshots, both axes moved, segment 1 ran at X speed 1000, and segment 8
            ' was reached.
            Assert.Contains(seen, Function(s) s(0) <> "0" AndAlso s(1) <> "0")
            Assert.Contains(seen, Function(s) s(2) = "1" AndAlso s(3) = "1000")
            Assert.Contains(seen, Function(s) s(2) = "8")
            ' The data leads back to the start point, so both logical positions end at 0.
            Assert.Equal({"0", "0"}, runner.Ui(Function() {f.LABEL_IP_X_LP.Text, f.LABEL_IP_Y_LP.Text}))
            ' When the run ends, transfer, delete and run become available again and stop becomes
            ' unavailable.
            Assert.Equal({True, True, True, False}, Enabled(runner, f.CMD_IPEXE, f.CMD_SEND, f.CMD_DEL, f.CMD_IPSTOP))
            Assert.Equal("○○○○○○○○　○○○○○○○○", runner.TextOf(f.LABEL_RR0))
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsTheRunAtOnceShortOfItsEnd()
        Using runner = Start()
            Dim f = runner.Form
            Send(runner, "1")
            Run(runner)
            FormRunner(Of Form1).WaitUntil(Function() runner.TextOf(f.LABEL_IP_X_LP) <> "0")
            runner.Ui(Sub() f.CMD_IPSTOP.PerformClick())
            runner.WaitForText(f.LABEL_IPSTATUS, "0")
            Dim stoppedAt = runner.TextOf(f.LABEL_IP_X_LP)
            Thread.Sleep(300)
            ' A position other than 0 that is unchanged 300 ms later shows the axes stopped
            ' partway and stay stopped.
            Assert.NotEqual("0", runner.TextOf(f.LABEL_IP_X_LP))
            Assert.Equal(stoppedAt, runner.TextOf(f.LABEL_IP_X_LP))
            Assert.Equal({True, False}, Enabled(runner, f.CMD_IPEXE, f.CMD_IPSTOP))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheDataAndLeavesRunAndDeleteDisabled()
        Using runner = Start()
            Dim f = runner.Form
            Send(runner, "4")
            ' Delete also ends in a message box, so it is clicked without waiting.
            runner.ClickLater(f.CMD_DEL)
            Assert.Equal("データを削除しました。", runner.CloseMessageBox())
            Assert.Equal({False, False, False}, Enabled(runner, f.CMD_DEL, f.CMD_IPEXE, f.CMD_IPSTOP))
            ' Also after a run, whose end the timer follows.
            Send(runner, "4")
            Run(runner)
            runner.Ui(Sub() f.CMD_IPSTOP.PerformClick())
            ' After a run, delete comes back only when the timer sees the run end, so the test
            ' waits for that.
            FormRunner(Of Form1).WaitUntil(Function() runner.Ui(Function() f.CMD_DEL.Enabled))
            runner.ClickLater(f.CMD_DEL)
            Assert.Equal("データを削除しました。", runner.CloseMessageBox())
            ' The pause lets any later timer tick happen, in case it would enable the buttons
            ' again after the delete.
            Thread.Sleep(300)
            Assert.Equal({False, False, False}, Enabled(runner, f.CMD_DEL, f.CMD_IPEXE, f.CMD_IPSTOP))
            ' Nothing is left under the number.
            Assert.NotEqual(0, Nmc_DeleteEEPROM(0, 4))
        End Using
    End Sub

    <Fact>
    Public Sub OutOfRangeOrNonNumericDataNumberOrSegmentCountEndsTheProgram()
        ' Each job is "box value" in a child process, because these range errors end the process
        ' through End. Both out-of-range and non-numeric input give the same message.
        For Each c In {Tuple.Create("data-number 0", "エラー発生!データ番号が範囲外です。"),
                       Tuple.Create("data-number abc", "エラー発生!データ番号が範囲外です。"),
                       Tuple.Create("segments 65536", "エラー発生!セグメント数が範囲外です。"),
                       Tuple.Create("segments x", "エラー発生!セグメント数が範囲外です。")}
            Dim result = FormRunner(Of Form1).RunChild(c.Item1)
            ' Any exit code other than NotEnded shows End stopped the child before its 20 s sleep
            ' ran out. The child writes the message box text to standard output, and the trailing
            ' newline is trimmed off.
            Assert.NotEqual(ChildProgram.NotEnded, result.Item1)
            Assert.Equal(c.Item2, result.Item2.Trim())
        Next
    End Sub

End Class
