''' <summary>
''' The tests run this program as a child process (mono VBSampleA.Tests.exe end) for the 終了
''' button, whose End ends the whole process.
''' </summary>
Module ChildProgram
    Sub Main()
        Dim runner As New FormRunner(Of Form1)(AddressOf Form1.Main)
        runner.ClickLater(runner.Form.CMD_END)
        Threading.Thread.Sleep(20000)
        ' Not reached when 終了 ends the program.
        Environment.Exit(2)
    End Sub
End Module
