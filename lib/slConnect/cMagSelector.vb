''' <summary>
''' Choix d'un magasin (table FournMag) dans une liste.
''' </summary>
Public Class cMagSelector

    ''' <summary>
    ''' Affiche les magasins dont le nom commence par le filtre ; False quand l'utilisateur annule.
    ''' </summary>
    Public Function SelectOneElem(ByVal filter As String, ByRef idMag As Integer) As Boolean
        Dim mags As New List(Of ListItem)
        Using cn As DbConnection = gDBConfigMgr.CreateConnection()
            cn.Open()
            ' The filter is a prefix for LIKE; Nothing lists every shop, and % or _ typed in the
            ' filter still act as wildcards.
            Using rd As DbDataReader = gDBConfigMgr.CreateCommand(cn, "SELECT id, raison_sociale FROM FournMag WHERE raison_sociale LIKE @p0 ORDER BY raison_sociale", If(filter, "") & "%").ExecuteReader()
                While rd.Read()
                    ' Each item carries the shop name as Value and its id as ID, the members the
                    ' list binds to below.
                    mags.Add(New ListItem(rd.GetValue(1).ToString, Convert.ToInt32(rd.GetValue(0))))
                End While
            End Using
        End Using

        ' The form and its controls are built in code and disposed together when the choice ends.
        Using frm As New Form, lst As New ListBox, btOK As New Button, btCancel As New Button
            frm.Text = "Choix du magasin"
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterParent
            frm.ClientSize = New Size(300, 260)
            lst.SetBounds(10, 10, 280, 200)
            lst.DisplayMember = "Value"
            lst.ValueMember = "ID"
            lst.DataSource = mags
            btOK.SetBounds(130, 220, 75, 28)
            btOK.Text = "OK"
            btOK.DialogResult = DialogResult.OK
            btCancel.SetBounds(215, 220, 75, 28)
            btCancel.Text = "Annuler"
            btCancel.DialogResult = DialogResult.Cancel
            frm.Controls.AddRange(New Control() {lst, btOK, btCancel})
            frm.AcceptButton = btOK
            frm.CancelButton = btCancel
            ' Cancel, or OK with no item selected (e.g. an empty list), returns False and leaves
            ' idMag unchanged.
            If frm.ShowDialog() <> DialogResult.OK OrElse lst.SelectedValue Is Nothing Then Return False
            ' idMag is written only when a shop was chosen.
            idMag = CInt(lst.SelectedValue)
            Return True
        End Using
    End Function
End Class
