<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMergeFidel
    Inherits Syvoza.slBase.frmBaseDlg

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMergeFidel))
        Me.tbFilter = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btFilter = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblMag = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblDateCrea = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblVille = New System.Windows.Forms.Label
        Me.lblCP = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblAdr = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblCardNum = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblMag2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblDateCrea2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblVille2 = New System.Windows.Forms.Label
        Me.lblCP2 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblAdr2 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblCardNum2 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.btClose = New System.Windows.Forms.Button
        Me.btMerge = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.C1Sizer1 = New C1.Win.C1Sizer.C1Sizer
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.fgFidel = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fgFidel2 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.rbShowAll = New System.Windows.Forms.RadioButton
        Me.rbDoublonsNP = New System.Windows.Forms.RadioButton
        Me.rbDoublonsNPCP = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1Sizer1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.fgFidel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgFidel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbFilter
        '
        Me.tbFilter.Location = New System.Drawing.Point(64, 19)
        Me.tbFilter.Name = "tbFilter"
        Me.tbFilter.Size = New System.Drawing.Size(141, 20)
        Me.tbFilter.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Filtrage"
        '
        'btFilter
        '
        Me.btFilter.Location = New System.Drawing.Point(130, 45)
        Me.btFilter.Name = "btFilter"
        Me.btFilter.Size = New System.Drawing.Size(75, 35)
        Me.btFilter.TabIndex = 8
        Me.btFilter.Text = "Recherche"
        Me.btFilter.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblMag)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblDateCrea)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblVille)
        Me.GroupBox1.Controls.Add(Me.lblCP)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblAdr)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblCardNum)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 379)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(255, 154)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Détails"
        '
        'lblMag
        '
        Me.lblMag.AutoSize = True
        Me.lblMag.Location = New System.Drawing.Point(61, 119)
        Me.lblMag.Name = "lblMag"
        Me.lblMag.Size = New System.Drawing.Size(38, 13)
        Me.lblMag.TabIndex = 11
        Me.lblMag.Text = "lblMag"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 119)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Magasin"
        '
        'lblDateCrea
        '
        Me.lblDateCrea.AutoSize = True
        Me.lblDateCrea.Location = New System.Drawing.Point(61, 97)
        Me.lblDateCrea.Name = "lblDateCrea"
        Me.lblDateCrea.Size = New System.Drawing.Size(62, 13)
        Me.lblDateCrea.TabIndex = 9
        Me.lblDateCrea.Text = "lblDateCrea"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Date créa."
        '
        'lblVille
        '
        Me.lblVille.AutoSize = True
        Me.lblVille.Location = New System.Drawing.Point(61, 78)
        Me.lblVille.Name = "lblVille"
        Me.lblVille.Size = New System.Drawing.Size(39, 13)
        Me.lblVille.TabIndex = 7
        Me.lblVille.Text = "Label9"
        '
        'lblCP
        '
        Me.lblCP.AutoSize = True
        Me.lblCP.Location = New System.Drawing.Point(61, 58)
        Me.lblCP.Name = "lblCP"
        Me.lblCP.Size = New System.Drawing.Size(39, 13)
        Me.lblCP.TabIndex = 6
        Me.lblCP.Text = "Label8"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Ville"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "C.P."
        '
        'lblAdr
        '
        Me.lblAdr.AutoSize = True
        Me.lblAdr.Location = New System.Drawing.Point(61, 37)
        Me.lblAdr.Name = "lblAdr"
        Me.lblAdr.Size = New System.Drawing.Size(39, 13)
        Me.lblAdr.TabIndex = 3
        Me.lblAdr.Text = "Label5"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Adresse"
        '
        'lblCardNum
        '
        Me.lblCardNum.AutoSize = True
        Me.lblCardNum.Location = New System.Drawing.Point(61, 17)
        Me.lblCardNum.Name = "lblCardNum"
        Me.lblCardNum.Size = New System.Drawing.Size(39, 13)
        Me.lblCardNum.TabIndex = 1
        Me.lblCardNum.Text = "Label3"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "N° Carte"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblMag2)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.lblDateCrea2)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.lblVille2)
        Me.GroupBox2.Controls.Add(Me.lblCP2)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.lblAdr2)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.lblCardNum2)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(271, 379)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 154)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Détails"
        '
        'lblMag2
        '
        Me.lblMag2.AutoSize = True
        Me.lblMag2.Location = New System.Drawing.Point(62, 119)
        Me.lblMag2.Name = "lblMag2"
        Me.lblMag2.Size = New System.Drawing.Size(39, 13)
        Me.lblMag2.TabIndex = 13
        Me.lblMag2.Text = "Label3"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 119)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(47, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Magasin"
        '
        'lblDateCrea2
        '
        Me.lblDateCrea2.AutoSize = True
        Me.lblDateCrea2.Location = New System.Drawing.Point(61, 97)
        Me.lblDateCrea2.Name = "lblDateCrea2"
        Me.lblDateCrea2.Size = New System.Drawing.Size(39, 13)
        Me.lblDateCrea2.TabIndex = 9
        Me.lblDateCrea2.Text = "Label3"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Date créa."
        '
        'lblVille2
        '
        Me.lblVille2.AutoSize = True
        Me.lblVille2.Location = New System.Drawing.Point(61, 78)
        Me.lblVille2.Name = "lblVille2"
        Me.lblVille2.Size = New System.Drawing.Size(39, 13)
        Me.lblVille2.TabIndex = 7
        Me.lblVille2.Text = "Label9"
        '
        'lblCP2
        '
        Me.lblCP2.AutoSize = True
        Me.lblCP2.Location = New System.Drawing.Point(61, 58)
        Me.lblCP2.Name = "lblCP2"
        Me.lblCP2.Size = New System.Drawing.Size(39, 13)
        Me.lblCP2.TabIndex = 6
        Me.lblCP2.Text = "Label8"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 78)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Ville"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 58)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "C.P."
        '
        'lblAdr2
        '
        Me.lblAdr2.AutoSize = True
        Me.lblAdr2.Location = New System.Drawing.Point(61, 37)
        Me.lblAdr2.Name = "lblAdr2"
        Me.lblAdr2.Size = New System.Drawing.Size(39, 13)
        Me.lblAdr2.TabIndex = 3
        Me.lblAdr2.Text = "Label5"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 37)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Adresse"
        '
        'lblCardNum2
        '
        Me.lblCardNum2.AutoSize = True
        Me.lblCardNum2.Location = New System.Drawing.Point(61, 17)
        Me.lblCardNum2.Name = "lblCardNum2"
        Me.lblCardNum2.Size = New System.Drawing.Size(39, 13)
        Me.lblCardNum2.TabIndex = 1
        Me.lblCardNum2.Text = "Label3"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(47, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "N° Carte"
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btClose.Location = New System.Drawing.Point(452, 600)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 26)
        Me.btClose.TabIndex = 12
        Me.btClose.Text = "Fermer"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'btMerge
        '
        Me.btMerge.Location = New System.Drawing.Point(208, 600)
        Me.btMerge.Name = "btMerge"
        Me.btMerge.Size = New System.Drawing.Size(119, 26)
        Me.btMerge.TabIndex = 13
        Me.btMerge.Text = "-- Fusionner -->"
        Me.btMerge.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 537)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(515, 59)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'C1Sizer1
        '
        Me.C1Sizer1.Controls.Add(Me.GroupBox3)
        Me.C1Sizer1.Controls.Add(Me.Label3)
        Me.C1Sizer1.Controls.Add(Me.fgFidel)
        Me.C1Sizer1.Controls.Add(Me.btMerge)
        Me.C1Sizer1.Controls.Add(Me.btClose)
        Me.C1Sizer1.Controls.Add(Me.GroupBox2)
        Me.C1Sizer1.Controls.Add(Me.GroupBox1)
        Me.C1Sizer1.Controls.Add(Me.fgFidel2)
        Me.C1Sizer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1Sizer1.GridDefinition = resources.GetString("C1Sizer1.GridDefinition")
        Me.C1Sizer1.Location = New System.Drawing.Point(0, 0)
        Me.C1Sizer1.Margin = New System.Windows.Forms.Padding(1)
        Me.C1Sizer1.Name = "C1Sizer1"
        Me.C1Sizer1.Padding = New System.Windows.Forms.Padding(1)
        Me.C1Sizer1.Size = New System.Drawing.Size(539, 638)
        Me.C1Sizer1.TabIndex = 15
        Me.C1Sizer1.Text = "C1Sizer1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbDoublonsNPCP)
        Me.GroupBox3.Controls.Add(Me.rbDoublonsNP)
        Me.GroupBox3.Controls.Add(Me.rbShowAll)
        Me.GroupBox3.Controls.Add(Me.tbFilter)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.btFilter)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 1)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(515, 93)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        '
        'fgFidel
        '
        Me.fgFidel.AllowEditing = False
        Me.fgFidel.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgFidel.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgFidel.ColumnInfo = "4,0,0,0,0,95,Columns:0{Width:28;Style:""DataType:System.Int32;TextAlign:RightCen" & _
            "ter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Nom"";Style:""DataType:System.String;TextAlign:LeftCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Cap" & _
            "tion:""Prénom"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Caption:""CP"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgFidel.ExtendLastCol = True
        Me.fgFidel.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgFidel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.fgFidel.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgFidel.Location = New System.Drawing.Point(12, 98)
        Me.fgFidel.Name = "fgFidel"
        Me.fgFidel.Rows.Count = 3
        Me.fgFidel.Rows.DefaultSize = 21
        Me.fgFidel.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgFidel.Size = New System.Drawing.Size(255, 277)
        Me.fgFidel.StyleInfo = resources.GetString("fgFidel.StyleInfo")
        Me.fgFidel.TabIndex = 5
        '
        'fgFidel2
        '
        Me.fgFidel2.AllowEditing = False
        Me.fgFidel2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fgFidel2.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgFidel2.ColumnInfo = "4,0,0,0,0,95,Columns:0{Width:28;Style:""DataType:System.Int32;TextAlign:RightCen" & _
            "ter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Caption:""Nom"";Style:""DataType:System.String;TextAlign:LeftCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Cap" & _
            "tion:""Prénom"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Caption:""CP"";}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.fgFidel2.ExtendLastCol = True
        Me.fgFidel2.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgFidel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.fgFidel2.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.fgFidel2.Location = New System.Drawing.Point(271, 98)
        Me.fgFidel2.Name = "fgFidel2"
        Me.fgFidel2.Rows.Count = 3
        Me.fgFidel2.Rows.DefaultSize = 21
        Me.fgFidel2.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgFidel2.Size = New System.Drawing.Size(256, 277)
        Me.fgFidel2.StyleInfo = resources.GetString("fgFidel2.StyleInfo")
        Me.fgFidel2.TabIndex = 10
        '
        'rbShowAll
        '
        Me.rbShowAll.AutoSize = True
        Me.rbShowAll.Checked = True
        Me.rbShowAll.Location = New System.Drawing.Point(275, 19)
        Me.rbShowAll.Name = "rbShowAll"
        Me.rbShowAll.Size = New System.Drawing.Size(85, 17)
        Me.rbShowAll.TabIndex = 9
        Me.rbShowAll.TabStop = True
        Me.rbShowAll.Text = "Tout afficher"
        Me.rbShowAll.UseVisualStyleBackColor = True
        '
        'rbDoublonsNP
        '
        Me.rbDoublonsNP.AutoSize = True
        Me.rbDoublonsNP.Location = New System.Drawing.Point(275, 42)
        Me.rbDoublonsNP.Name = "rbDoublonsNP"
        Me.rbDoublonsNP.Size = New System.Drawing.Size(210, 17)
        Me.rbDoublonsNP.TabIndex = 10
        Me.rbDoublonsNP.Text = "Uniquement les doublons Nom/Prénom"
        Me.rbDoublonsNP.UseVisualStyleBackColor = True
        '
        'rbDoublonsNPCP
        '
        Me.rbDoublonsNPCP.AutoSize = True
        Me.rbDoublonsNPCP.Location = New System.Drawing.Point(275, 65)
        Me.rbDoublonsNPCP.Name = "rbDoublonsNPCP"
        Me.rbDoublonsNPCP.Size = New System.Drawing.Size(229, 17)
        Me.rbDoublonsNPCP.TabIndex = 11
        Me.rbDoublonsNPCP.Text = "Uniquement les doublons Nom/Prénom/CP"
        Me.rbDoublonsNPCP.UseVisualStyleBackColor = True
        '
        'frmMergeFidel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(539, 638)
        Me.Controls.Add(Me.C1Sizer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(547, 611)
        Me.Name = "frmMergeFidel"
        Me.Text = "Fusion clients"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.C1Sizer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1Sizer1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.fgFidel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgFidel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbFilter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btFilter As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblAdr As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCardNum As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblVille As System.Windows.Forms.Label
    Friend WithEvents lblCP As System.Windows.Forms.Label
    Friend WithEvents lblDateCrea As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDateCrea2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblVille2 As System.Windows.Forms.Label
    Friend WithEvents lblCP2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblAdr2 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblCardNum2 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents btMerge As System.Windows.Forms.Button
    Friend WithEvents lblMag As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblMag2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents C1Sizer1 As C1.Win.C1Sizer.C1Sizer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents fgFidel As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgFidel2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents rbDoublonsNPCP As System.Windows.Forms.RadioButton
    Friend WithEvents rbDoublonsNP As System.Windows.Forms.RadioButton
    Friend WithEvents rbShowAll As System.Windows.Forms.RadioButton
End Class
