' Lists SMS templates loaded from the database and, in send mode, collects a batch name, a chosen
' template and an optional delayed send time, which Result returns after the dialog closes with
' OK. ShowDialog sets up the controls, then ReloadModelList fills _modelList, and FilterModelList
' binds it to the list box and updates the preview. Adding or editing a template opens
' frmSMSModelEdit and reloads the list when that form returns OK. Two plain field classes at the
' end hold customer values and extended loyalty figures.
Imports Syvoza.slTools
Imports Syvoza.slConnect

Public Class frmSMSModelList
    Private _modelList As New List(Of SMSModele)
    Private _dateEnvoi As Date = Date.MinValue

    Public Overloads Function ShowDialog(Optional ByVal sendSMSMode As Boolean = True) As DialogResult

        ' When sendSMSMode is False, the send panel and button are hidden, so the form only
        ' browses and edits templates.
        If sendSMSMode = False Then
            Me.Text = "Modèles de SMS"
            pnlSend.Visible = False
            btSend.Visible = False
            btCancel.Text = "Fermer"
        End If

        ' The no-account label stays visible while defs.gSMSCode is empty, and RefreshBt keeps
        ' btSend disabled in that same case.
        If Not String.IsNullOrEmpty(defs.gSMSCode) Then lblNoAccount.Visible = False

        pnlDelaySend.Enabled = False
        dtpDate.Value = Now.Date
        dtpTime.Value = Now
        lstSMSModel.DisplayMember = "Value"
        lstSMSModel.ValueMember = "ID"
        ' The default batch name is the current date and time, so the name check passes unless the
        ' user clears it.
        tbBatchName.Text = Now.ToString

        ReloadModelList()
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Call this after ShowDialog returns OK; idModele is the ID of the selected list item, and
    ''' dateEnvoi stays Date.MinValue unless a delayed date was accepted.
    ''' </summary>
    Public Function Result() As SMSBatch
        Return New SMSBatch With {.idModele = CInt(lstSMSModel.SelectedValue), .dateCreation = Now, .nom = tbBatchName.Text, .dateEnvoi = _dateEnvoi}
    End Function

    Private Sub ReloadModelList()
        ' The context is disposed right after ToList, so _modelList holds the loaded templates for
        ' filtering and previews.
        Using dc As New dcFidelDataContext(Syvoza.slConnect.defs.gDBConfigMgr.cxString)
            _modelList = dc.SMSModele.ToList
        End Using
        FilterModelList()
        RefreshBt()
    End Sub

    Private Sub FilterModelList()
        If chkDisplayInactive.Checked Then
            ' Each template becomes a ListItem built from its name and id, to match the
            ' DisplayMember and ValueMember set in ShowDialog.
            lstSMSModel.DataSource = _modelList.Select(Function(x) New ListItem(x.nom, x.id)).ToList
        Else
            ' Inactive templates are left out unless chkDisplayInactive is checked.
            lstSMSModel.DataSource = _modelList.Where(Function(x) Not x.inactif).Select(Function(x) New ListItem(x.nom, x.id)).ToList
        End If
        ' Rebinding the DataSource can change or clear the selection, so the preview and edit
        ' button are updated here.
        RefreshContent()
    End Sub

    Private Sub RefreshBt()
        btSend.Enabled = lstSMSModel.Items.Count > 0 And Not String.IsNullOrEmpty(defs.gSMSCode)
    End Sub

    Private Sub ValidateDialog()
        If String.IsNullOrEmpty(tbBatchName.Text) Then
            SyvozaMessage.Show("Vous devez entrer un nom pour l'envoi", "Envoi de SMS")
            ' btSend closes the dialog only with the OK set at the end of this sub, so None keeps
            ' it open.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Exit Sub
        End If

        ' Vérifier date d'envoi pour ne pas envoyer de SMS dans le passé
        If chkDelaySend.Checked Then
            ' If dtpDate holds midnight, as set in ShowDialog, a time of 14:35:50 gives 14:35 on
            ' that day, because seconds are dropped.
            _dateEnvoi = New Date(dtpDate.Value.Ticks).AddHours(dtpTime.Value.Hour).AddMinutes(dtpTime.Value.Minute)
            ' A date before today falls back to Date.MinValue, the same value as sending with no
            ' delay.
            If _dateEnvoi < Now.Date Then _dateEnvoi = Date.MinValue
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub RefreshContent()
        If lstSMSModel.SelectedIndex < 0 Then
            txtSMSContent.Text = ""
            btEditSMSModel.Enabled = False
            Exit Sub
        End If

        ' Looks up the full template by the selected id to show its contenu.
        Dim modele As SMSModele = _modelList.FirstOrDefault(Function(x) x.id = CInt(lstSMSModel.SelectedValue))

        txtSMSContent.Text = modele.contenu
        btEditSMSModel.Enabled = True
    End Sub

    Private Sub btSend_Click(sender As Object, e As EventArgs) Handles btSend.Click
        ValidateDialog()
    End Sub

    Private Sub chkDelaySend_CheckedChanged(sender As Object, e As EventArgs) Handles chkDelaySend.CheckedChanged
        pnlDelaySend.Enabled = chkDelaySend.Checked
    End Sub

    Private Sub chkDisplayInactive_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayInactive.CheckedChanged
        FilterModelList()
        RefreshBt()
    End Sub

    Private Sub btEditSMSModel_Click(sender As Object, e As EventArgs) Handles btEditSMSModel.Click
        Using frm As New frmSMSModelEdit
            If frm.ShowDialog(CInt(lstSMSModel.SelectedValue)) = System.Windows.Forms.DialogResult.OK Then
                ReloadModelList()
            End If
        End Using
    End Sub

    Private Sub btAddSMSModel_Click(sender As Object, e As EventArgs) Handles btAddSMSModel.Click
        Using frm As New frmSMSModelEdit
            ' Passes -1 in place of a template id, for adding a new one.
            If frm.ShowDialog(-1) = System.Windows.Forms.DialogResult.OK Then
                ReloadModelList()
            End If
        End Using
    End Sub

    Private Sub lstSMSModel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSMSModel.SelectedIndexChanged
        RefreshContent()
    End Sub
End Class

''' <summary>
''' Customer values, all kept as strings, including totals and dates.
''' </summary>
Public Class SMSFidelData
    Public Tel As String
    Public NumCarte As String
    Public Intitule As String
    Public Nom As String
    Public Prenom As String
    Public NbrPassagesTotal As String
    Public NbrArtTotal As String
    Public MontantAchatTotal As String
    Public DateDernierAchat As String
    Public DateCreation As String
    Public Observations As String
End Class

''' <summary>
''' Numeric running and remaining amounts and counts, plus first and last voucher amounts, whose
''' expiry dates are kept as strings.
''' </summary>
Public Class SMSFidelExtendedData
    Public MontantCourant As Double
    Public MontantRestant As Double
    Public NbrArtCourant As Double
    Public NbrArtRestant As Double
    Public DateMaxProchaineRemise As Date
    Public DateExpirationPremierBonAchat As String
    Public MontantPremierBonAchat As Decimal
    Public DateExpirationDernierBonAchat As String
    Public MontantDernierBonAchat As Decimal
End Class
