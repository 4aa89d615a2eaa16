<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class  frmSMSModelEdit
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
                If Not (db Is Nothing) Then
                    db.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbModelName = New System.Windows.Forms.TextBox()
        Me.btActivation = New System.Windows.Forms.Button()
        Me.txtSMSContent = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstKeywords = New System.Windows.Forms.ListBox()
        Me.btAddKeyword = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblNbrCars = New System.Windows.Forms.Label()
        Me.lblNbrSMS = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkModelBA = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCancel.Location = New System.Drawing.Point(359, 283)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 4
        Me.btCancel.Text = "&Annuler"
        '
        'btOK
        '
        Me.btOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btOK.Location = New System.Drawing.Point(445, 283)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 3
        Me.btOK.Text = "&Ok"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Nom du modèle"
        '
        'tbModelName
        '
        Me.tbModelName.Location = New System.Drawing.Point(111, 13)
        Me.tbModelName.MaxLength = 50
        Me.tbModelName.Name = "tbModelName"
        Me.tbModelName.Size = New System.Drawing.Size(211, 20)
        Me.tbModelName.TabIndex = 6
        '
        'btActivation
        '
        Me.btActivation.Location = New System.Drawing.Point(12, 283)
        Me.btActivation.Name = "btActivation"
        Me.btActivation.Size = New System.Drawing.Size(75, 23)
        Me.btActivation.TabIndex = 7
        Me.btActivation.Text = "Désactiver"
        Me.btActivation.UseVisualStyleBackColor = True
        '
        'txtSMSContent
        '
        Me.txtSMSContent.Location = New System.Drawing.Point(12, 85)
        Me.txtSMSContent.Multiline = True
        Me.txtSMSContent.Name = "txtSMSContent"
        Me.txtSMSContent.Size = New System.Drawing.Size(268, 160)
        Me.txtSMSContent.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Contenu"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(314, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Liste des mots clés"
        '
        'lstKeywords
        '
        Me.lstKeywords.FormattingEnabled = True
        Me.lstKeywords.Location = New System.Drawing.Point(317, 85)
        Me.lstKeywords.Name = "lstKeywords"
        Me.lstKeywords.Size = New System.Drawing.Size(203, 160)
        Me.lstKeywords.TabIndex = 12
        '
        'btAddKeyword
        '
        Me.btAddKeyword.Location = New System.Drawing.Point(286, 152)
        Me.btAddKeyword.Name = "btAddKeyword"
        Me.btAddKeyword.Size = New System.Drawing.Size(25, 25)
        Me.btAddKeyword.TabIndex = 13
        Me.btAddKeyword.Text = "<"
        Me.btAddKeyword.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 250)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Nombre de caractères:"
        '
        'lblNbrCars
        '
        Me.lblNbrCars.AutoSize = True
        Me.lblNbrCars.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNbrCars.Location = New System.Drawing.Point(140, 250)
        Me.lblNbrCars.Name = "lblNbrCars"
        Me.lblNbrCars.Size = New System.Drawing.Size(31, 13)
        Me.lblNbrCars.TabIndex = 15
        Me.lblNbrCars.Text = "XXX"
        Me.tTip.SetToolTip(Me.lblNbrCars, "Si vous avez des mots clés dans le contenu du modèle, le nombre de caractères de " &
        "chaque message sera différent.")
        '
        'lblNbrSMS
        '
        Me.lblNbrSMS.AutoSize = True
        Me.lblNbrSMS.Location = New System.Drawing.Point(174, 250)
        Me.lblNbrSMS.Name = "lblNbrSMS"
        Me.lblNbrSMS.Size = New System.Drawing.Size(53, 13)
        Me.lblNbrSMS.TabIndex = 16
        Me.lblNbrSMS.Text = "({0} SMS)"
        Me.tTip.SetToolTip(Me.lblNbrSMS, "Si vous avez des mots clés dans le contenu du modèle, le nombre de caractères de " &
        "chaque message sera différent.")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 267)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(289, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "(*) Ce chiffre ne prend PAS en compte la taille des mots clés"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(122, 249)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 9)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "(*)"
        '
        'chkModelBA
        '
        Me.chkModelBA.AutoSize = True
        Me.chkModelBA.Location = New System.Drawing.Point(16, 44)
        Me.chkModelBA.Name = "chkModelBA"
        Me.chkModelBA.Size = New System.Drawing.Size(368, 17)
        Me.chkModelBA.TabIndex = 19
        Me.chkModelBA.Text = "Modèle à utiliser pour l'envoi de SMS lors de la création d'un bon d'achat"
        Me.chkModelBA.UseVisualStyleBackColor = True
        '
        'frmSMSModelEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 312)
        Me.Controls.Add(Me.chkModelBA)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblNbrSMS)
        Me.Controls.Add(Me.lblNbrCars)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btAddKeyword)
        Me.Controls.Add(Me.lstKeywords)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSMSContent)
        Me.Controls.Add(Me.btActivation)
        Me.Controls.Add(Me.tbModelName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Name = "frmSMSModelEdit"
        Me.Text = "Edition de modèle de SMS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbModelName As System.Windows.Forms.TextBox
    Friend WithEvents btActivation As System.Windows.Forms.Button
    Friend WithEvents txtSMSContent As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstKeywords As System.Windows.Forms.ListBox
    Friend WithEvents btAddKeyword As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNbrCars As System.Windows.Forms.Label
    Friend WithEvents lblNbrSMS As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkModelBA As CheckBox
End Class
