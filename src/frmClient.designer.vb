<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClient
    Inherits slBase.frmBaseDlg

#Region " Windows Form Designer generated code "

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmClient))
        Me.err = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblDateCrea = New C1.Win.C1Input.C1Label()
        Me.btDetails = New System.Windows.Forms.Button()
        Me.pnlTauxFixe = New System.Windows.Forms.Panel()
        Me.cbTauxFixe = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbNumInterne = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbMoisNaiss = New C1.Win.C1Input.C1TextBox()
        Me.tbJourNaiss = New C1.Win.C1Input.C1TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbAnneeNaiss = New C1.Win.C1Input.C1TextBox()
        Me.tbTelMobile = New System.Windows.Forms.TextBox()
        Me.lblMobile = New System.Windows.Forms.Label()
        Me.tbAdresse2 = New C1.Win.C1Input.C1TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btPrint = New System.Windows.Forms.Button()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.tbVille = New C1.Win.C1Input.C1TextBox()
        Me.tbCodePostal = New C1.Win.C1Input.C1TextBox()
        Me.tbAdresse = New C1.Win.C1Input.C1TextBox()
        Me.tbNom = New C1.Win.C1Input.C1TextBox()
        Me.lblNumFidel = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.tbTel = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tbPays = New System.Windows.Forms.TextBox()
        Me.tbObs = New System.Windows.Forms.TextBox()
        Me.tbPrenom = New System.Windows.Forms.TextBox()
        Me.cbIntitule = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblVille = New System.Windows.Forms.Label()
        Me.lblCP = New System.Windows.Forms.Label()
        Me.lblAdr = New System.Windows.Forms.Label()
        Me.lblTel = New System.Windows.Forms.Label()
        Me.lblPrenom = New System.Windows.Forms.Label()
        Me.lblNom = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbNaissInvisible = New C1.Win.C1Input.C1TextBox()
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer()
        Me.chkOptinMail = New System.Windows.Forms.CheckBox()
        Me.chkOptInSMS = New System.Windows.Forms.CheckBox()
        Me.lblInvalidMobile = New System.Windows.Forms.Label()
        Me.pbMailValidation = New System.Windows.Forms.PictureBox()
        Me.btValidateMail = New System.Windows.Forms.Button()
        Me.pbMobileValidation = New System.Windows.Forms.PictureBox()
        CType(Me.err, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDateCrea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTauxFixe.SuspendLayout()
        CType(Me.tbMoisNaiss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbJourNaiss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbAnneeNaiss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbAdresse2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbVille, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbCodePostal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbAdresse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbNaissInvisible, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        CType(Me.pbMailValidation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMobileValidation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'err
        '
        Me.err.ContainerControl = Me
        '
        'lblDateCrea
        '
        Me.lblDateCrea.BackColor = System.Drawing.Color.Transparent
        Me.lblDateCrea.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblDateCrea.DataType = GetType(Date)
        resources.ApplyResources(Me.lblDateCrea, "lblDateCrea")
        Me.lblDateCrea.ForeColor = System.Drawing.Color.Black
        Me.lblDateCrea.Name = "lblDateCrea"
        '
        'btDetails
        '
        resources.ApplyResources(Me.btDetails, "btDetails")
        Me.btDetails.Name = "btDetails"
        '
        'pnlTauxFixe
        '
        Me.pnlTauxFixe.Controls.Add(Me.cbTauxFixe)
        Me.pnlTauxFixe.Controls.Add(Me.Label16)
        resources.ApplyResources(Me.pnlTauxFixe, "pnlTauxFixe")
        Me.pnlTauxFixe.Name = "pnlTauxFixe"
        '
        'cbTauxFixe
        '
        Me.cbTauxFixe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTauxFixe.FormattingEnabled = True
        resources.ApplyResources(Me.cbTauxFixe, "cbTauxFixe")
        Me.cbTauxFixe.Name = "cbTauxFixe"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'tbNumInterne
        '
        resources.ApplyResources(Me.tbNumInterne, "tbNumInterne")
        Me.tbNumInterne.Name = "tbNumInterne"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'tbMoisNaiss
        '
        resources.ApplyResources(Me.tbMoisNaiss, "tbMoisNaiss")
        Me.tbMoisNaiss.DataType = GetType(Short)
        Me.tbMoisNaiss.Name = "tbMoisNaiss"
        '
        'tbJourNaiss
        '
        resources.ApplyResources(Me.tbJourNaiss, "tbJourNaiss")
        Me.tbJourNaiss.DataType = GetType(Short)
        Me.tbJourNaiss.Name = "tbJourNaiss"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tbAnneeNaiss
        '
        resources.ApplyResources(Me.tbAnneeNaiss, "tbAnneeNaiss")
        Me.tbAnneeNaiss.DataType = GetType(Short)
        Me.tbAnneeNaiss.Name = "tbAnneeNaiss"
        '
        'tbTelMobile
        '
        resources.ApplyResources(Me.tbTelMobile, "tbTelMobile")
        Me.tbTelMobile.Name = "tbTelMobile"
        '
        'lblMobile
        '
        resources.ApplyResources(Me.lblMobile, "lblMobile")
        Me.lblMobile.Name = "lblMobile"
        '
        'tbAdresse2
        '
        resources.ApplyResources(Me.tbAdresse2, "tbAdresse2")
        Me.tbAdresse2.Name = "tbAdresse2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btPrint
        '
        resources.ApplyResources(Me.btPrint, "btPrint")
        Me.btPrint.Name = "btPrint"
        '
        'tbEmail
        '
        resources.ApplyResources(Me.tbEmail, "tbEmail")
        Me.tbEmail.Name = "tbEmail"
        '
        'lblMail
        '
        resources.ApplyResources(Me.lblMail, "lblMail")
        Me.lblMail.Name = "lblMail"
        '
        'tbVille
        '
        resources.ApplyResources(Me.tbVille, "tbVille")
        Me.tbVille.Name = "tbVille"
        '
        'tbCodePostal
        '
        resources.ApplyResources(Me.tbCodePostal, "tbCodePostal")
        Me.tbCodePostal.Name = "tbCodePostal"
        '
        'tbAdresse
        '
        resources.ApplyResources(Me.tbAdresse, "tbAdresse")
        Me.tbAdresse.Name = "tbAdresse"
        '
        'tbNom
        '
        resources.ApplyResources(Me.tbNom, "tbNom")
        Me.tbNom.ErrorInfo.ShowErrorMessage = CType(resources.GetObject("tbNom.ErrorInfo.ShowErrorMessage"), Boolean)
        Me.tbNom.Name = "tbNom"
        '
        'lblNumFidel
        '
        resources.ApplyResources(Me.lblNumFidel, "lblNumFidel")
        Me.lblNumFidel.Name = "lblNumFidel"
        '
        'btOK
        '
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'tbTel
        '
        resources.ApplyResources(Me.tbTel, "tbTel")
        Me.tbTel.Name = "tbTel"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'tbPays
        '
        resources.ApplyResources(Me.tbPays, "tbPays")
        Me.tbPays.Name = "tbPays"
        '
        'tbObs
        '
        resources.ApplyResources(Me.tbObs, "tbObs")
        Me.tbObs.Name = "tbObs"
        '
        'tbPrenom
        '
        resources.ApplyResources(Me.tbPrenom, "tbPrenom")
        Me.tbPrenom.Name = "tbPrenom"
        '
        'cbIntitule
        '
        Me.cbIntitule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbIntitule, "cbIntitule")
        Me.cbIntitule.Name = "cbIntitule"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'lblVille
        '
        resources.ApplyResources(Me.lblVille, "lblVille")
        Me.lblVille.Name = "lblVille"
        '
        'lblCP
        '
        resources.ApplyResources(Me.lblCP, "lblCP")
        Me.lblCP.Name = "lblCP"
        '
        'lblAdr
        '
        resources.ApplyResources(Me.lblAdr, "lblAdr")
        Me.lblAdr.Name = "lblAdr"
        '
        'lblTel
        '
        resources.ApplyResources(Me.lblTel, "lblTel")
        Me.lblTel.Name = "lblTel"
        '
        'lblPrenom
        '
        resources.ApplyResources(Me.lblPrenom, "lblPrenom")
        Me.lblPrenom.Name = "lblPrenom"
        '
        'lblNom
        '
        resources.ApplyResources(Me.lblNom, "lblNom")
        Me.lblNom.Name = "lblNom"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tbNaissInvisible
        '
        resources.ApplyResources(Me.tbNaissInvisible, "tbNaissInvisible")
        Me.tbNaissInvisible.DataType = GetType(Short)
        Me.tbNaissInvisible.Name = "tbNaissInvisible"
        '
        'C1Sizer1
        '
        Me.C1Sizer1.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.C1Sizer1.Controls.Add(Me.pbMobileValidation)
        Me.C1Sizer1.Controls.Add(Me.chkOptinMail)
        Me.C1Sizer1.Controls.Add(Me.chkOptInSMS)
        Me.C1Sizer1.Controls.Add(Me.lblInvalidMobile)
        Me.C1Sizer1.Controls.Add(Me.pbMailValidation)
        Me.C1Sizer1.Controls.Add(Me.btValidateMail)
        Me.C1Sizer1.Controls.Add(Me.Label1)
        Me.C1Sizer1.Controls.Add(Me.lblDateCrea)
        Me.C1Sizer1.Controls.Add(Me.lblNom)
        Me.C1Sizer1.Controls.Add(Me.lblPrenom)
        Me.C1Sizer1.Controls.Add(Me.lblTel)
        Me.C1Sizer1.Controls.Add(Me.pnlTauxFixe)
        Me.C1Sizer1.Controls.Add(Me.lblAdr)
        Me.C1Sizer1.Controls.Add(Me.tbNumInterne)
        Me.C1Sizer1.Controls.Add(Me.lblCP)
        Me.C1Sizer1.Controls.Add(Me.Label15)
        Me.C1Sizer1.Controls.Add(Me.lblVille)
        Me.C1Sizer1.Controls.Add(Me.Label14)
        Me.C1Sizer1.Controls.Add(Me.Label8)
        Me.C1Sizer1.Controls.Add(Me.tbMoisNaiss)
        Me.C1Sizer1.Controls.Add(Me.Label9)
        Me.C1Sizer1.Controls.Add(Me.tbJourNaiss)
        Me.C1Sizer1.Controls.Add(Me.Label10)
        Me.C1Sizer1.Controls.Add(Me.Label13)
        Me.C1Sizer1.Controls.Add(Me.Label11)
        Me.C1Sizer1.Controls.Add(Me.Label7)
        Me.C1Sizer1.Controls.Add(Me.cbIntitule)
        Me.C1Sizer1.Controls.Add(Me.tbAnneeNaiss)
        Me.C1Sizer1.Controls.Add(Me.tbPrenom)
        Me.C1Sizer1.Controls.Add(Me.tbTelMobile)
        Me.C1Sizer1.Controls.Add(Me.tbObs)
        Me.C1Sizer1.Controls.Add(Me.lblMobile)
        Me.C1Sizer1.Controls.Add(Me.tbPays)
        Me.C1Sizer1.Controls.Add(Me.tbAdresse2)
        Me.C1Sizer1.Controls.Add(Me.Label12)
        Me.C1Sizer1.Controls.Add(Me.Label5)
        Me.C1Sizer1.Controls.Add(Me.tbTel)
        Me.C1Sizer1.Controls.Add(Me.btPrint)
        Me.C1Sizer1.Controls.Add(Me.btCancel)
        Me.C1Sizer1.Controls.Add(Me.tbEmail)
        Me.C1Sizer1.Controls.Add(Me.btOK)
        Me.C1Sizer1.Controls.Add(Me.lblMail)
        Me.C1Sizer1.Controls.Add(Me.lblNumFidel)
        Me.C1Sizer1.Controls.Add(Me.tbVille)
        Me.C1Sizer1.Controls.Add(Me.tbNom)
        Me.C1Sizer1.Controls.Add(Me.tbCodePostal)
        Me.C1Sizer1.Controls.Add(Me.tbAdresse)
        Me.C1Sizer1.Controls.Add(Me.btDetails)
        resources.ApplyResources(Me.C1Sizer1, "C1Sizer1")
        Me.C1Sizer1.GridDefinition = "99.1902834008097:False:False;" & vbTab & "98.9556135770235:False:False;"
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.SplitterWidth = 2
        '
        'chkOptinMail
        '
        resources.ApplyResources(Me.chkOptinMail, "chkOptinMail")
        Me.chkOptinMail.Name = "chkOptinMail"
        Me.tTip.SetToolTip(Me.chkOptinMail, resources.GetString("chkOptinMail.ToolTip"))
        Me.chkOptinMail.UseVisualStyleBackColor = True
        '
        'chkOptInSMS
        '
        resources.ApplyResources(Me.chkOptInSMS, "chkOptInSMS")
        Me.chkOptInSMS.Name = "chkOptInSMS"
        Me.tTip.SetToolTip(Me.chkOptInSMS, resources.GetString("chkOptInSMS.ToolTip"))
        Me.chkOptInSMS.UseVisualStyleBackColor = True
        '
        'lblInvalidMobile
        '
        resources.ApplyResources(Me.lblInvalidMobile, "lblInvalidMobile")
        Me.lblInvalidMobile.ForeColor = System.Drawing.Color.Red
        Me.lblInvalidMobile.Name = "lblInvalidMobile"
        Me.tTip.SetToolTip(Me.lblInvalidMobile, resources.GetString("lblInvalidMobile.ToolTip"))
        '
        'pbMailValidation
        '
        Me.pbMailValidation.BackgroundImage = My.Resources.Resources.button_ok
        resources.ApplyResources(Me.pbMailValidation, "pbMailValidation")
        Me.pbMailValidation.Name = "pbMailValidation"
        Me.pbMailValidation.TabStop = False
        Me.tTip.SetToolTip(Me.pbMailValidation, resources.GetString("pbMailValidation.ToolTip"))
        '
        'btValidateMail
        '
        resources.ApplyResources(Me.btValidateMail, "btValidateMail")
        Me.btValidateMail.Name = "btValidateMail"
        Me.tTip.SetToolTip(Me.btValidateMail, resources.GetString("btValidateMail.ToolTip"))
        Me.btValidateMail.UseVisualStyleBackColor = True
        '
        'pbMobileValidation
        '
        Me.pbMobileValidation.BackgroundImage = My.Resources.Resources.button_ok
        resources.ApplyResources(Me.pbMobileValidation, "pbMobileValidation")
        Me.pbMobileValidation.Name = "pbMobileValidation"
        Me.pbMobileValidation.TabStop = False
        Me.tTip.SetToolTip(Me.pbMobileValidation, resources.GetString("pbMobileValidation.ToolTip"))
        '
        'frmClient
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.Controls.Add(Me.C1Sizer1)
        Me.Controls.Add(Me.tbNaissInvisible)
        Me.Name = "frmClient"
        CType(Me.err, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDateCrea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTauxFixe.ResumeLayout(False)
        CType(Me.tbMoisNaiss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbJourNaiss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbAnneeNaiss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbAdresse2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbVille, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbCodePostal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbAdresse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbNaissInvisible, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.C1Sizer1.PerformLayout()
        CType(Me.pbMailValidation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMobileValidation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents err As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblDateCrea As C1.Win.C1Input.C1Label
    Friend WithEvents btDetails As System.Windows.Forms.Button
    Friend WithEvents pnlTauxFixe As System.Windows.Forms.Panel
    Friend WithEvents cbTauxFixe As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents tbNumInterne As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tbMoisNaiss As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbJourNaiss As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbAnneeNaiss As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbTelMobile As System.Windows.Forms.TextBox
    Friend WithEvents lblMobile As System.Windows.Forms.Label
    Friend WithEvents tbAdresse2 As C1.Win.C1Input.C1TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents tbVille As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbCodePostal As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbAdresse As C1.Win.C1Input.C1TextBox
    Friend WithEvents tbNom As C1.Win.C1Input.C1TextBox
    Friend WithEvents lblNumFidel As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents tbTel As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbPays As System.Windows.Forms.TextBox
    Friend WithEvents tbObs As System.Windows.Forms.TextBox
    Friend WithEvents tbPrenom As System.Windows.Forms.TextBox
    Friend WithEvents cbIntitule As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblVille As System.Windows.Forms.Label
    Friend WithEvents lblCP As System.Windows.Forms.Label
    Friend WithEvents lblAdr As System.Windows.Forms.Label
    Friend WithEvents lblTel As System.Windows.Forms.Label
    Friend WithEvents lblPrenom As System.Windows.Forms.Label
    Friend WithEvents lblNom As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbNaissInvisible As C1.Win.C1Input.C1TextBox
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents btValidateMail As System.Windows.Forms.Button
    Friend WithEvents pbMailValidation As System.Windows.Forms.PictureBox
    Friend WithEvents lblInvalidMobile As System.Windows.Forms.Label
    Friend WithEvents chkOptinMail As System.Windows.Forms.CheckBox
    Friend WithEvents chkOptInSMS As System.Windows.Forms.CheckBox
    Friend WithEvents pbMobileValidation As System.Windows.Forms.PictureBox

#End Region

End Class
