' Two grids list the same loyalty cards so the user can pick a card to remove on the left and a
' card to keep on the right, then merge them. SearchFidel loads cards sorted by nom, prenom and id
' into both grids at the same row indexes. ChangeDuplicateState and IsDuplicate depend on that
' shared layout and on the sort order. Moving the selection in either grid fills that side's
' detail labels from a new data context. Merge rewrites the database in one transaction and then
' reloads both grids. While the grids are rebuilt, the searching flag makes the selection and
' radio handlers do nothing.
Imports C1.Win.C1FlexGrid
Imports Syvoza.slConnect.defs
Imports Syvoza.slTools
Public Class frmMergeFidel

    ''' <summary>
    ''' True only while SearchFidel clears and refills the grids, so the SelChange handlers do not
    ''' query each card and the radio handler does not filter a half-filled grid.
    ''' </summary>
    Dim searching As Boolean = False

    ''' <summary>
    ''' Column 3 holds cp and is hidden, but it is still filled and read by IsDuplicate for the
    ''' name-plus-cp comparison.
    ''' </summary>
    Private Sub frmMergeFidel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Clean()
        'on cache la 1ere colonne de la grille fideport (Id de la carte)
        fgFidel.Cols(0).Visible = False
        fgFidel2.Cols(0).Visible = False
        fgFidel.Cols(3).Visible = False
        fgFidel2.Cols(3).Visible = False
    End Sub

    Private Sub Clean()
        ' A row count of 1 keeps only the header row, which removes every card while keeping the
        ' column layout.
        fgFidel.Rows.Count = 1
        lblCardNum.Text = ""
        lblAdr.Text = ""
        lblCP.Text = ""
        lblVille.Text = ""
        lblDateCrea.Text = ""
        lblMag.Text = ""
        fgFidel2.Rows.Count = 1
        lblCardNum2.Text = ""
        lblAdr2.Text = ""
        lblCP2.Text = ""
        lblVille2.Text = ""
        lblDateCrea2.Text = ""
        lblMag2.Text = ""
    End Sub

    Private Sub SearchFidel()
        searching = True
        Clean()
        fgFidel.Redraw = False
        fgFidel2.Redraw = False
        Using myDC As New dcFidelDataContext(gDBConfigMgr.cxString)

            Dim ls = From f In myDC.CarteFidels _
                Order By f.nom, f.prenom, f.id _
                Select New With {f.id, f.nom, f.prenom, f.cp}

            ' The prefix filter is added to the query before it is enumerated, so it runs as part
            ' of the one query read in the loop below and keeps its ordering.
            If tbFilter.Text.Length <> 0 Then
                ls = ls.Where(Function(f) f.nom.StartsWith(tbFilter.Text))
            End If

            For Each result In ls
                ' Each card goes into both grids at the same index, so row i means the same card
                ' on both sides; the hiding code in ChangeDuplicateState depends on this.
                Dim r As Row = fgFidel.Rows.Add
                r.Item(0) = result.id
                r.Item(1) = result.nom
                r.Item(2) = result.prenom
                r.Item(3) = result.cp
                Dim r2 As Row = fgFidel2.Rows.Add
                r2.Item(0) = result.id
                r2.Item(1) = result.nom
                r2.Item(2) = result.prenom
                r2.Item(3) = result.cp
            Next
        End Using

        fgFidel.Redraw = True
        fgFidel2.Redraw = True
        fgFidel.AutoSizeCols()
        fgFidel2.AutoSizeCols()
        ' The flag is cleared before the selection step; while it is true the SelChange handlers
        ' ignore selection changes.
        searching = False
        ' With a duplicate mode checked, ChangeDuplicateState decides which rows stay visible and
        ' which row is selected. With "show all", the first card is selected on both sides and
        ' both detail panes are loaded directly.
        If Not rbShowAll.Checked Then
            ChangeDuplicateState()
        Else
            If fgFidel.Rows.Count > 1 Then
                fgFidel.Select(1, 1)
                fgFidel2.Select(1, 1)
                SelectFidelRow(1)
                SelectFidel2Row(1)
            End If
        End If

    End Sub

    Private Sub ChangeDuplicateState()
        ' With fewer than four rows (header plus three cards), nothing is shown, hidden or
        ' selected here.
        If fgFidel.Rows.Count >= 4 Then
            ' Every row is made visible first, so rows hidden by an earlier mode do not stay
            ' hidden. This also means running this twice gives the same result.
            fgFidel.Redraw = False
            fgFidel2.Redraw = False
            'montre tout
            For i As Integer = 1 To fgFidel.Rows.Count - 1
                fgFidel.Rows(i).Visible = True
                fgFidel2.Rows(i).Visible = True
            Next
            If rbShowAll.Checked Then
                'affichage normal
                fgFidel.Select(1, 1)
                fgFidel2.Select(1, 1)
                SelectFidelRow(1)
                SelectFidel2Row(1)
            Else
                'on affiche ligne par ligne les doublons trouvés
                Dim trouver As Boolean = False
                Dim premDoublon As Integer = 0
                ' The loop stops one row before the end because IsDuplicate compares row i with
                ' row i+1. A row stays visible if it matches the next row, or if it closes a group
                ' (trouver still true). Example: Dupont Jean, dupont jean, Martin Paul, Durand Luc
                ' gives i=1 match, i=2 closes the group and is kept, i=3 is hidden, and Durand is
                ' hidden below.
                For i As Integer = 1 To fgFidel.Rows.Count - 2
                    If IsDuplicate(i) Then
                        If premDoublon = 0 Then
                            premDoublon = i
                        End If
                        trouver = True
                    Else
                        If Not trouver Then
                            'on masque
                            fgFidel.Rows(i).Visible = False
                            fgFidel2.Rows(i).Visible = False
                        Else
                            'on reset
                            trouver = False
                        End If

                    End If
                Next
                'on masque la derniere ligne 
                If Not trouver Then
                    ' The same count is used for both grids because they always hold the same
                    ' rows.
                    fgFidel.Rows(fgFidel.Rows.Count - 1).Visible = False
                    fgFidel2.Rows(fgFidel.Rows.Count - 1).Visible = False
                End If
                'on sélectionne la 1eme entrée doublon
                fgFidel.Select(premDoublon, 1)
                fgFidel2.Select(premDoublon, 1)
            End If
            fgFidel.Redraw = True
            fgFidel2.Redraw = True
        End If
    End Sub

    ''' <summary>
    ''' Only adjacent rows are compared, so matches are found only because the query sorts by nom
    ''' then prenom. With neither duplicate button checked, the function returns the default False.
    ''' </summary>
    Private Function IsDuplicate(ByVal i As Integer) As Boolean
        If rbDoublonsNPCP.Checked Then
            Return GetValue(i, 1) = GetValue(i + 1, 1) AndAlso _
              GetValue(i, 2) = GetValue(i + 1, 2) AndAlso _
              GetValue(i, 3) = GetValue(i + 1, 3)
        ElseIf rbDoublonsNP.Checked Then
            Return GetValue(i, 1) = GetValue(i + 1, 1) AndAlso _
             GetValue(i, 2) = GetValue(i + 1, 2)
        End If

    End Function

    ''' <summary>
    ''' Reads the left grid only. A null cell becomes an empty string, so two missing first names
    ''' count as equal. Lowercasing makes "DUPONT" and "dupont" match.
    ''' </summary>
    Private Function GetValue(ByVal l As Integer, ByVal c As Integer) As String
        If fgFidel.Item(l, c) Is Nothing Then
            Return ""
        Else
            Return CStr(fgFidel.Item(l, c)).ToLower
        End If
    End Function

    Private Sub SelectFidelRow(ByVal r As Integer)
        ' The id is taken from hidden column 0. First throws if the card no longer exists in the
        ' database.
        Dim Id As Integer = fgFidel.Item(r, 0)

        Using myDC As New dcFidelDataContext(gDBConfigMgr.cxString)

            Dim res = myDC.CarteFidels.First(Function(f) f.id = Id)

            lblCardNum.Text = Id
            lblAdr.Text = res.adr
            lblCP.Text = res.cp
            lblVille.Text = res.ville
            lblDateCrea.Text = res.dateCreation.ToShortDateString
            ' FournMag is read inside the Using block, while the context that loaded the card is
            ' still open.
            lblMag.Text = res.FournMag.raison_sociale

        End Using
    End Sub

    Private Sub SelectFidel2Row(ByVal r As Integer)
        ' Right-hand twin of SelectFidelRow, filling the labels suffixed 2 from the right grid's
        ' hidden id column.
        Dim Id As Integer = fgFidel2.Item(r, 0)

        Using myDC As New dcFidelDataContext(gDBConfigMgr.cxString)

            Dim res = myDC.CarteFidels.First(Function(f) f.id = Id)

            lblCardNum2.Text = Id
            lblAdr2.Text = res.adr
            lblCP2.Text = res.cp
            lblVille2.Text = res.ville
            lblDateCrea2.Text = res.dateCreation.ToShortDateString
            lblMag2.Text = res.FournMag.raison_sociale

        End Using
    End Sub

    Private Sub Merge()
        'seules les données non renseignées de la fiche 1 sont reprises dans le fiche 2
        'au final la fiche 1 est supprimée
        Dim idFiche1 As Integer = fgFidel.Item(fgFidel.RowSel, 0)
        Dim idFiche2 As Integer = fgFidel2.Item(fgFidel2.RowSel, 0)

        'test
        If idFiche1 = idFiche2 Then
            ' The same card on both sides would be copied into itself and then deleted, so the
            ' merge stops here.
            SyvozaMessage.Show("Vous devez sélectionner deux clients différents", "Fusion cartes fidélité")
            Exit Sub
        End If

        ' Any failure in the block, including a missing card in First, is shown by message, and
        ' the grids are reloaded afterwards whether or not the merge succeeded.
        Try
            Using myDC As New dcFidelDataContext(gDBConfigMgr.cxString), cn As Common.DbConnection = myDC.Connection
                ' The whole merge is one transaction: a failed command leaves both cards as they were,
                ' as closing the connection undoes what was not committed.
                cn.Open()
                myDC.Transaction = cn.BeginTransaction()
                ' Both cards are loaded after the transaction starts, so the reads and every write
                ' below share it.
                Dim fich1 As CarteFidel = myDC.CarteFidels.First(Function(f) f.id = idFiche1)
                Dim fich2 As CarteFidel = myDC.CarteFidels.First(Function(f) f.id = idFiche2)

                'copie des données de la fich1 vers la 2
                If fich2.prenom Is Nothing OrElse fich2.prenom.Length = 0 Then
                    If fich1.prenom IsNot Nothing AndAlso fich1.prenom.Length <> 0 Then
                        fich2.prenom = fich1.prenom
                    End If
                End If
                If fich2.tel Is Nothing OrElse fich2.tel.Length = 0 Then
                    If fich1.tel IsNot Nothing AndAlso fich1.tel.Length <> 0 Then
                        fich2.tel = fich1.tel
                    End If
                End If
                If fich2.mobile Is Nothing OrElse fich2.mobile.Length = 0 Then
                    If fich1.mobile IsNot Nothing AndAlso fich1.mobile.Length <> 0 Then
                        fich2.mobile = fich1.mobile
                    End If
                End If
                If fich2.adr2 Is Nothing OrElse fich2.adr2.Length = 0 Then
                    If fich1.adr2 IsNot Nothing AndAlso fich1.adr2.Length <> 0 Then
                        fich2.adr2 = fich1.adr2
                    End If
                End If
                If fich2.cp Is Nothing OrElse fich2.cp.Length = 0 Then
                    If fich1.cp IsNot Nothing AndAlso fich1.cp.Length <> 0 Then
                        fich2.cp = fich1.cp
                    End If
                End If
                If fich2.ville Is Nothing OrElse fich2.ville.Length = 0 Then
                    If fich1.ville IsNot Nothing AndAlso fich1.ville.Length <> 0 Then
                        fich2.ville = fich1.ville
                    End If
                End If
                If fich2.pays Is Nothing OrElse fich2.pays.Length = 0 Then
                    If fich1.pays IsNot Nothing AndAlso fich1.pays.Length <> 0 Then
                        fich2.pays = fich1.pays
                    End If
                End If
                ' The birth month and year are nullable numbers, so emptiness is tested with
                ' HasValue instead of length.
                If Not fich2.moisNaiss.HasValue Then
                    If fich1.moisNaiss.HasValue Then
                        fich2.moisNaiss = fich1.moisNaiss
                    End If
                End If
                If Not fich2.anneeNaiss.HasValue Then
                    If fich1.anneeNaiss.HasValue Then
                        fich2.anneeNaiss = fich1.anneeNaiss
                    End If
                End If
                If fich2.email Is Nothing OrElse fich2.email.Length = 0 Then
                    If fich1.email IsNot Nothing AndAlso fich1.email.Length <> 0 Then
                        fich2.email = fich1.email
                    End If
                End If
                If fich2.observations Is Nothing OrElse fich2.observations.Length = 0 Then
                    If fich1.observations IsNot Nothing AndAlso fich1.observations.Length <> 0 Then
                        fich2.observations = fich1.observations
                    End If
                End If

                ' The counters are added, not copied; for example 3 visits on card 1 and 5 on card
                ' 2 leave 8 on card 2, since card 1's totals disappear with it.
                fich2.nbrPassages += fich1.nbrPassages
                fich2.nbrArticles += fich1.nbrArticles
                fich2.totMontant += fich1.totMontant

                ' The copied fields and summed counters are saved first. The ExecuteCommand calls
                ' below go straight to the database and are not part of SubmitChanges, but they run
                ' in the same transaction.
                myDC.SubmitChanges()

                'Pour la gestion sur l'exe on peut avoir des tickets ou la fiche1 à été utilisé
                myDC.ExecuteCommand("update ticket set idFidel = {0} where idFidel = {1}", idFiche2, idFiche1)

                ' Detail rows are moved to card 2 before card 1 is deleted, so none are left
                ' pointing at the removed card.
                myDC.ExecuteCommand("update cartefideldetail set idcarteFidel = {0} where idcarteFidel = {1}", idFiche2, idFiche1)

                'suppression de la fiche 1
                myDC.ExecuteCommand("delete from cartefidel where id = {0}", idFiche1)
                ' ExecuteCommand turns the {0} and {1} placeholders into query parameters. Nothing
                ' is saved until this commit.
                myDC.Transaction.Commit()

            End Using
        Catch ex As Exception
            'message erreur
            SyvozaMessage.Show("Erreur lors de la fusion", ex.Message, "Fusion cartes fidélité")
        End Try
        'maj grille résultat
        SearchFidel()

    End Sub

    Private Sub fgFidel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgFidel.DoubleClick
        ' PrepareData decides whether the card form opens; when it returns False, nothing is
        ' shown.
        Using frm As New frmFidelInfo
            If frm.PrepareData(fgFidel.Item(fgFidel.RowSel, 0), New ucFidelAucun, Nothing, New ArrayList, New ArrayList) Then
                frm.ShowDialog()
            End If
        End Using
    End Sub

    Private Sub fgFidel2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgFidel2.DoubleClick
        Using frm As New frmFidelInfo
            If frm.PrepareData(fgFidel2.Item(fgFidel2.RowSel, 0), New ucFidelAucun, Nothing, New ArrayList, New ArrayList) Then
                frm.ShowDialog()
            End If
        End Using
    End Sub

    Private Sub fgFidel_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgFidel.SelChange
        If Not searching Then
            ' RowSel 0 is the header row, which has no card id to look up.
            If fgFidel.RowSel >= 1 Then
                SelectFidelRow(fgFidel.RowSel)
            End If
        End If

    End Sub

    Private Sub fgFidel2_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgFidel2.SelChange
        If Not searching Then
            If fgFidel2.RowSel >= 1 Then
                SelectFidel2Row(fgFidel2.RowSel)
            End If
        End If

    End Sub

    Private Sub btFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFilter.Click
        SearchFidel()
    End Sub

    Private Sub btMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMerge.Click

        Merge()

    End Sub

    Private Sub tbFilter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbFilter.KeyDown
        ' Pressing Enter in the filter box runs the same search as the filter button.
        If e.KeyCode = Keys.Enter Then
            SearchFidel()
        End If
    End Sub

    Private Sub Duplicate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbShowAll.CheckedChanged, rbDoublonsNP.CheckedChanged, rbDoublonsNPCP.CheckedChanged

        ' The check is skipped before the form is shown. Switching radio buttons raises
        ' CheckedChanged on both the cleared and the newly set button, so ChangeDuplicateState can
        ' run twice; because it starts by showing every row, the final state is the same.
        If Me.Visible Then
            'on balance la sauce
            If Not searching Then
                ChangeDuplicateState()
            End If
        End If

    End Sub

End Class
