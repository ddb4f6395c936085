Imports System.Threading

''' <summary>Runs a form with Application.Run on its own STA thread (needs an X display, e.g. Xvfb).
''' Tests call into it with Run, wait with WaitFor, and end it with Dispose (Using).</summary>
Public NotInheritable Class UiThread
    Implements IDisposable
    Public Property Form As Form
    Private ReadOnly _thread As Thread
    Private ReadOnly _shown As New ManualResetEventSlim()
    Private _error As Exception
    ' Windows already open when this one started (e.g. left behind by an earlier test) are not its dialogs.
    Private ReadOnly _before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()

    ' Mono's WinForms posts async completions (WebClient, BackgroundWorker ...) to the process's first
    ' UI thread, as the program's start form is. That thread stays for the whole test run; a form that
    ' needs those completions runs on it (onFirstThread).
    Private Shared First As Control

    Private Shared Sub StartFirstThread()
        SyncLock GetType(UiThread)
            If First IsNot Nothing Then Return
            Dim ready As New ManualResetEventSlim()
            Dim t As New Thread(Sub()
                                    First = New Control()
                                    First.CreateControl()
                                    ready.Set()
                                    Application.Run()
                                End Sub) With {.IsBackground = True, .Name = "FirstUiThread"}
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            ready.Wait()
        End SyncLock
    End Sub

    ''' <summary>create runs on the UI thread; returns once the form is shown.</summary>
    Public Sub New(create As Func(Of Form), Optional timeoutMs As Integer = 20000, Optional onFirstThread As Boolean = False)
        StartFirstThread()
        If onFirstThread Then
            First.Invoke(New Action(Sub()
                                        Form = create()
                                        Form.Show()
                                    End Sub))
            Return
        End If
        _thread = New Thread(
            Sub()
                Try
                    AddHandler Application.ThreadException, Sub(s, e) If TypeOf e.Exception IsNot ThreadAbortException Then _error = If(_error, e.Exception)
                    Form = create()
                    AddHandler Form.Shown, Sub() _shown.Set()
                    Application.Run(Form)
                Catch ex As ThreadAbortException
                Catch ex As Exception
                    _error = If(_error, ex)
                Finally
                    _shown.Set()
                End Try
            End Sub) With {.IsBackground = True, .Name = "UiThread"}
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.Start()
        If Not _shown.Wait(timeoutMs) Then Throw New TimeoutException("form was not shown")
        Check()
    End Sub

    ''' <summary>Throws what the UI thread caught (an event handler's exception ends Application.Run under Mono).</summary>
    Public Sub Check()
        If _error IsNot Nothing Then Throw New Exception("UI thread failed: " & _error.Message, _error)
    End Sub

    Public Function Run(Of T)(f As Func(Of T)) As T
        Check()
        Return CType(Form.Invoke(f), T)
    End Function

    Public Sub Run(a As Action)
        Check()
        Form.Invoke(a)
    End Sub

    ''' <summary>A control of the form by Name, Friend ones too (designer fields are Friend).</summary>
    Public Function Find(Of T As Control)(name As String) As T
        Return Run(Function() DirectCast(Form.Controls.Find(name, True).Single(), T))
    End Function

    Public Sub WaitFor(condition As Func(Of Boolean), Optional timeoutMs As Integer = 10000)
        Dim sw = Stopwatch.StartNew()
        Do Until Run(condition)
            If sw.ElapsedMilliseconds > timeoutMs Then Throw New TimeoutException("condition not met in " & timeoutMs & " ms")
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits for a modal dialog on the form's thread (MessageBox, SaveFileDialog ...) and answers
    ''' it: types fileName into a file dialog and accepts it, or clicks the button whose text starts with
    ''' button, or closes it. Returns the dialog's title and the texts of its labels. With clickLater the
    ''' click is queued, not waited for: it may open a dialog of its own.</summary>
    Public Function AnswerDialog(Optional fileName As String = Nothing, Optional button As String = Nothing, Optional timeoutMs As Integer = 10000, Optional title As String = Nothing, Optional clickLater As Boolean = False) As String
        Dim found As Form = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not _before.Contains(f) AndAlso (title Is Nothing OrElse f.Text = title))
                    Return found IsNot Nothing
                End Function, timeoutMs)
        Return Run(Function()
                       Dim all As New List(Of Control)
                       Dim walk As Action(Of Control) = Nothing
                       walk = Sub(c)
                                  all.Add(c)
                                  For Each k As Control In c.Controls : walk(k) : Next
                              End Sub
                       walk(found)
                       Dim message = found.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                       Dim text = found.Text & ": " & If(message IsNot Nothing, CStr(message.GetValue(found)), String.Join(" ", all.Where(Function(c) TypeOf c Is Label).Select(Function(c) c.Text)))
                       If fileName IsNot Nothing Then
                           all.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                           button = If(button, If(all.OfType(Of Button)().Any(Function(b) b.Text = "Save"), "Save", "Open"))
                       End If
                       If button IsNot Nothing Then
                           Dim target = all.OfType(Of Button)().First(Function(b) b.Text.StartsWith(button))
                           If clickLater Then found.BeginInvoke(New Action(AddressOf target.PerformClick)) Else target.PerformClick()
                       Else
                           found.Close()
                       End If
                       Return text
                   End Function)
    End Function

    ''' <summary>Raises a control's protected On... method as the user's input would (e.g. "OnDoubleClick",
    ''' "OnLostFocus", or "OnKeyPress" with a KeyPressEventArgs). Call it on the form's thread.</summary>
    Public Shared Sub Fire(control As Control, method As String, Optional args As EventArgs = Nothing)
        Dim m = control.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        m.Invoke(control, {If(args, EventArgs.Empty)})
    End Sub

    ''' <summary>Types text into a text box and presses Enter, as the user does.</summary>
    Public Shared Sub TypeEnter(box As TextBox, text As String)
        box.Text = text
        Fire(box, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _thread Is Nothing Then
            If Not Form.IsDisposed Then Run(Sub() Form.Close())
            Check()
            Return
        End If
        If Form IsNot Nothing AndAlso Form.IsHandleCreated AndAlso Not Form.IsDisposed Then
            Try
                Form.BeginInvoke(New Action(Sub()
                                                Try
                                                    Form.Close()
                                                Finally
                                                    Application.ExitThread()
                                                End Try
                                            End Sub))
            Catch ex As InvalidOperationException
            End Try
        End If
        ' Under Mono, Application.Run sometimes never returns after a window that pumps DoEvents or
        ' answered a modal dialog has closed; such a thread is then stopped.
        If Not _thread.Join(10000) Then
            _thread.Abort()
            _thread.Join(2000)
        End If
        Check()
    End Sub
End Class
