' Shows a modal dialog for three text boxes and passes their values to callers as one JSON object
' of strings keyed Ajustement, Passant and GrosGrain. Callers set Complement before showing the
' dialog to fill the boxes, then read it afterward to get JSON built from the current text.
Imports Syvoza.slBase
Imports slTools
Imports System.Windows.Forms
Imports Newtonsoft.Json
Public Class frmFidelDetailComplement
    Inherits frmBaseDlg
    Public Property Complement() As String
        Get
            ' The JSON is rebuilt from the text boxes on each read.
            Return BuildJson()
        End Get
        Set(ByVal value As String)
            ' A null or empty value leaves the boxes as they are.
            If Not String.IsNullOrEmpty(value) Then SetData(value)
        End Set
    End Property

    Public Overloads Function ShowDialog(ByVal isReadOnly As Boolean) As DialogResult
        'icone formulaire
        SetIcon(My.Resources.info_16)

        ' Read-only mode hides OK and locks all three boxes, so Cancel, relabelled, only closes.
        If isReadOnly = True Then
            btOK.Visible = False
            btCancel.Text = "Fermer"
            tbAjustement.ReadOnly = True
            tbGrosGrain.ReadOnly = True
            tbPassant.ReadOnly = True
        End If

        Return MyBase.ShowDialog()
    End Function

    Private Sub SetData(ByVal json As String)
        Dim dico As Dictionary(Of String, String) = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(json)
        ' Item throws KeyNotFoundException when a key is absent, so the JSON must hold all three
        ' keys.
        tbAjustement.Text = dico.Item("Ajustement")
        tbPassant.Text = dico.Item("Passant")
        tbGrosGrain.Text = dico.Item("GrosGrain")
    End Sub

    Private Function BuildJson() As String
        Dim dico As New Dictionary(Of String, String)
        dico.Item("Passant") = tbPassant.Text
        dico.Item("GrosGrain") = tbGrosGrain.Text
        dico.Item("Ajustement") = tbAjustement.Text
        Return JsonConvert.SerializeObject(dico)
    End Function

    Private Sub frmFidelDetailComplement_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.End Then
            ' Setting DialogResult on a modal form closes it, so End acts like OK.
            DialogResult = System.Windows.Forms.DialogResult.OK
            e.Handled = True
        End If

    End Sub
End Class
