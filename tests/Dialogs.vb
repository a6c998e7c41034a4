''' <summary>
''' Answers the program's modal dialogs as a user would: while an action runs, a background thread
''' looks for an open window and clicks the button with the next given text.
''' </summary>
Friend Module Dialogs
    Private ReadOnly _answers As New Queue(Of String)
    Private _watcher As Threading.Thread

    ''' <summary>
    ''' Queues answers (button texts, in order) for the dialogs that the next actions show.
    ''' </summary>
    Friend Sub Answer(ParamArray buttonTexts() As String)
        SyncLock _answers
            For Each t In buttonTexts
                _answers.Enqueue(t)
            Next
        End SyncLock
        If _watcher Is Nothing Then
            _watcher = New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
            _watcher.Start()
        End If
    End Sub

    Friend Sub Clear()
        SyncLock _answers
            _answers.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' True when every queued answer has been given.
    ''' </summary>
    Friend ReadOnly Property AllAnswered As Boolean
        Get
            SyncLock _answers
                Return _answers.Count = 0
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Once a visible window that matches opens, runs act on it on the window's thread, as the user's
    ''' hand on it; an act that fails closes the window, so the test goes on to its checks.
    ''' </summary>
    Friend Sub OnForm(match As Func(Of Form, Boolean), act As Action(Of Form))
        Dim watch As New Threading.Thread(
            Sub()
                For i = 1 To 300
                    Threading.Thread.Sleep(200)
                    Try
                        Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.IsHandleCreated AndAlso match(x))
                        If f Is Nothing Then Continue For
                        f.BeginInvoke(New MethodInvoker(Sub()
                                                            Try
                                                                act(f)
                                                            Catch ex As Exception
                                                                Console.WriteLine(ex.ToString)
                                                                f.Close()
                                                            End Try
                                                        End Sub))
                        Exit Sub
                    Catch ex As InvalidOperationException
                        ' the list of open windows changed while it was read; look again
                    End Try
                Next
            End Sub) With {.IsBackground = True}
        watch.Start()
    End Sub

    ''' <summary>
    ''' Runs act on the next visible window of type T (a modal dialog that the next call shows).
    ''' </summary>
    Friend Sub OnForm(Of T As Form)(act As Action(Of T))
        OnForm(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    Private Sub Watch()
        Dim seen As New Dictionary(Of Form, Date)
        Do
            Threading.Thread.Sleep(300)
            CloseForgotten(seen)
            Dim text As String
            SyncLock _answers
                If _answers.Count = 0 Then Continue Do
                text = _answers.Peek()
            End SyncLock
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
                    If Not f.Visible Then Continue For
                    Dim btn = FindButton(f, text)
                    If btn Is Nothing Then Continue For
                    SyncLock _answers
                        _answers.Dequeue()
                    End SyncLock
                    f.BeginInvoke(New MethodInvoker(AddressOf btn.PerformClick))
                    Exit For
                Next
            Catch ex As InvalidOperationException
                ' the list of open windows changed while it was read; look again
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' A modal window that no answer closes within two minutes fails its test instead of stopping
    ''' the run: it is closed, and its caption is written to the log.
    ''' </summary>
    Private Sub CloseForgotten(seen As Dictionary(Of Form, Date))
        Try
            Dim open = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal).ToArray()
            For Each f In seen.Keys.Except(open).ToArray()
                seen.Remove(f)
            Next
            For Each f In open
                If Not seen.ContainsKey(f) Then seen(f) = Date.Now
                If Date.Now - seen(f) < TimeSpan.FromMinutes(2) Then Continue For
                Console.WriteLine("Closed a dialog that no test answered: " & f.Text)
                seen(f) = Date.Now
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            Next
        Catch ex As InvalidOperationException
            ' the list of open windows changed while it was read; look again
        End Try
    End Sub

    Private Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls.Cast(Of Control).ToArray()
            If TypeOf c Is Button AndAlso c.Visible AndAlso c.Text.Replace("&", "").Trim() = text.Trim() Then Return CType(c, Button)
            Dim inner = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Module
