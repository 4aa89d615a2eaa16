''' <summary>
''' Drives the dialogs that the code under test opens, one step per dialog, in order: each step waits
''' for a newly shown form of its type and acts on it through its controls. Message boxes are
''' recorded with their text and answered.
''' </summary>
Public Class UiScript
    Implements IDisposable

    Private ReadOnly steps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly timer As New Timer With {.Interval = 50}
    Private ReadOnly started As Date = Now
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Errors As New List(Of String)

    Public Sub New()
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public Function [On](Of T As Form)(ByVal act As Action(Of T)) As UiScript
        steps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(CType(f, T))))
        Return Me
    End Function

    ''' <summary>The next dialog is a message box: its text is kept and it is answered.</summary>
    Public Function Message(Optional ByVal answer As DialogResult = DialogResult.OK) As UiScript
        steps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(MessageBox), Sub(f) f.DialogResult = answer))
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
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Visible OrElse seen.Contains(f) Then Continue For
            seen.Add(f)
            Dim isMessage As Boolean = f.GetType.DeclaringType Is GetType(MessageBox)
            If isMessage Then Messages.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
            If steps.Count > 0 AndAlso (steps.Peek.Key.IsInstanceOfType(f) OrElse (isMessage AndAlso steps.Peek.Key Is GetType(MessageBox))) Then
                Dim act As Action(Of Form) = steps.Dequeue.Value
                ' Posted, so that a dialog the action opens is driven while this tick has returned.
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        act(f)
                                                    Catch ex As Exception
                                                        Errors.Add(ex.ToString)
                                                        f.Close()
                                                    End Try
                                                End Sub))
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

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
        Assert.True(Errors.Count = 0, String.Join(vbLf, Errors))
        Assert.True(Done, "Some dialogs were never shown")
    End Sub
End Class
