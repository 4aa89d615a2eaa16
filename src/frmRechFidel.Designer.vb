<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRechFidel
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents tbNom As System.Windows.Forms.TextBox
    Friend WithEvents btCreate As System.Windows.Forms.Button
    Friend WithEvents tbNum As C1.Win.C1Input.C1TextBox

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRechFidel))
        Me.btCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbNom = New System.Windows.Forms.TextBox()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCreate = New System.Windows.Forms.Button()
        Me.tbNum = New C1.Win.C1Input.C1TextBox()
        CType(Me.tbNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btCancel, "btCancel")
        Me.btCancel.Name = "btCancel"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'tbNom
        '
        resources.ApplyResources(Me.tbNom, "tbNom")
        Me.tbNom.Name = "tbNom"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btOK, "btOK")
        Me.btOK.Name = "btOK"
        '
        'btCreate
        '
        resources.ApplyResources(Me.btCreate, "btCreate")
        Me.btCreate.Name = "btCreate"
        '
        'tbNum
        '
        resources.ApplyResources(Me.tbNum, "tbNum")
        Me.tbNum.DataType = GetType(Long)
        Me.tbNum.EditFormat.Inherit = CType(resources.GetObject("tbNum.EditFormat.Inherit"), C1.Win.C1Input.FormatInfoInheritFlags)
        Me.tbNum.ErrorInfo.ShowErrorMessage = CType(resources.GetObject("tbNum.ErrorInfo.ShowErrorMessage"), Boolean)
        Me.tbNum.Name = "tbNum"
        Me.tbNum.NumericInputKeys = C1.Win.C1Input.NumericInputKeyFlags.None
        '
        'frmRechFidel
        '
        resources.ApplyResources(Me, "$this")
        Me.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CancelButton = Me.btCancel
        Me.ControlBox = False
        Me.Controls.Add(Me.tbNum)
        Me.Controls.Add(Me.tbNom)
        Me.Controls.Add(Me.btCreate)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmRechFidel"
        CType(Me.tbNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
