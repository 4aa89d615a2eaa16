<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBaseRech
    Inherits Syvoza.slBase.frmBaseDlg

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.szDialog = New C1.Win.C1Sizer.C1Sizer()
        Me.gbResult = New System.Windows.Forms.GroupBox()
        Me.fgResult = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.elemSel = New System.Windows.Forms.Label()
        Me.lblNoResult = New System.Windows.Forms.Label()
        Me.btSearch = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.btPrint = New System.Windows.Forms.Button()
        Me.C1StatusBar1 = New C1.Win.C1Ribbon.C1StatusBar()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.gbResult)
        Me.szDialog.Controls.Add(Me.btSearch)
        Me.szDialog.Controls.Add(Me.lblNoResult)
        Me.szDialog.Controls.Add(Me.elemSel)
        Me.szDialog.Controls.Add(Me.btPrint)
        Me.szDialog.Controls.Add(Me.btClose)
        Me.szDialog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.szDialog.Location = New System.Drawing.Point(0, 0)
        Me.szDialog.Name = "szDialog"
        Me.szDialog.Size = New System.Drawing.Size(632, 407)
        Me.szDialog.TabIndex = 0
        '
        'gbResult
        '
        Me.gbResult.Controls.Add(Me.fgResult)
        Me.gbResult.Location = New System.Drawing.Point(11, 77)
        Me.gbResult.Name = "gbResult"
        Me.gbResult.Size = New System.Drawing.Size(610, 286)
        Me.gbResult.TabIndex = 2
        Me.gbResult.TabStop = False
        Me.gbResult.Text = "Résultat"
        '
        'fgResult
        '
        Me.fgResult.AllowEditing = False
        Me.fgResult.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fgResult.ExtendLastCol = True
        Me.fgResult.Name = "fgResult"
        Me.fgResult.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgResult.TabIndex = 0
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(410, 12)
        Me.btSearch.Name = "btSearch"
        Me.btSearch.Size = New System.Drawing.Size(101, 25)
        Me.btSearch.TabIndex = 1
        Me.btSearch.Text = "&Rechercher"
        Me.btSearch.UseVisualStyleBackColor = True
        '
        'lblNoResult
        '
        Me.lblNoResult.ForeColor = System.Drawing.Color.Red
        Me.lblNoResult.Location = New System.Drawing.Point(407, 40)
        Me.lblNoResult.Name = "lblNoResult"
        Me.lblNoResult.Size = New System.Drawing.Size(104, 14)
        Me.lblNoResult.Text = "Aucun résultat"
        Me.lblNoResult.Visible = False
        '
        'elemSel
        '
        Me.elemSel.Location = New System.Drawing.Point(20, 370)
        Me.elemSel.Name = "elemSel"
        Me.elemSel.Size = New System.Drawing.Size(420, 19)
        '
        'btPrint
        '
        Me.btPrint.Location = New System.Drawing.Point(486, 377)
        Me.btPrint.Name = "btPrint"
        Me.btPrint.Size = New System.Drawing.Size(63, 23)
        Me.btPrint.TabIndex = 3
        Me.btPrint.Text = "&Imprimer"
        Me.btPrint.UseVisualStyleBackColor = True
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btClose.Location = New System.Drawing.Point(555, 377)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(63, 23)
        Me.btClose.TabIndex = 4
        Me.btClose.Text = "&Fermer"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 407)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.Size = New System.Drawing.Size(632, 23)
        '
        'frmBaseRech
        '
        Me.AcceptButton = Me.btSearch
        Me.CancelButton = Me.btClose
        Me.ClientSize = New System.Drawing.Size(632, 430)
        Me.Controls.Add(Me.szDialog)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MaximizeBox = True
        Me.Name = "frmBaseRech"
        Me.Text = "Recherche"
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Protected Friend WithEvents szDialog As C1.Win.C1Sizer.C1Sizer
    Protected Friend WithEvents gbResult As System.Windows.Forms.GroupBox
    Protected Friend WithEvents fgResult As C1.Win.C1FlexGrid.C1FlexGrid
    Protected Friend WithEvents elemSel As System.Windows.Forms.Label
    Protected Friend WithEvents lblNoResult As System.Windows.Forms.Label
    Protected Friend WithEvents btSearch As System.Windows.Forms.Button
    Protected Friend WithEvents btClose As System.Windows.Forms.Button
    Protected Friend WithEvents btPrint As System.Windows.Forms.Button
    Protected Friend WithEvents C1StatusBar1 As C1.Win.C1Ribbon.C1StatusBar
End Class
