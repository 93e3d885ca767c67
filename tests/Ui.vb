Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the forms on one thread, as the program does (frmNNB's default instance belongs to the
''' thread that makes it), and answers their modal dialogs as a user would: each modal form that
''' opens takes the next queued reply; one that finds no reply is cancelled.
''' </summary>
Friend Module Ui
    Private host As Control
    Private ReadOnly replies As New Queue(Of Action(Of Form))
    Private ReadOnly seen As New List(Of Form)
    Private failure As Exception
    ' The text of each message box and the title of each other modal form, in order.
    Friend ReadOnly Shown As New List(Of String)
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ' Runs the action on the forms' thread and waits for it.
    Friend Sub Run(action As Action)
        If host Is Nothing Then Start()
        Shown.Clear()
        replies.Clear()
        Dim result As IAsyncResult = host.BeginInvoke(action)
        If Not result.AsyncWaitHandle.WaitOne(120000) Then Throw New TimeoutException("The forms did not finish")
        Try
            host.EndInvoke(result)
        Finally
            ' A failed reply comes first: what follows it may fail only because of it.
            Dim ex As Exception = failure
            failure = Nothing
            If ex IsNot Nothing Then Throw New Exception("A reply failed: " & ex.Message, ex)
        End Try
    End Sub

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(
            Sub()
                host = New Control
                host.CreateControl()
                Dim timer As New Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick, AddressOf Answer
                timer.Start()
                ready.Set()
                Application.Run()
            End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
    End Sub

    ' Queues the replies to the next modal forms.
    Friend Sub Reply(ParamArray actions() As Action(Of Form))
        For Each a As Action(Of Form) In actions
            replies.Enqueue(a)
        Next
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form).Reverse.ToList
        For Each f As Form In forms
            If f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f) Then
                seen.Add(f)
                AddHandler f.VisibleChanged, AddressOf Hidden
                Dim text As FieldInfo = f.GetType.GetField("msgbox_text", Flags)
                Shown.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                Dim a As Action(Of Form) = If(replies.Count > 0, replies.Dequeue, Button(DialogResult.Cancel))
                ' Run after this tick, so that a reply that opens another modal form is answered too.
                host.BeginInvoke(Sub()
                                     Try
                                         a(f)
                                     Catch ex As Exception
                                         failure = ex
                                         f.Close()
                                     End Try
                                 End Sub)
                Exit For
            End If
        Next
    End Sub

    ' Calls a control's protected On... method, as the control does when the user acts.
    Friend Sub Raise(target As Object, method As String, ParamArray args() As Object)
        target.GetType.GetMethod(method, Flags).Invoke(target, args)
    End Sub

    ' A file dialog's form is shown again for the next dialog, so it counts as new once hidden.
    Private Sub Hidden(sender As Object, e As EventArgs)
        Dim f As Form = sender
        If f.Visible Then Return
        seen.Remove(f)
        RemoveHandler f.VisibleChanged, AddressOf Hidden
    End Sub

    ' A message box's button.
    Friend Function Button(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ' Types into an input box and presses OK.
    Friend Function Type(text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of TextBox).First.Text = text
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ' Enters a path in a file dialog and presses Open or Save.
    Friend Function Pick(path As String) As Action(Of Form)
        Return Sub(f)
                   Dim dialog As Object = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic).GetField("owner", Flags).GetValue(f)
                   CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dialog), ComboBox).Text = path
                   GetType(FileDialog).GetMethod("OnClickOpenSaveButton", Flags).Invoke(dialog, {Nothing, EventArgs.Empty})
               End Sub
    End Function
End Module
