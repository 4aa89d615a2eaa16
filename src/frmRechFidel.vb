' Search dialog that collects either a number or a name and exposes them through idFidel and
' SearchName once it closes. The ShowDialog overload can preload a number, and it disables the
' name box and the create button when gTxMgr reports no connection. Enter, the OK button and the
' End key choose the result, which is Cancel whenever both boxes are empty. F2 or btCreate opens
' frmClient and, if that dialog returns OK, takes its idClient and closes this one with OK.
Imports Syvoza.slBase.frmBaseDlg
Imports Syvoza.slTools
Imports Syvoza.slConnect.defs
Public Class frmRechFidel

    Public ReadOnly Property idFidel As Long
        Get
            ' An empty number box holds DBNull, so callers get 0 when no number was entered.
            If tbNum.Value IsNot DBNull.Value Then
                Return tbNum.Value
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property SearchName As String
        Get
            ' A lone "*" is returned as an empty string.
            If tbNom.Text = "*" Then
                Return ""
            Else
                Return tbNom.Text
            End If
        End Get
    End Property

    Overloads Function ShowDialog(Optional ByVal numClient As Long = 0) As Windows.Forms.DialogResult
        SetIcon(My.Resources.FidelRechEtend_16)
        ' Zero means no preset, so the box keeps whatever it already holds.
        If numClient <> 0 Then tbNum.Value = numClient
        tbNum.SelectAll()
        If Not gTxMgr.isConnected Then
            tbNom.Enabled = False
            btCreate.Enabled = False
        End If
        Return MyBase.ShowDialog()
    End Function

    Private Sub CreateFidel()
        Using dial As New frmClient
            ' Cancelling the nested dialog leaves this one open and tbNum unchanged.
            If dial.ShowDialog() <> DialogResult.OK Then Exit Sub
            tbNum.Value = dial.idClient
            DialogResult = Windows.Forms.DialogResult.OK
        End Using
    End Sub

    Private Function IsEmptySearch() As Boolean
        ' This compares text lengths, so a name of "*" still counts as a non-empty search.
        Return tbNum.TextLength = 0 AndAlso tbNom.TextLength = 0
    End Function

    Private Sub frmRechFidel_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Checking btCreate.Enabled stops F2 from creating while disconnected.
        If e.KeyCode = Keys.F2 AndAlso btCreate.Enabled Then
            CreateFidel()
            e.Handled = True
        ElseIf e.KeyCode = Keys.End AndAlso IsEmptySearch() Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            e.Handled = True
        End If
    End Sub

    Private Sub frmRechFidel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = vbCr Then
            If ActiveControl Is tbNum Then
                ' If the name box is disabled, Enter on an empty number is left unhandled.
                If tbNum.Text.Length = 0 Then
                    If tbNom.Enabled Then
                        tbNom.Select()
                        e.Handled = True
                    End If
                ElseIf Not cTools.IsInteger(tbNum.Text) Then
                    SyvozaMessage.Show(My.Resources.ErrorLeNombreEntreEstInvalide, My.Resources.TitleErreurDeSaisie, SyvozaMessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    e.Handled = True
                Else
                    ' This commits the text to tbNum.Value before closing, so idFidel can read it.
                    tbNum.ValidateText()
                    DialogResult = Windows.Forms.DialogResult.OK
                    e.Handled = True
                End If
            ElseIf ActiveControl Is tbNom Then
                If IsEmptySearch() Then
                    DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    DialogResult = Windows.Forms.DialogResult.OK
                End If
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub btCreate_Click(sender As System.Object, e As System.EventArgs) Handles btCreate.Click
        CreateFidel()
    End Sub

    Private Sub tbNum_ValidationError(sender As System.Object, e As C1.Win.C1Input.ValidationErrorEventArgs) Handles tbNum.ValidationError
        SyvozaMessage.Show(My.Resources.ErrorLeNombreEntreEstInvalide & vbCrLf & e.ErrorInfo.ErrorMessage, My.Resources.TitleErreurDeSaisie, SyvozaMessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
    End Sub

    Private Sub btOK_Click(sender As Object, e As System.EventArgs) Handles btOK.Click
        If IsEmptySearch() Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
