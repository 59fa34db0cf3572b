''' <summary>
''' Answers the modal windows (message boxes and dialogs) that open while a test's action runs, as a
''' user would: each window gets the next answer, in order, and its caption and text are kept.
''' </summary>
Module Dialogs
    Public ReadOnly Seen As New List(Of String)

    Sub Answering(action As Action, ParamArray answers() As Action(Of Form))
        Seen.Clear()
        Dim pending As New Queue(Of Action(Of Form))(answers)
        Dim handled As New HashSet(Of Form)
        Dim timers As New List(Of Timer)
        ' One timer per answer, since a timer does not tick again while its own answer is running.
        Dim watch As Action = Nothing
        watch = Sub()
                    If pending.Count = 0 Then Return
                    Dim timer As New Timer With {.Interval = 50}
                    timers.Add(timer)
                    AddHandler timer.Tick,
                        Sub()
                            Dim window As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(
                                Function(f) f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f))
                            If window Is Nothing Then Return
                            timer.Stop()
                            handled.Add(window)
                            Seen.Add(Describe(window))
                            Dim answer As Action(Of Form) = pending.Dequeue()
                            watch()
                            answer(window)
                        End Sub
                    timer.Start()
                End Sub
        watch()
        ' A window nobody answers would wait forever: after 20 s every open one is cancelled.
        Dim watchdog As New Timer With {.Interval = 20000}
        timers.Add(watchdog)
        AddHandler watchdog.Tick,
            Sub()
                watchdog.Interval = 500
                For Each window As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                    Seen.Add("unanswered " & Describe(window))
                    window.DialogResult = DialogResult.Cancel
                Next
            End Sub
        watchdog.Start()
        Try
            action()
        Finally
            timers.ForEach(Sub(t) t.Dispose())
        End Try
        Assert.Empty(pending)
    End Sub

    Private Function Describe(window As Form) As String
        Dim field As FieldInfo = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return window.Text & ":" & If(field Is Nothing, "", CStr(field.GetValue(window)))
    End Function

    Function Press(result As DialogResult) As Action(Of Form)
        Return Sub(window) window.DialogResult = result
    End Function

    ''' <summary>Calls a Private method of the program's form, as its event would.</summary>
    Sub CallPrivate(target As Object, name As String, ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub

    Function PrivateField(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function
End Module
