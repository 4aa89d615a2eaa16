<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSMSBatchList
    Inherits slBaseGrid.frmBaseRech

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSMSBatchList))
        Me.ucSendDate = New Syvoza.slCommun.ucDateRange()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        Me.elemSel.Location = New System.Drawing.Point(20, 345)
        Me.elemSel.Size = New System.Drawing.Size(420, 19)
        Me.elemSel.Visible = False
        '
        'lblNoResult
        '
        Me.lblNoResult.Location = New System.Drawing.Point(407, 40)
        Me.lblNoResult.Size = New System.Drawing.Size(104, 14)
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(410, 12)
        Me.btSearch.Size = New System.Drawing.Size(101, 25)
        '
        'gbResult
        '
        Me.gbResult.Location = New System.Drawing.Point(11, 77)
        Me.gbResult.Text = "Liste des envois"
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.ucSendDate)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        Me.szDialog.Size = New System.Drawing.Size(632, 407)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucSendDate, 0)
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(555, 377)
        Me.btClose.Size = New System.Drawing.Size(63, 23)
        '
        'btPrint
        '
        Me.btPrint.Location = New System.Drawing.Point(447, 348)
        Me.btPrint.Visible = False
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 407)
        Me.C1StatusBar1.Size = New System.Drawing.Size(632, 23)
        '
        'ucSendDate
        '
        Me.ucSendDate.IsReadOnly = False
        Me.ucSendDate.Location = New System.Drawing.Point(13, 7)
        Me.ucSendDate.Name = "ucSendDate"
        Me.ucSendDate.Size = New System.Drawing.Size(124, 60)
        Me.ucSendDate.TabIndex = 6
        Me.ucSendDate.TitleBold = False
        Me.ucSendDate.TitleText = "&Période d'envoi:"
        '
        'frmSMSBatchList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 430)
        Me.MinimumSize = New System.Drawing.Size(640, 459)
        Me.Name = "frmSMSBatchList"
        Me.Text = "Envois de SMS"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ucSendDate As slCommun.ucDateRange
End Class
