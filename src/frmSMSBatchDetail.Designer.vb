<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSMSBatchDetail
    Inherits Syvoza.slBaseGrid.frmBaseRech

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSMSBatchDetail))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBatchName = New System.Windows.Forms.Label()
        Me.lblSent = New System.Windows.Forms.Label()
        Me.btSaveData = New System.Windows.Forms.Button()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        Me.elemSel.Location = New System.Drawing.Point(40, 111)
        Me.elemSel.Size = New System.Drawing.Size(420, 21)
        '
        'lblNoResult
        '
        Me.lblNoResult.Location = New System.Drawing.Point(496, 139)
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(510, 111)
        Me.btSearch.Size = New System.Drawing.Size(60, 21)
        '
        'gbResult
        '
        Me.gbResult.Location = New System.Drawing.Point(17, 38)
        Me.gbResult.Size = New System.Drawing.Size(583, 347)
        Me.gbResult.Text = "Messages"
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Size = New System.Drawing.Size(579, 330)
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btSaveData)
        Me.szDialog.Controls.Add(Me.lblSent)
        Me.szDialog.Controls.Add(Me.lblBatchName)
        Me.szDialog.Controls.Add(Me.Label2)
        Me.szDialog.Controls.Add(Me.Label1)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        Me.szDialog.Size = New System.Drawing.Size(613, 427)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.Label1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.Label2, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblBatchName, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblSent, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSaveData, 0)
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(516, 390)
        Me.btClose.Size = New System.Drawing.Size(84, 27)
        '
        'btPrint
        '
        Me.btPrint.Location = New System.Drawing.Point(424, 390)
        Me.btPrint.Size = New System.Drawing.Size(85, 27)
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 427)
        Me.C1StatusBar1.Size = New System.Drawing.Size(613, 23)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Nom du batch:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(376, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Envoyé le:"
        '
        'lblBatchName
        '
        Me.lblBatchName.AutoSize = True
        Me.lblBatchName.Location = New System.Drawing.Point(92, 13)
        Me.lblBatchName.Name = "lblBatchName"
        Me.lblBatchName.Size = New System.Drawing.Size(73, 13)
        Me.lblBatchName.TabIndex = 8
        Me.lblBatchName.Text = "lblBatchName"
        '
        'lblSent
        '
        Me.lblSent.AutoSize = True
        Me.lblSent.Location = New System.Drawing.Point(438, 13)
        Me.lblSent.Name = "lblSent"
        Me.lblSent.Size = New System.Drawing.Size(39, 13)
        Me.lblSent.TabIndex = 9
        Me.lblSent.Text = "lblSent"
        '
        'btSaveData
        '
        Me.btSaveData.Location = New System.Drawing.Point(19, 390)
        Me.btSaveData.Name = "btSaveData"
        Me.btSaveData.Size = New System.Drawing.Size(204, 27)
        Me.btSaveData.TabIndex = 10
        Me.btSaveData.Text = "Enregistrer dans les cartes de fidélité"
        Me.btSaveData.UseVisualStyleBackColor = True
        '
        'frmSMSBatchDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 450)
        Me.MinimumSize = New System.Drawing.Size(621, 479)
        Me.Name = "frmSMSBatchDetail"
        Me.Text = "Détails du batch"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.szDialog.PerformLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSent As System.Windows.Forms.Label
    Friend WithEvents lblBatchName As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btSaveData As System.Windows.Forms.Button
End Class
