''' <summary>
''' Drives the loyalty card search at the till through scripted dialogs. UiScript queues handlers
''' that fill and close each form that cFidelMgr.RechFidel opens, in the order it opens them: search
''' form, optional selection list, card info form. SetData hands the manager the sale lines as a
''' SortedList, so choosing a card with a fixed rate rewrites their prices in place, and declining
''' the card restores them. The helpers build that two-line sale and the handlers that answer each
''' form.
''' </summary>
Public Class CaisseTests
    Inherits DbTest

    Private Function Sale() As SortedList
        ' The sold prices the tests check are 20 and 12, which a 10% rate turns into 18 and 10.8.
        Return New SortedList From {{1, New ligneVente(10, "Pantalon", 2, 10, 20, 0, "")}, {2, New ligneVente(11, "Ceinture", 1, 15, 12, 0, "")}}
    End Function

    Private Function Line(ByVal list As SortedList, ByVal key As Integer) As ligneVente
        Return CType(list(key), ligneVente)
    End Function

    Private Function Search(ByVal text As String) As Action(Of frmRechFidel)
        Return Sub(f)
                   ' Numeric text goes into the number box, anything else into the name box.
                   If Syvoza.slTools.cTools.IsInteger(text) Then f.tbNum.Text = text Else f.tbNom.Text = text
                   f.btOK.PerformClick()
               End Sub
    End Function

    ''' <summary>Picks the card in the selection list, after noting how many cards it offered.</summary>
    Private Function Choose(ByVal id As Integer, ByVal listed As List(Of Integer)) As Action(Of Syvoza.slCommun.frmList)
        ' The description is read before the form opens, so the handler can pick the entry by its
        ' exact text.
        Dim description As String = CStr(TestDb.Exec("SELECT description FROM RechFidel WHERE id = @p0", id))
        Return Sub(f)
                   Dim lst As ListBox = f.Controls.OfType(Of ListBox).Single
                   ' Records the entry count, so a test can see the list shrink after a card is
                   ' dropped.
                   listed.Add(lst.Items.Count)
                   lst.SelectedIndex = lst.FindStringExact(description)
                   f.AcceptButton.PerformClick()
               End Sub
    End Function

    Private Function Answer(ByVal result As DialogResult) As Action(Of frmFidelInfo)
        Return Sub(f)
                   Dim buttons As Button() = {f.btOK, f.btCancel, f.btRetry}
                   ' Single throws unless exactly one of the three buttons carries the wanted
                   ' result. OK takes the card, Cancel sells without it, and Retry drops it and
                   ' searches again.
                   buttons.Single(Function(b) b.DialogResult = result).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub CardFoundByNumberIsShownAndTaken()
        Dim id As Integer = AddCard("Martin", "Anne", mobile:="0612345678")
        Using ui As New UiScript, mgr As New cFidelMgr
            ' A number search matches one card, so the info form opens directly without a
            ' selection list.
            ui.On(Search(id.ToString)).On(Answer(DialogResult.OK))
            Assert.True(mgr.RechFidel())
            Assert.Equal(id, mgr.CurrentFidelId)
            ' The name comes back with a civility prefix, then first name and last name.
            Assert.Equal("M. Anne Martin", mgr.CurrentFidelName)
        End Using
    End Sub

    <Fact>
    Public Sub NameSearchWithSeveralMatchesDropsNotThisClient()
        Dim anne As Integer = AddCard("Martin", "Anne", cp:="75001")
        Dim paul As Integer = AddCard("Martin", "Paul", cp:="75002")
        AddCard("Durand", "Marc")
        Dim listed As New List(Of Integer)
        Using ui As New UiScript, mgr As New cFidelMgr
            ' "mart" matches both cards with that last name but not the third card. Retry on the
            ' first choice drops it, so the second list offers one entry, giving {2, 1}.
            ui.On(Search("mart")).On(Choose(paul, listed)).On(Answer(DialogResult.Retry)).On(Choose(anne, listed)).On(Answer(DialogResult.OK))
            Assert.True(mgr.RechFidel())
            Assert.Equal(anne, mgr.CurrentFidelId)
        End Using
        Assert.Equal({2, 1}, listed)
    End Sub

    <Fact>
    Public Sub NameSearchWithOneOrNoMatch()
        Dim anne As Integer = AddCard("Martin", "Anne")
        Using ui As New UiScript, mgr As New cFidelMgr
            ' A name with no match shows a message and reopens the search; a single match skips
            ' the list.
            ui.On(Search("Dupont")).Message().On(Search("Martin")).On(Answer(DialogResult.OK))
            Assert.True(mgr.RechFidel())
            Assert.Equal(anne, mgr.CurrentFidelId)
            Assert.StartsWith(Syvoza.slFidele.My.Resources.ErrorAucunClientNAEteTrouveAvecUnNomCommencantPar & "Dupont", ui.Messages.Single)
        End Using
    End Sub

    <Fact>
    Public Sub F2CreatesTheCardFromTheSearch()
        Using ui As New UiScript, mgr As New cFidelMgr
            ' The create button opens the card form, and the card saved there becomes the current
            ' card.
            ui.On(Of frmRechFidel)(Sub(f) f.btCreate.PerformClick()) _
              .On(Of frmClient)(Sub(f)
                                    f.tbNom.Text = "Nouveau"
                                    f.ValidateChildren()
                                    f.btOK.PerformClick()
                                End Sub) _
              .On(Answer(DialogResult.OK))
            Assert.True(mgr.RechFidel())
            Assert.Equal("Nouveau", Card(mgr.CurrentFidelId).nom)
        End Using
    End Sub

    <Fact>
    Public Sub FixedRateIsAppliedToTheSaleAndUndoneWithoutTheCard()
        Dim id As Integer = AddCard("Martin", "Anne", txFixe:=0.1D)
        ' Fills the extra address fields that FidelEntete joins with line breaks after the name.
        TestDb.Exec("UPDATE CarteFidel SET numInterne = 'A-12', adr2 = 'Bât. B', cp = '75001', ville = 'PARIS' WHERE id = @p0", id)
        Dim lines As SortedList = Sale()
        Using ui As New UiScript, mgr As New cFidelMgr
            mgr.SetData(lines)
            ui.On(Search(id.ToString)).On(Answer(DialogResult.OK))
            Assert.True(mgr.RechFidel())
            ' At 10%, 20 becomes 18 and 12 becomes 10.8. The first line's discount of 2 is the
            ' difference, and utilise marks it as discounted.
            Assert.Equal({18.0, 10.8}, {Line(lines, 1).pVendu, Line(lines, 2).pVendu})
            Assert.Equal(2.0, Line(lines, 1).remise)
            Assert.True(Line(lines, 1).utilise)
            Assert.Equal("Martin Anne" & vbCrLf & "1 rue de la Paix" & vbCrLf & "Bât. B" & vbCrLf & "75001 PARIS", mgr.FidelEntete())
            Assert.Equal("A-12", mgr.GetNumInterne())
            ' 28.8 is the discounted total, 18 + 10.8, and 3.2 is the discount, 2 + 1.2; the
            ' result asserted is 0.
            Assert.Equal(0.0, mgr.AnnulReprise(28.8, 3.2))
            ' With the card already chosen, the till shows it again: "sale without the card" undoes the discount.
            ui.On(Answer(DialogResult.Cancel))
            Assert.True(mgr.RechFidel())
            Assert.Equal({20.0, 12.0}, {Line(lines, 1).pVendu, Line(lines, 2).pVendu})
            Assert.False(Line(lines, 1).utilise)
            ' Resetting the id to 0 empties the name.
            mgr.CurrentFidelId = 0
            Assert.Equal("", mgr.CurrentFidelName)
        End Using
    End Sub

    <Fact>
    Public Sub DiscountSkipsLinesAlreadyDiscountedWhenTheOptionSaysSo()
        Dim id As Integer = AddCard("Martin", "Anne", txFixe:=0.1D)
        ' With this option, lines the option treats as already discounted are left alone.
        gGlobalOptions.FidelSkipRemise = True
        Dim lines As SortedList = Sale()
        Using ui As New UiScript, mgr As New cFidelMgr
            mgr.SetData(lines)
            ui.On(Search(id.ToString)) _
              .On(Of frmFidelInfo)(Sub(f)
                                       ' Checked while the info form is open: only the first line
                                       ' got a discount.
                                       Assert.Equal({2.0, 0.0}, {Line(lines, 1).remise, Line(lines, 2).remise})
                                       Assert.False(Line(lines, 2).utilise)
                                       Answer(DialogResult.Retry)(f)
                                   End Sub) _
              .On(Of frmRechFidel)(Sub(f) f.btCancel.PerformClick())
            ' Retry drops the card and cancelling the reopened search returns False, which
            ' restores the prices below.
            Assert.False(mgr.RechFidel())
        End Using
        Assert.Equal({20.0, 12.0}, {Line(lines, 1).pVendu, Line(lines, 2).pVendu})
    End Sub

    <Fact>
    Public Sub TicketPrintsTheCardItsDiscountAndFormula()
        Dim id As Integer = AddCard("Martin", "Anne", txFixe:=0.1D)
        Using ui As New UiScript, mgr As New cFidelMgr
            mgr.SetData(Sale())
            ui.On(Search(id.ToString)).On(Answer(DialogResult.OK))
            mgr.RechFidel()
            Using tp As New cTicketPrinter
                mgr.PrintTicket(tp)
            End Using
            Dim text As String = TicketText()
            Assert.Contains(String.Format(Syvoza.slFidele.My.Resources.TxtTicketCarteDeFidelite, id), text)
            Assert.Contains("M. Anne Martin", text)
            ' The ticket carries the sale discount and the readable formula from the card model.
            Assert.Contains(mgr.FidelModel.GetRemiseVente(True), text)
            Assert.Contains(mgr.FidelModel.GetReadableFormule(True), text)
            ' A stub text replaces the formula; an ASCII printer gets the short currency name.
            gGlobalOptions.TalonFidel = "Merci de votre fidélité"
            ' The flag is global, so Finally resets it for the other tests.
            Syvoza.slFidele.defs.gTicketOptMgr.ForceASCIIPrinter = True
            Try
                Using tp As New cTicketPrinter
                    mgr.PrintTicket(tp)
                End Using
            Finally
                Syvoza.slFidele.defs.gTicketOptMgr.ForceASCIIPrinter = False
            End Try
            text = TicketText()
            Assert.Contains(String.Format(Syvoza.slFidele.My.Resources.TxtTicketCARTEDEFIDELITEASCII, id), text)
            ' [ -~] matches printable ASCII only, so the discount line must carry EUR and no
            ' accented or symbol characters.
            Assert.Matches("Remise fidelite : [ -~]*EUR[ -~]*" & Environment.NewLine, text)
            ' The stub is the last thing printed.
            Assert.EndsWith("Merci de votre fidélité" & Environment.NewLine, text)
        End Using
    End Sub

    <Fact>
    Public Sub OfflineTheNumberIsTakenAsTypedAndTheTicketSaysSo()
        ' Offline, name search and card creation are disabled, and the typed number is taken as
        ' the card id without a lookup.
        gTxMgr.isConnected = False
        Dim lines As SortedList = Sale()
        Using ui As New UiScript, mgr As New cFidelMgr
            mgr.SetData(lines)
            ui.On(Of frmRechFidel)(Sub(f)
                                       Assert.False(f.tbNom.Enabled OrElse f.btCreate.Enabled)
                                       Search("123")(f)
                                   End Sub)
            Assert.True(mgr.RechFidel())
            Assert.Equal(123, mgr.CurrentFidelId)
            Using tp As New cTicketPrinter
                mgr.PrintTicket(tp)
            End Using
        End Using
        ' No card data was read, so no discount was applied and the price stays 20.
        Assert.Equal(20.0, Line(lines, 1).pVendu)
        Assert.Contains(Syvoza.slFidele.My.Resources.TxtEnregistrePourLeProchainAchat, TicketText())
        Assert.DoesNotContain("Remise", TicketText())
    End Sub
End Class
