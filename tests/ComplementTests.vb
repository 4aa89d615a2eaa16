''' <summary>
''' Checks the complement dialog, which loads a JSON string of three fields into text boxes and
''' writes edits back into the same JSON with the keys in their original order. In read-only mode it
''' hides OK, locks the boxes and offers only a closing Cancel. Each step queued on UiScript runs
''' while ShowDialog is modal, so its assertions are made during that call.
''' </summary>
Public Class ComplementTests
    Inherits DbTest

    <Fact>
    Public Sub ComplementIsEditedAndKeptAsJson()
        Using ui As New UiScript, frm As New frmFidelDetailComplement
            frm.Complement = "{""Passant"":""2"",""GrosGrain"":""rouge"",""Ajustement"":""1 cm""}"
            ui.On(Of frmFidelDetailComplement)(Sub(f)
                                                   Assert.Equal("rouge", f.tbGrosGrain.Text)
                                                   f.tbPassant.Text = "3"
                                                   f.btOK.PerformClick()
                                               End Sub)
            ' False opens the dialog editable; the result is OK because the step closes it with
            ' btOK after changing Passant from 2 to 3.
            Assert.Equal(DialogResult.OK, frm.ShowDialog(False))
            Assert.Equal("{""Passant"":""3"",""GrosGrain"":""rouge"",""Ajustement"":""1 cm""}", frm.Complement)
        End Using
    End Sub

    <Fact>
    Public Sub ReadOnlyModeOnlyCloses()
        Using ui As New UiScript, frm As New frmFidelDetailComplement
            ui.On(Of frmFidelDetailComplement)(Sub(f)
                                                   Assert.False(f.btOK.Visible)
                                                   Assert.True(f.tbPassant.ReadOnly AndAlso f.tbGrosGrain.ReadOnly AndAlso f.tbAjustement.ReadOnly)
                                                   Assert.Equal("Fermer", f.btCancel.Text)
                                                   f.btCancel.PerformClick()
                                               End Sub)
            ' True opens it read-only; the step can only leave through btCancel, hence Cancel.
            Assert.Equal(DialogResult.Cancel, frm.ShowDialog(True))
        End Using
    End Sub
End Class
