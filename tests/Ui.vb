Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs the program's forms on one thread with a message loop, as the program does; the default
''' form instances of My.Forms belong to the thread that made them. Tests drive the forms from their
''' own thread and answer the message boxes and dialogs that open.
''' </summary>
Friend Module Ui
    Private ReadOnly Context As SynchronizationContext = StartUiThread()
    Private Started As Task
    Private Const WaitSeconds As Integer = 30

    Private Function StartUiThread() As SynchronizationContext
        Dim made As New TaskCompletionSource(Of SynchronizationContext)
        Dim loopThread As New Thread(Sub()
                                         made.SetResult(New WindowsFormsSynchronizationContext())
                                         Application.Run()
                                     End Sub)
        loopThread.SetApartmentState(ApartmentState.STA)
        loopThread.IsBackground = True
        loopThread.Start()
        Return made.Task.Result
    End Function

    ''' <summary>Runs work on the UI thread and waits for it.</summary>
    Friend Function Run(Of T)(ByVal work As Func(Of T)) As T
        Dim result As T
        Dim failure As ExceptionDispatchInfo = Nothing
        Context.Send(Sub()
                         Try
                             result = work()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         End Try
                     End Sub, Nothing)
        If failure IsNot Nothing Then failure.Throw()
        Return result
    End Function

    Friend Sub Run(ByVal work As Action)
        Run(Function()
                work()
                Return True
            End Function)
    End Sub

    ''' <summary>Starts work on the UI thread without waiting, for work that opens a dialog.</summary>
    Friend Sub Begin(ByVal work As Action)
        Dim done As New TaskCompletionSource(Of Boolean)
        Started = done.Task
        Context.Post(Sub()
                         Try
                             work()
                             done.SetResult(True)
                         Catch ex As Exception
                             done.SetException(ex)
                         End Try
                     End Sub, Nothing)
    End Sub

    ''' <summary>Waits for the work that Begin started to end.</summary>
    Friend Sub Finish()
        Assert.True(Started.Wait(TimeSpan.FromSeconds(WaitSeconds)), "the work did not end")
    End Sub

    Friend Sub WaitUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(WaitSeconds)
        Do Until Run(condition)
            Assert.True(Date.Now < deadline, "timed out")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Waits for a modal dialog or message box to open and returns it.</summary>
    Friend Function Dialog() As Form
        Dim found As Form = Nothing
        WaitUntil(Function()
                      found = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
                      Return found IsNot Nothing
                  End Function)
        Return found
    End Function

    ''' <summary>Answers the next message box with the given button and returns its message.</summary>
    Friend Function Answer(ByVal button As DialogResult) As String
        Dim box As Form = Dialog()
        Answer = Run(Function()
                       Dim message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                       box.DialogResult = button
                       Return CStr(message)
                   End Function)
        WaitUntil(Function() Not box.Visible)
    End Function

    ''' <summary>Picks a file in the open or save dialog that opened.</summary>
    Friend Sub ChooseFile(ByVal path As String)
        Dim box As Form = Dialog()
        Run(Sub()
                box.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                CType(box.AcceptButton, Button).PerformClick()
            End Sub)
        WaitUntil(Function() Not box.Visible)
    End Sub

    ''' <summary>Opens a new main window as the program starts it, answering "Look for Brineza Unit?".</summary>
    Friend Function OpenMainWindow(ByVal lookForUnit As Boolean) As TopForm
        Dim window As TopForm = NewMainWindow()
        ShowMainWindow(window, lookForUnit)
        Return window
    End Function

    ''' <summary>Makes a new main window, the default instance that the program's modules use.</summary>
    Friend Function NewMainWindow() As TopForm
        Return Run(Function()
                       Bridalor.My.MyProject.Forms.TopForm = Nothing
                       Return Bridalor.My.MyProject.Forms.TopForm
                   End Function)
    End Function

    Friend Sub ShowMainWindow(ByVal window As TopForm, ByVal lookForUnit As Boolean)
        Begin(Sub() window.Show())
        Assert.Equal("Look for Brineza Unit?", Answer(If(lookForUnit, DialogResult.Yes, DialogResult.No)))
        Finish()
    End Sub
End Module

''' <summary>
''' The unit stand-in that tests/run started: pours are typed into its console through the pipe
''' $UNIT_POURS, stopping its process ($UNIT_PID) unplugs the unit, and bytes written to its end of
''' the line ($UNIT_PORT) reach the program as if the unit sent them.
''' </summary>
Friend Module Unit
    Friend Sub Send(ByVal ParamArray bytes() As Byte)
        Using line As New IO.FileStream(Environment.GetEnvironmentVariable("UNIT_PORT"), IO.FileMode.Open, IO.FileAccess.Write)
            line.Write(bytes, 0, bytes.Length)
        End Using
        Thread.Sleep(300)
    End Sub

    Friend Sub Pour(ByVal spout As Integer, ByVal size As Integer)
        Using console As New IO.StreamWriter(New IO.FileStream(Environment.GetEnvironmentVariable("UNIT_POURS"), IO.FileMode.Open, IO.FileAccess.Write))
            console.WriteLine(spout & " " & size)
        End Using
        Thread.Sleep(300)
    End Sub

    Friend Sub Unplugged(ByVal work As Action)
        Signal("STOP")
        Try
            work()
        Finally
            Signal("CONT")
        End Try
    End Sub

    Private Sub Signal(ByVal name As String)
        Process.Start("kill", "-" & name & " " & Environment.GetEnvironmentVariable("UNIT_PID")).WaitForExit()
    End Sub
End Module

''' <summary>
''' Every test class is in this collection, so the tests run one at a time; at the end the last main
''' window is closed and the forms' leftovers finalized while the display is still there.
''' </summary>
<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramCollection)
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() Bridalor.My.MyProject.Forms.TopForm = Nothing)
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Class
