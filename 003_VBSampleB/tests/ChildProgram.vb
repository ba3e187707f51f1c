Imports System.Windows.Forms

''' <summary>
''' The tests run this program as a child process (mono VBSampleB.Tests.exe job) for the range
''' checks of データ転送, which end the whole process through End. It types the job's value, presses
''' データ転送 and writes the message that the form shows.
''' </summary>
Module ChildProgram
    Public Const NotEnded As Integer = 99

    Sub Main(ByVal args() As String)
        Dim runner As New FormRunner(Of Form1)(AddressOf Form1.Main)
        Dim box As TextBox = If(args(0) = "data-number", runner.Form.TEXT_SENDNO, runner.Form.TEXT_SENDSEGNO)
        runner.Ui(Sub() box.Text = args(1))
        runner.ClickLater(runner.Form.CMD_SEND)
        Console.WriteLine(runner.MessageBoxText())
        runner.CloseMessageBox()
        Threading.Thread.Sleep(20000)
        Environment.Exit(NotEnded)
    End Sub
End Module
