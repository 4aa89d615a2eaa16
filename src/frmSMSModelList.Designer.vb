<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSMSModelList
    Inherits slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lstSMSModel = New System.Windows.Forms.ListBox()
        Me.txtSMSContent = New System.Windows.Forms.TextBox()
        Me.chkDelaySend = New System.Windows.Forms.CheckBox()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpTime = New System.Windows.Forms.DateTimePicker()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlDelaySend = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbBatchName = New System.Windows.Forms.TextBox()
        Me.chkDisplayInactive = New System.Windows.Forms.CheckBox()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btSend = New System.Windows.Forms.Button()
        Me.btEditSMSModel = New System.Windows.Forms.Button()
        Me.btAddSMSModel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblNoAccount = New System.Windows.Forms.Label()
        Me.pnlSend = New System.Windows.Forms.Panel()
        Me.pnlDelaySend.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlSend.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstSMSModel
        '
        Me.lstSMSModel.FormattingEnabled = True
        Me.lstSMSModel.Location = New System.Drawing.Point(10, 19)
        Me.lstSMSModel.Name = "lstSMSModel"
        Me.lstSMSModel.Size = New System.Drawing.Size(158, 160)
        Me.lstSMSModel.TabIndex = 0
        '
        'txtSMSContent
        '
        Me.txtSMSContent.Location = New System.Drawing.Point(180, 19)
        Me.txtSMSContent.Multiline = True
        Me.txtSMSContent.Name = "txtSMSContent"
        Me.txtSMSContent.ReadOnly = True
        Me.txtSMSContent.Size = New System.Drawing.Size(239, 160)
        Me.txtSMSContent.TabIndex = 2
        '
        'chkDelaySend
        '
        Me.chkDelaySend.AutoSize = True
        Me.chkDelaySend.Location = New System.Drawing.Point(6, 42)
        Me.chkDelaySend.Name = "chkDelaySend"
        Me.chkDelaySend.Size = New System.Drawing.Size(108, 17)
        Me.chkDelaySend.TabIndex = 3
        Me.chkDelaySend.Text = "Envoi programmé"
        Me.chkDelaySend.UseVisualStyleBackColor = True
        '
        'dtpDate
        '
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(57, 6)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(102, 20)
        Me.dtpDate.TabIndex = 4
        '
        'dtpTime
        '
        Me.dtpTime.CustomFormat = "HH:mm"
        Me.dtpTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTime.Location = New System.Drawing.Point(230, 6)
        Me.dtpTime.Name = "dtpTime"
        Me.dtpTime.Size = New System.Drawing.Size(75, 20)
        Me.dtpTime.TabIndex = 5
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(19, 10)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(30, 13)
        Me.lblDate.TabIndex = 6
        Me.lblDate.Text = "Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(188, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Heure"
        '
        'pnlDelaySend
        '
        Me.pnlDelaySend.Controls.Add(Me.dtpDate)
        Me.pnlDelaySend.Controls.Add(Me.Label3)
        Me.pnlDelaySend.Controls.Add(Me.dtpTime)
        Me.pnlDelaySend.Controls.Add(Me.lblDate)
        Me.pnlDelaySend.Location = New System.Drawing.Point(120, 34)
        Me.pnlDelaySend.Name = "pnlDelaySend"
        Me.pnlDelaySend.Size = New System.Drawing.Size(316, 35)
        Me.pnlDelaySend.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Nom à donner à cet envoi"
        '
        'tbBatchName
        '
        Me.tbBatchName.Location = New System.Drawing.Point(142, 6)
        Me.tbBatchName.MaxLength = 50
        Me.tbBatchName.Name = "tbBatchName"
        Me.tbBatchName.Size = New System.Drawing.Size(283, 20)
        Me.tbBatchName.TabIndex = 10
        '
        'chkDisplayInactive
        '
        Me.chkDisplayInactive.AutoSize = True
        Me.chkDisplayInactive.Location = New System.Drawing.Point(10, 185)
        Me.chkDisplayInactive.Name = "chkDisplayInactive"
        Me.chkDisplayInactive.Size = New System.Drawing.Size(156, 17)
        Me.chkDisplayInactive.TabIndex = 13
        Me.chkDisplayInactive.Text = "Afficher les modèles inactifs"
        Me.chkDisplayInactive.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCancel.Location = New System.Drawing.Point(289, 317)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 15
        Me.btCancel.Text = "&Annuler"
        '
        'btSend
        '
        Me.btSend.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btSend.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btSend.Location = New System.Drawing.Point(370, 317)
        Me.btSend.Name = "btSend"
        Me.btSend.Size = New System.Drawing.Size(75, 23)
        Me.btSend.TabIndex = 14
        Me.btSend.Text = "Envoyer"
        '
        'btEditSMSModel
        '
        Me.btEditSMSModel.Location = New System.Drawing.Point(344, 181)
        Me.btEditSMSModel.Name = "btEditSMSModel"
        Me.btEditSMSModel.Size = New System.Drawing.Size(75, 23)
        Me.btEditSMSModel.TabIndex = 16
        Me.btEditSMSModel.Text = "Modifier"
        Me.btEditSMSModel.UseVisualStyleBackColor = True
        '
        'btAddSMSModel
        '
        Me.btAddSMSModel.Location = New System.Drawing.Point(10, 210)
        Me.btAddSMSModel.Name = "btAddSMSModel"
        Me.btAddSMSModel.Size = New System.Drawing.Size(117, 23)
        Me.btAddSMSModel.TabIndex = 17
        Me.btAddSMSModel.Text = "Ajouter un modèle"
        Me.btAddSMSModel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstSMSModel)
        Me.GroupBox1.Controls.Add(Me.txtSMSContent)
        Me.GroupBox1.Controls.Add(Me.btEditSMSModel)
        Me.GroupBox1.Controls.Add(Me.btAddSMSModel)
        Me.GroupBox1.Controls.Add(Me.chkDisplayInactive)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 239)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Modèle"
        '
        'lblNoAccount
        '
        Me.lblNoAccount.ForeColor = System.Drawing.Color.Red
        Me.lblNoAccount.Location = New System.Drawing.Point(15, 314)
        Me.lblNoAccount.Name = "lblNoAccount"
        Me.lblNoAccount.Size = New System.Drawing.Size(268, 43)
        Me.lblNoAccount.TabIndex = 21
        Me.lblNoAccount.Text = "Vous devez être abonné au service avant de pouvoir envoyer un SMS." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Veuillez cont" &
    "acter Syvoza pour plus d'informations." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'pnlSend
        '
        Me.pnlSend.Controls.Add(Me.Label2)
        Me.pnlSend.Controls.Add(Me.chkDelaySend)
        Me.pnlSend.Controls.Add(Me.pnlDelaySend)
        Me.pnlSend.Controls.Add(Me.tbBatchName)
        Me.pnlSend.Location = New System.Drawing.Point(11, 1)
        Me.pnlSend.Name = "pnlSend"
        Me.pnlSend.Size = New System.Drawing.Size(444, 72)
        Me.pnlSend.TabIndex = 22
        '
        'frmSMSModelList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(457, 359)
        Me.Controls.Add(Me.pnlSend)
        Me.Controls.Add(Me.lblNoAccount)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btSend)
        Me.Name = "frmSMSModelList"
        Me.Text = "Envoi de SMS"
        Me.pnlDelaySend.ResumeLayout(False)
        Me.pnlDelaySend.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlSend.ResumeLayout(False)
        Me.pnlSend.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstSMSModel As System.Windows.Forms.ListBox
    Friend WithEvents txtSMSContent As System.Windows.Forms.TextBox
    Friend WithEvents chkDelaySend As System.Windows.Forms.CheckBox
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlDelaySend As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbBatchName As System.Windows.Forms.TextBox
    Friend WithEvents chkDisplayInactive As System.Windows.Forms.CheckBox
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btSend As System.Windows.Forms.Button
    Friend WithEvents btEditSMSModel As System.Windows.Forms.Button
    Friend WithEvents btAddSMSModel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoAccount As System.Windows.Forms.Label
    Friend WithEvents pnlSend As System.Windows.Forms.Panel
End Class
