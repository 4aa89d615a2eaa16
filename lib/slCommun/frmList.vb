''' <summary>
''' Choix d'un élément dans une liste : OK (ou double-clic) le retient dans ResultValue.
''' </summary>
Public Class frmList
    Inherits Syvoza.slBase.frmBaseDlg

    ''' <summary>
    ''' IntegralHeight off lets the list fill the docked space exactly instead of snapping to whole
    ''' items.
    ''' </summary>
    Private lstItems As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private btOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        pnl.Controls.AddRange(New Control() {btCancel, btOK})
        Controls.Add(lstItems)
        Controls.Add(pnl)
        AcceptButton = btOK
        CancelButton = btCancel
        ClientSize = New Size(320, 300)
        ' A double-click closes the dialog with OK, as the OK button does, keeping the clicked
        ' item selected for ResultValue.
        AddHandler lstItems.DoubleClick, Sub() DialogResult = DialogResult.OK
    End Sub

    ''' <summary>La valeur (valueMember) de l'élément choisi.</summary>
    Public ReadOnly Property ResultValue() As Object
        Get
            ' Nothing when no item is selected.
            Return lstItems.SelectedValue
        End Get
    End Property

    Public Overloads Function ShowDialog(ByVal title As String, ByVal view As C1.Data.C1DataView, ByVal displayMember As String, ByVal valueMember As String) As DialogResult
        Text = title
        ' The source is cleared before the member names change, so they are never applied to the
        ' previous source, then the new view is bound.
        lstItems.DataSource = Nothing
        lstItems.DisplayMember = displayMember
        lstItems.ValueMember = valueMember
        lstItems.DataSource = view
        Return ShowDialog()
    End Function
End Class
