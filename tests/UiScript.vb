''' <summary>
''' Drives the dialogs that the code under test opens, one step per dialog, in order: each step waits
''' for a newly shown form of its type and acts on it through its controls. Message boxes are
''' recorded with their text and answered. A step given with Again acts once more on a dialog that is
''' still open, after its message loop has run, as a separate click would.
''' </summary>
Public Class UiScript
    Implements IDisposable

    Private ReadOnly steps As New Queue(Of Tuple(Of Type, Boolean, Action(Of Form)))
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly started As Date = Now
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Errors As New List(Of String)
    Private ReadOnly busy As New HashSet(Of Form)

    Public Sub New()
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public Function [On](Of T As Form)(ByVal act As Action(Of T)) As UiScript
        steps.Enqueue(Tuple.Create(GetType(T), False, New Action(Of Form)(Sub(f) act(CType(f, T)))))
        Return Me
    End Function

    ''' <summary>The next step acts on the dialog of type T that is already open, once it is on top again
    ''' and the step before on it has returned.</summary>
    Public Function Again(Of T As Form)(ByVal act As Action(Of T)) As UiScript
        steps.Enqueue(Tuple.Create(GetType(T), True, New Action(Of Form)(Sub(f) act(CType(f, T)))))
        Return Me
    End Function

    ''' <summary>The next dialog is a message box: its text is kept and it is answered.</summary>
    Public Function Message(Optional ByVal answer As DialogResult = DialogResult.OK) As UiScript
        steps.Enqueue(Tuple.Create(GetType(MessageBox), False, New Action(Of Form)(Sub(f) f.DialogResult = answer)))
        Return Me
    End Function

    Public ReadOnly Property Done() As Boolean
        Get
            Return steps.Count = 0
        End Get
    End Property

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' A dialog shown again (the same form in a loop) is a new step.
        seen.RemoveWhere(Function(x) Not x.Visible)
        If steps.Count > 0 AndAlso steps.Peek.Item2 Then
            Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible)
            If seen.Contains(top) AndAlso Not busy.Contains(top) AndAlso steps.Peek.Item1.IsInstanceOfType(top) Then Run(top, steps.Dequeue.Item3)
        End If
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Visible OrElse seen.Contains(f) Then Continue For
            seen.Add(f)
            Dim isMessage As Boolean = f.GetType.DeclaringType Is GetType(MessageBox)
            If isMessage Then Messages.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
            If steps.Count > 0 AndAlso Not steps.Peek.Item2 AndAlso (steps.Peek.Item1.IsInstanceOfType(f) OrElse (isMessage AndAlso steps.Peek.Item1 Is GetType(MessageBox))) Then
                Run(f, steps.Dequeue.Item3)
            Else
                Errors.Add("Unexpected dialog: " & f.Text & If(isMessage, ": " & Messages.Last, ""))
                f.Close()
            End If
        Next
        ' A test never waits forever on a dialog that no step closes.
        If (Now - started).TotalSeconds > 30 Then
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                f.Close()
            Next
        End If
    End Sub

    Private Sub Run(ByVal f As Form, ByVal act As Action(Of Form))
        busy.Add(f)
        ' Posted, so that a dialog the action opens is driven while this tick has returned.
        f.BeginInvoke(New MethodInvoker(Sub()
                                            Try
                                                act(f)
                                            Catch ex As Exception
                                                Errors.Add(ex.ToString)
                                                f.Close()
                                            Finally
                                                busy.Remove(f)
                                            End Try
                                        End Sub))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
        Assert.True(Done, "Some dialogs were never shown")
    End Sub
End Class
