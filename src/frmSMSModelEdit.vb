' Edits one SMS template in a modal dialog. ShowDialog either queues a new record for insertion or
' loads an existing one into the form's own data context, then binds the keyword list. The buttons
' and list insert keywords into the content or toggle the inactive flag. Only OK writes the name
' and content and submits them, then updates the global default voucher-SMS setting. The character
' and SMS counters refresh on every content change.
Imports Syvoza.slCommun.defs
Imports Syvoza.slConnect.defs
Imports System.Text.RegularExpressions
Imports Syvoza.slTools
Imports Syvoza.slFidele.defs

Public Class frmSMSModelEdit
    Private Property ModelInfo As SMSModele
    ''' <summary>
    ''' ModelInfo is tracked by this context, so one SubmitChanges saves either the queued insert or
    ''' the edits.
    ''' </summary>
    Private ReadOnly db As New dcFidelDataContext(gDBConfigMgr.cxString)
    ''' <summary>
    ''' True only when the model being edited was the default voucher-SMS model when the dialog
    ''' opened.
    ''' </summary>
    Private _isDefaultSMSModel As Boolean

    Public Overloads Function ShowDialog(ByVal idModel As Integer) As DialogResult
        ' An id of -1 means a new model, which starts with empty fields and the activation button
        ' disabled.
        If idModel = -1 Then
            'Nouveau modèle
            ModelInfo = New SMSModele
            db.SMSModele.InsertOnSubmit(ModelInfo)
            btActivation.Enabled = False
        Else
            ModelInfo = db.SMSModele.FirstOrDefault(Function(x) x.id = idModel)

            tbModelName.Text = ModelInfo.nom
            txtSMSContent.Text = ModelInfo.contenu
            btActivation.Text = IIf(ModelInfo.inactif, "Activer", "Désactiver")

            If gGlobalOptions.IdModelSMSBonAchat = idModel Then
                chkModelBA.Checked = True
                _isDefaultSMSModel = True
            End If

        End If

        lstKeywords.ValueMember = "ID"
        lstKeywords.DisplayMember = "Value"
        lstKeywords.DataSource = SMSKeywordList

        Return MyBase.ShowDialog()
    End Function

    Private Sub AddKeywordToContent()
        ' Wraps the selected keyword's displayed Value in angle brackets and inserts it at the
        ' caret position.
        txtSMSContent.Text = txtSMSContent.Text.Insert(txtSMSContent.SelectionStart, "<" & lstKeywords.Text & ">")
    End Sub

    Private Sub btActivation_Click(sender As Object, e As EventArgs) Handles btActivation.Click
        ' This only changes the tracked entity; the flag is saved only when OK submits.
        ModelInfo.inactif = Not ModelInfo.inactif
        btActivation.Text = IIf(ModelInfo.inactif, "Activer", "Désactiver")
    End Sub

    Private Sub btOK_Click(sender As Object, e As EventArgs) Handles btOK.Click
        If String.IsNullOrEmpty(txtSMSContent.Text) OrElse String.IsNullOrEmpty(tbModelName.Text) Then
            SyvozaMessage.Show("Vous devez entrer tous les éléments du SMS", "Edition de modèle de SMS")
            ' Keeps the dialog open: btOK closes it only with the OK set at the end of this sub.
            DialogResult = DialogResult.None
            Exit Sub
        End If
        ModelInfo.contenu = txtSMSContent.Text
        ModelInfo.nom = tbModelName.Text

        ' The submit happens before the option update, which reads ModelInfo.id.
        db.SubmitChanges()

        ' If the box is checked and the model was not the default, it becomes the default. If it
        ' was the default, the setting is reset to 0 only when the model is now inactive. If the
        ' box is unchecked, a model that was the default is reset to 0.
        If chkModelBA.Checked Then
            If _isDefaultSMSModel Then
                If ModelInfo.inactif Then
                    gGlobalOptions.IdModelSMSBonAchat = 0
                    gGlobalOptions.Save()
                End If
            Else
                gGlobalOptions.IdModelSMSBonAchat = ModelInfo.id
                gGlobalOptions.Save()
            End If
        Else
            If _isDefaultSMSModel Then
                gGlobalOptions.IdModelSMSBonAchat = 0
                gGlobalOptions.Save()
            End If
        End If
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btAddKeyword_Click(sender As Object, e As EventArgs) Handles btAddKeyword.Click
        AddKeywordToContent()
    End Sub

    Private Sub lstKeywords_DoubleClick(sender As Object, e As EventArgs) Handles lstKeywords.DoubleClick
        AddKeywordToContent()
    End Sub

    Private Sub txtSMSContent_TextChanged(sender As Object, e As EventArgs) Handles txtSMSContent.TextChanged
        ' Text between square brackets is left out of the count and each CRLF counts as one
        ' character, so "Bonjour" plus a line break gives 8. A 200-character text shows (200 - 1) \
        ' 160 + 1 = 2 SMS, and a 160-character text 1 SMS.
        Dim nbrCars As Integer = Regex.Replace(txtSMSContent.Text, "\[.*?\]", "").Replace(vbCrLf, vbCr).Length
        lblNbrCars.Text = nbrCars.ToString()
        ' Integer division truncates toward zero, so empty text gives (0 - 1) \ 160 + 1 = 1 SMS.
        lblNbrSMS.Text = String.Format("({0} SMS)", (nbrCars - 1) \ 160 + 1)

    End Sub

End Class
