Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Runs a program's own start (its Sub Main) on a UI thread of its own, as the program runs it,
''' and lets a test act on its form from outside as a user would.
''' </summary>
Public NotInheritable Class FormRunner(Of T As Form)
    Implements IDisposable

    Private ReadOnly uiThread As Thread
    Private ReadOnly errors As New List(Of Exception)
    Private click As IAsyncResult
    Public ReadOnly Form As T

    Public Sub New(ByVal start As ThreadStart)
        AddHandler Application.ThreadException, AddressOf OnError
        uiThread = New Thread(start)
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        ' A first start on a new machine may wait for Mono to build its font cache.
        WaitUntil(Function() FindForm() IsNot Nothing AndAlso FindForm().IsHandleCreated, 120)
        Form = FindForm()
        ' The message loop takes this call once Load has run.
        Form.Invoke(New MethodInvoker(Sub() Return))
    End Sub

    Private Shared Function FindForm() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    Private Sub OnError(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        errors.Add(e.Exception)
    End Sub

    ''' <summary>Runs an action on the form's thread and waits for it.</summary>
    Public Sub Ui(ByVal action As Action)
        Form.Invoke(action)
    End Sub

    Public Function Ui(Of R)(ByVal func As Func(Of R)) As R
        Return DirectCast(Form.Invoke(func), R)
    End Function

    Public Function TextOf(ByVal control As Control) As String
        Return Ui(Function() control.Text)
    End Function

    Public Sub WaitForText(ByVal control As Control, ByVal text As String)
        WaitUntil(Function() TextOf(control) = text)
    End Sub

    ''' <summary>Clicks a button without waiting, for a click that opens a message box.</summary>
    Public Sub ClickLater(ByVal button As Button)
        click = Form.BeginInvoke(New Action(AddressOf button.PerformClick))
    End Sub

    ''' <summary>Waits for the message box that the form shows and returns its text.</summary>
    Public Function MessageBoxText() As String
        WaitUntil(Function() MessageBox() IsNot Nothing)
        Return CStr(MessageBox().GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(MessageBox()))
    End Function

    ''' <summary>
    ''' Closes the message box that the form shows, waits for the click that showed it to end and
    ''' returns the box's text.
    ''' </summary>
    Public Function CloseMessageBox() As String
        Dim text = MessageBoxText()
        Dim box = MessageBox()
        box.Invoke(New Action(AddressOf box.Close))
        WaitUntil(Function() MessageBox() Is Nothing AndAlso click.IsCompleted)
        Return text
    End Function

    Private Shared Function MessageBox() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible)
    End Function

    Public Shared Sub WaitUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim limit = DateTime.Now.AddSeconds(seconds)
        Do Until condition()
            If DateTime.Now > limit Then Throw New TimeoutException("condition not met")
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Runs this test program as a child process for a job that ends the process through End, and
    ''' returns its exit code and what it wrote.
    ''' </summary>
    Public Shared Function RunChild(ByVal job As String) As Tuple(Of Integer, String)
        Dim info As New Diagnostics.ProcessStartInfo("mono", """" & Assembly.GetExecutingAssembly().Location & """ " & job)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Using child = Diagnostics.Process.Start(info)
            Dim output = child.StandardOutput.ReadToEndAsync()
            child.StandardError.ReadToEndAsync()
            If Not child.WaitForExit(30000) Then
                child.Kill()
                Throw New TimeoutException("the child process did not end")
            End If
            Return Tuple.Create(child.ExitCode, output.Result)
        End Using
    End Function

    ''' <summary>
    ''' Closes the form as the window's close box does, waits for the start to end and reports any
    ''' error that the form's handlers raised.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If uiThread.IsAlive Then
            Form.BeginInvoke(New Action(AddressOf Form.Close))
            uiThread.Join(10000)
        End If
        RemoveHandler Application.ThreadException, AddressOf OnError
        If uiThread.IsAlive Then Throw New TimeoutException("the form did not close")
        If errors.Count > 0 Then Throw New AggregateException(errors)
    End Sub
End Class
