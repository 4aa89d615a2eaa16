<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFidelInfo
    Inherits Syvoza.slBase.frmBaseDlg

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNomT = New System.Windows.Forms.Label()
        Me.lblNom = New System.Windows.Forms.Label()
        Me.lblAdresseT = New System.Windows.Forms.Label()
        Me.lblAdresse = New System.Windows.Forms.Label()
        Me.lblTelT = New System.Windows.Forms.Label()
        Me.lblTel = New System.Windows.Forms.Label()
        Me.lblMobileT = New System.Windows.Forms.Label()
        Me.lblMobile = New System.Windows.Forms.Label()
        Me.lblEmailT = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblCreationT = New System.Windows.Forms.Label()
        Me.lblCreation = New System.Windows.Forms.Label()
        Me.lblPassagesT = New System.Windows.Forms.Label()
        Me.lblPassages = New System.Windows.Forms.Label()
        Me.lblArticlesT = New System.Windows.Forms.Label()
        Me.lblArticles = New System.Windows.Forms.Label()
        Me.lblMontantT = New System.Windows.Forms.Label()
        Me.lblMontant = New System.Windows.Forms.Label()
        Me.lblStatutT = New System.Windows.Forms.Label()
        Me.lblStatut = New System.Windows.Forms.Label()
        Me.lblFormuleT = New System.Windows.Forms.Label()
        Me.lblFormule = New System.Windows.Forms.Label()
        Me.lblRemiseT = New System.Windows.Forms.Label()
        Me.lblRemise = New System.Windows.Forms.Label()
        Me.lblUtilisablesT = New System.Windows.Forms.Label()
        Me.lblDepassesT = New System.Windows.Forms.Label()
        Me.lbBonsUtilisables = New System.Windows.Forms.ListBox()
        Me.lbBonsDepasses = New System.Windows.Forms.ListBox()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btRetry = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNomT
        '
        Me.lblNomT.Name = "lblNomT"
        Me.lblNomT.Location = New System.Drawing.Point(12, 12)
        Me.lblNomT.Size = New System.Drawing.Size(132, 17)
        Me.lblNomT.Text = "Client :"
        '
        'lblNom
        '
        Me.lblNom.Name = "lblNom"
        Me.lblNom.Location = New System.Drawing.Point(150, 12)
        Me.lblNom.Size = New System.Drawing.Size(298, 17)
        '
        'lblAdresseT
        '
        Me.lblAdresseT.Name = "lblAdresseT"
        Me.lblAdresseT.Location = New System.Drawing.Point(12, 32)
        Me.lblAdresseT.Size = New System.Drawing.Size(132, 17)
        Me.lblAdresseT.Text = "Adresse :"
        '
        'lblAdresse
        '
        Me.lblAdresse.Name = "lblAdresse"
        Me.lblAdresse.Location = New System.Drawing.Point(150, 32)
        Me.lblAdresse.Size = New System.Drawing.Size(298, 65)
        '
        'lblTelT
        '
        Me.lblTelT.Name = "lblTelT"
        Me.lblTelT.Location = New System.Drawing.Point(12, 100)
        Me.lblTelT.Size = New System.Drawing.Size(132, 17)
        Me.lblTelT.Text = "Téléphone :"
        '
        'lblTel
        '
        Me.lblTel.Name = "lblTel"
        Me.lblTel.Location = New System.Drawing.Point(150, 100)
        Me.lblTel.Size = New System.Drawing.Size(298, 17)
        '
        'lblMobileT
        '
        Me.lblMobileT.Name = "lblMobileT"
        Me.lblMobileT.Location = New System.Drawing.Point(12, 120)
        Me.lblMobileT.Size = New System.Drawing.Size(132, 17)
        Me.lblMobileT.Text = "Mobile :"
        '
        'lblMobile
        '
        Me.lblMobile.Name = "lblMobile"
        Me.lblMobile.Location = New System.Drawing.Point(150, 120)
        Me.lblMobile.Size = New System.Drawing.Size(298, 17)
        '
        'lblEmailT
        '
        Me.lblEmailT.Name = "lblEmailT"
        Me.lblEmailT.Location = New System.Drawing.Point(12, 140)
        Me.lblEmailT.Size = New System.Drawing.Size(132, 17)
        Me.lblEmailT.Text = "E-mail :"
        '
        'lblEmail
        '
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Location = New System.Drawing.Point(150, 140)
        Me.lblEmail.Size = New System.Drawing.Size(298, 17)
        '
        'lblCreationT
        '
        Me.lblCreationT.Name = "lblCreationT"
        Me.lblCreationT.Location = New System.Drawing.Point(12, 160)
        Me.lblCreationT.Size = New System.Drawing.Size(132, 17)
        Me.lblCreationT.Text = "Créée le :"
        '
        'lblCreation
        '
        Me.lblCreation.Name = "lblCreation"
        Me.lblCreation.Location = New System.Drawing.Point(150, 160)
        Me.lblCreation.Size = New System.Drawing.Size(298, 17)
        '
        'lblPassagesT
        '
        Me.lblPassagesT.Name = "lblPassagesT"
        Me.lblPassagesT.Location = New System.Drawing.Point(12, 180)
        Me.lblPassagesT.Size = New System.Drawing.Size(132, 17)
        Me.lblPassagesT.Text = "Passages :"
        '
        'lblPassages
        '
        Me.lblPassages.Name = "lblPassages"
        Me.lblPassages.Location = New System.Drawing.Point(150, 180)
        Me.lblPassages.Size = New System.Drawing.Size(298, 17)
        '
        'lblArticlesT
        '
        Me.lblArticlesT.Name = "lblArticlesT"
        Me.lblArticlesT.Location = New System.Drawing.Point(12, 200)
        Me.lblArticlesT.Size = New System.Drawing.Size(132, 17)
        Me.lblArticlesT.Text = "Articles :"
        '
        'lblArticles
        '
        Me.lblArticles.Name = "lblArticles"
        Me.lblArticles.Location = New System.Drawing.Point(150, 200)
        Me.lblArticles.Size = New System.Drawing.Size(298, 17)
        '
        'lblMontantT
        '
        Me.lblMontantT.Name = "lblMontantT"
        Me.lblMontantT.Location = New System.Drawing.Point(12, 220)
        Me.lblMontantT.Size = New System.Drawing.Size(132, 17)
        Me.lblMontantT.Text = "Montant des achats :"
        '
        'lblMontant
        '
        Me.lblMontant.Name = "lblMontant"
        Me.lblMontant.Location = New System.Drawing.Point(150, 220)
        Me.lblMontant.Size = New System.Drawing.Size(298, 17)
        '
        'lblStatutT
        '
        Me.lblStatutT.Name = "lblStatutT"
        Me.lblStatutT.Location = New System.Drawing.Point(12, 240)
        Me.lblStatutT.Size = New System.Drawing.Size(132, 17)
        Me.lblStatutT.Text = "Fidélité :"
        '
        'lblStatut
        '
        Me.lblStatut.Name = "lblStatut"
        Me.lblStatut.Location = New System.Drawing.Point(150, 240)
        Me.lblStatut.Size = New System.Drawing.Size(298, 17)
        '
        'lblFormuleT
        '
        Me.lblFormuleT.Name = "lblFormuleT"
        Me.lblFormuleT.Location = New System.Drawing.Point(12, 260)
        Me.lblFormuleT.Size = New System.Drawing.Size(132, 17)
        Me.lblFormuleT.Text = "Formule :"
        '
        'lblFormule
        '
        Me.lblFormule.Name = "lblFormule"
        Me.lblFormule.Location = New System.Drawing.Point(150, 260)
        Me.lblFormule.Size = New System.Drawing.Size(298, 17)
        '
        'lblRemiseT
        '
        Me.lblRemiseT.Name = "lblRemiseT"
        Me.lblRemiseT.Location = New System.Drawing.Point(12, 280)
        Me.lblRemiseT.Size = New System.Drawing.Size(132, 17)
        Me.lblRemiseT.Text = "Remise :"
        '
        'lblRemise
        '
        Me.lblRemise.Name = "lblRemise"
        Me.lblRemise.Location = New System.Drawing.Point(150, 280)
        Me.lblRemise.Size = New System.Drawing.Size(298, 17)
        '
        'lblUtilisablesT
        '
        Me.lblUtilisablesT.Name = "lblUtilisablesT"
        Me.lblUtilisablesT.Location = New System.Drawing.Point(12, 305)
        Me.lblUtilisablesT.Size = New System.Drawing.Size(212, 17)
        Me.lblUtilisablesT.Text = "Bons d'achat utilisables :"
        '
        'lblDepassesT
        '
        Me.lblDepassesT.Name = "lblDepassesT"
        Me.lblDepassesT.Location = New System.Drawing.Point(236, 305)
        Me.lblDepassesT.Size = New System.Drawing.Size(212, 17)
        Me.lblDepassesT.Text = "Bons d'achat expirés :"
        '
        'lbBonsUtilisables
        '
        Me.lbBonsUtilisables.Name = "lbBonsUtilisables"
        Me.lbBonsUtilisables.Location = New System.Drawing.Point(12, 323)
        Me.lbBonsUtilisables.Size = New System.Drawing.Size(212, 82)
        Me.lbBonsUtilisables.IntegralHeight = False
        Me.lbBonsUtilisables.TabIndex = 3
        '
        'lbBonsDepasses
        '
        Me.lbBonsDepasses.Name = "lbBonsDepasses"
        Me.lbBonsDepasses.Location = New System.Drawing.Point(236, 323)
        Me.lbBonsDepasses.Size = New System.Drawing.Size(212, 82)
        Me.lbBonsDepasses.IntegralHeight = False
        Me.lbBonsDepasses.TabIndex = 4
        '
        'btOK
        '
        Me.btOK.Name = "btOK"
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.Location = New System.Drawing.Point(104, 417)
        Me.btOK.Size = New System.Drawing.Size(110, 27)
        Me.btOK.TabIndex = 0
        Me.btOK.Text = "Valider"
        '
        'btCancel
        '
        Me.btCancel.Name = "btCancel"
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(222, 417)
        Me.btCancel.Size = New System.Drawing.Size(110, 27)
        Me.btCancel.TabIndex = 1
        Me.btCancel.Text = "Annuler"
        '
        'btRetry
        '
        Me.btRetry.Name = "btRetry"
        Me.btRetry.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btRetry.Location = New System.Drawing.Point(340, 417)
        Me.btRetry.Size = New System.Drawing.Size(110, 27)
        Me.btRetry.TabIndex = 2
        Me.btRetry.Text = "Pas ce client"
        '
        'frmFidelInfo
        '
        Me.AcceptButton = Me.btOK
        Me.CancelButton = Me.btCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 456)
        Me.Controls.Add(Me.btRetry)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.lbBonsDepasses)
        Me.Controls.Add(Me.lbBonsUtilisables)
        Me.Controls.Add(Me.lblDepassesT)
        Me.Controls.Add(Me.lblUtilisablesT)
        Me.Controls.Add(Me.lblRemise)
        Me.Controls.Add(Me.lblRemiseT)
        Me.Controls.Add(Me.lblFormule)
        Me.Controls.Add(Me.lblFormuleT)
        Me.Controls.Add(Me.lblStatut)
        Me.Controls.Add(Me.lblStatutT)
        Me.Controls.Add(Me.lblMontant)
        Me.Controls.Add(Me.lblMontantT)
        Me.Controls.Add(Me.lblArticles)
        Me.Controls.Add(Me.lblArticlesT)
        Me.Controls.Add(Me.lblPassages)
        Me.Controls.Add(Me.lblPassagesT)
        Me.Controls.Add(Me.lblCreation)
        Me.Controls.Add(Me.lblCreationT)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblEmailT)
        Me.Controls.Add(Me.lblMobile)
        Me.Controls.Add(Me.lblMobileT)
        Me.Controls.Add(Me.lblTel)
        Me.Controls.Add(Me.lblTelT)
        Me.Controls.Add(Me.lblAdresse)
        Me.Controls.Add(Me.lblAdresseT)
        Me.Controls.Add(Me.lblNom)
        Me.Controls.Add(Me.lblNomT)
        Me.Name = "frmFidelInfo"
        Me.Text = "Carte de fidélité"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblNomT As System.Windows.Forms.Label
    Friend WithEvents lblNom As System.Windows.Forms.Label
    Friend WithEvents lblAdresseT As System.Windows.Forms.Label
    Friend WithEvents lblAdresse As System.Windows.Forms.Label
    Friend WithEvents lblTelT As System.Windows.Forms.Label
    Friend WithEvents lblTel As System.Windows.Forms.Label
    Friend WithEvents lblMobileT As System.Windows.Forms.Label
    Friend WithEvents lblMobile As System.Windows.Forms.Label
    Friend WithEvents lblEmailT As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblCreationT As System.Windows.Forms.Label
    Friend WithEvents lblCreation As System.Windows.Forms.Label
    Friend WithEvents lblPassagesT As System.Windows.Forms.Label
    Friend WithEvents lblPassages As System.Windows.Forms.Label
    Friend WithEvents lblArticlesT As System.Windows.Forms.Label
    Friend WithEvents lblArticles As System.Windows.Forms.Label
    Friend WithEvents lblMontantT As System.Windows.Forms.Label
    Friend WithEvents lblMontant As System.Windows.Forms.Label
    Friend WithEvents lblStatutT As System.Windows.Forms.Label
    Friend WithEvents lblStatut As System.Windows.Forms.Label
    Friend WithEvents lblFormuleT As System.Windows.Forms.Label
    Friend WithEvents lblFormule As System.Windows.Forms.Label
    Friend WithEvents lblRemiseT As System.Windows.Forms.Label
    Friend WithEvents lblRemise As System.Windows.Forms.Label
    Friend WithEvents lblUtilisablesT As System.Windows.Forms.Label
    Friend WithEvents lblDepassesT As System.Windows.Forms.Label
    Friend WithEvents lbBonsUtilisables As System.Windows.Forms.ListBox
    Friend WithEvents lbBonsDepasses As System.Windows.Forms.ListBox
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btRetry As System.Windows.Forms.Button

End Class
