''' <summary>
''' Checks the card-merge dialog on a fresh database: filtering the list by text, the duplicate
''' modes (same name, same name and postal code, all cards), and the detail labels of the card
''' picked on each side. It also checks what a merge leaves behind: the left card removed, passages
''' summed, tickets moved and a phone filled on only one card kept. Steps drive the dialog, answer
''' the info form or message boxes it opens, and the database is read once the dialog has closed.
''' </summary>
Public Class FusionTests
    Inherits DbTest

    ''' <summary>
    ''' Row 0 is the header, so rows 1 to Count-1 are scanned; column 0 holds the card id, and rows
    ''' the form has hidden are skipped while grid order is kept.
    ''' </summary>
    Private Function VisibleIds(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid) As Integer()
        Return Enumerable.Range(1, fg.Rows.Count - 1).Where(Function(r) fg.Rows(r).Visible).Select(Function(r) CInt(fg.Item(r, 0))).ToArray
    End Function

    ''' <summary>
    ''' OnDoubleClick is protected, so reflection raises DoubleClick as a user would; Control has no
    ''' public double-click counterpart to PerformClick.
    ''' </summary>
    Private Sub DoubleClick(ByVal c As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub DuplicatesAreShownDetailedAndMerged()
        ' Durand matches neither the "M" filter nor any duplicate, so both checks show it left
        ' out.
        Dim durand As Integer = AddCard("Durand", "Paul")
        Dim m1 As Integer = AddCard("Martin", "Anne", cp:="75001")
        Dim m2 As Integer = AddCard("MARTIN", "anne", cp:="75002")
        ' m1 alone has a phone and 3 passages and m2 has 5, so a correct merge gives 3 + 5 = 8 and
        ' carries the phone over.
        TestDb.Exec("UPDATE CarteFidel SET tel = '0102030405', nbrPassages = 3 WHERE id = @p0", m1)
        TestDb.Exec("UPDATE CarteFidel SET nbrPassages = 5 WHERE id = @p0", m2)
        ' Ticket 7 belongs to the card that is merged away and must end up on the kept one.
        TestDb.Exec("INSERT INTO ticket (id, idFidel) VALUES (7, @p0)", m1)
        ' The merged-away card has received an SMS.
        TestDb.Exec("INSERT INTO SMSModele (id, nom) VALUES (1, 'Soldes'); INSERT INTO SMSBatch (id, idBatch, idModele, dateCreation, dateEnvoi) VALUES (1, 'x', 1, @p1, @p1); " &
                    "INSERT INTO SMSBatchFidel (IdBatch, idCarteFidel) VALUES (1, @p0)", m1, Now)
        Using ui As New UiScript, frm As New frmMergeFidel
            ui.On(Of frmMergeFidel)(Sub(f)
                                        Assert.Equal({"Nom", "Prénom", "CP"}, {f.fgFidel.Item(0, 1), f.fgFidel.Item(0, 2), f.fgFidel.Item(0, 3)})
                                        f.tbFilter.Text = "M"
                                        f.btFilter.PerformClick()
                                        Assert.Equal({m1, m2}, VisibleIds(f.fgFidel))
                                        f.tbFilter.Text = ""
                                        f.btFilter.PerformClick()
                                        ' Name duplicates match "Martin Anne" with "MARTIN anne"
                                        ' whatever the case, while their postal codes 75001 and
                                        ' 75002 differ.
                                        f.rbDoublonsNP.Checked = True
                                        Assert.Equal({m1, m2}, VisibleIds(f.fgFidel))
                                        Assert.Equal({m1, m2}, VisibleIds(f.fgFidel2))
                                        ' The left labels follow the first visible duplicate, m1:
                                        ' its id, postal code and the name of store 1, which
                                        ' AddCard gives every card.
                                        Assert.Equal(m1.ToString, f.lblCardNum.Text)
                                        Assert.Equal("75001", f.lblCP.Text)
                                        Assert.Equal("Magasin principal", f.lblMag.Text)
                                        ' Hidden rows still count, so the right grid is Durand,
                                        ' m1, m2 in rows 1 to 3, and row 3 picks m2.
                                        f.fgFidel2.Select(3, 1)
                                        Assert.Equal("75002", f.lblCP2.Text)
                                        ' The info form opens as a nested dialog; the frmFidelInfo
                                        ' step below answers it before this action goes on, and
                                        ' its name shows m2's own letter case.
                                        DoubleClick(f.fgFidel2)
                                        f.btMerge.PerformClick()
                                        f.btClose.PerformClick()
                                    End Sub)
            ui.On(Of frmFidelInfo)(Sub(f)
                                       Assert.Equal("M. anne MARTIN", f.GetClientName)
                                       f.btOK.PerformClick()
                                   End Sub)
            frm.ShowDialog()
        End Using
        ' m1 is gone; m2 keeps its own name and postal code, gains m1's phone and 8 passages, and
        ' owns ticket 7.
        Assert.Null(Card(m1))
        Dim merged As CarteFidel = Card(m2)
        Assert.Equal({"0102030405", "MARTIN", "75002"}, {merged.tel, merged.nom, merged.cp})
        Assert.Equal(8, merged.nbrPassages)
        Assert.Equal(m2, CInt(TestDb.Exec("SELECT idFidel FROM ticket WHERE id = 7")))
    End Sub

    <Fact>
    Public Sub AMergeThatFailsChangesNothingAndTheOtherWayMerges()
        Dim m1 As Integer = AddCard("Martin", "Anne")
        Dim m2 As Integer = AddCard("MARTIN", "anne")
        ' Both cards start at 3 passages, so a merge that goes through shows 6 and a half-done one
        ' would show otherwise.
        TestDb.Exec("UPDATE CarteFidel SET nbrPassages = 3 WHERE id IN (@p0, @p1)", m1, m2)
        TestDb.Exec("INSERT INTO ticket (id, idFidel) VALUES (7, @p0)", m2)
        ' The database refuses to delete the first card.
        TestDb.Exec("CREATE TRIGGER refus BEFORE DELETE ON CarteFidel WHEN old.id = (SELECT MIN(id) FROM CarteFidel) BEGIN SELECT RAISE(ABORT, 'refus'); END")
        Using ui As New UiScript, frm As New frmMergeFidel
            ui.On(Of frmMergeFidel)(Sub(f)
                                        ' An empty filter lists both cards; right row 2 is m2, so
                                        ' this merge tries to remove m1 and raises the queued
                                        ' message.
                                        f.btFilter.PerformClick()
                                        f.fgFidel2.Select(2, 1)
                                        f.btMerge.PerformClick()
                                    End Sub).Message()
            ' Runs after the message is answered and the failed click has returned; m1 still
            ' exists and m2 still has 3 passages, so nothing of the merge stayed.
            ui.Again(Of frmMergeFidel)(Sub(f)
                                           Assert.NotNull(Card(m1))
                                           Assert.Equal(3, Card(m2).nbrPassages)
                                           ' Left row 2 is m2, so this merge removes m2, which the
                                           ' trigger allows, and keeps m1.
                                           f.fgFidel.Select(2, 1)
                                           f.btMerge.PerformClick()
                                           f.btClose.PerformClick()
                                       End Sub)
            frm.ShowDialog()
            Assert.StartsWith("Erreur lors de la fusion", ui.Messages.Single)
        End Using
        ' m1 now has 3 + 3 = 6 passages and ticket 7.
        Assert.Null(Card(m2))
        Assert.Equal(6, Card(m1).nbrPassages)
        Assert.Equal(m1, CInt(TestDb.Exec("SELECT idFidel FROM ticket WHERE id = 7")))
    End Sub

    <Fact>
    Public Sub DuplicatesByNamePostalCodeAndAllCards()
        ' ids(1) and ids(2) share name and 75001 whatever the case, ids(3) shares only the name,
        ' and ids(0) and ids(4) are unique.
        Dim ids As Integer() = {AddCard("Durand", "Paul"), AddCard("Martin", "Anne", cp:="75001"), AddCard("martin", "ANNE", cp:="75001"),
                                AddCard("Martin", "Anne", cp:="69001"), AddCard("Zola", "Emile")}
        Using ui As New UiScript, frm As New frmMergeFidel
            ui.On(Of frmMergeFidel)(Sub(f)
                                        f.btFilter.PerformClick()
                                        ' Name and postal code give ids(1) and ids(2), name alone
                                        ' adds ids(3), and showing all gives the 5 cards.
                                        f.rbDoublonsNPCP.Checked = True
                                        Assert.Equal({ids(1), ids(2)}, VisibleIds(f.fgFidel))
                                        f.rbDoublonsNP.Checked = True
                                        Assert.Equal({ids(1), ids(2), ids(3)}, VisibleIds(f.fgFidel))
                                        f.rbShowAll.Checked = True
                                        Assert.Equal(5, VisibleIds(f.fgFidel).Length)
                                        ' The same card on both sides is not merged.
                                        f.btMerge.PerformClick()
                                        f.btClose.PerformClick()
                                    End Sub).Message()
            frm.ShowDialog()
            ' The refused merge raised the one message queued after the step.
            Assert.Equal("Vous devez sélectionner deux clients différents", ui.Messages.Single)
        End Using
        ' All 5 cards remain, so the refusal deleted nothing.
        Assert.Equal(5, CInt(TestDb.Exec("SELECT COUNT(*) FROM CarteFidel")))
    End Sub
End Class
