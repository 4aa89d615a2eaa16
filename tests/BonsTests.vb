''' <summary>
''' Checks the voucher manager against a test database. Vouchers are created through the manager or
''' inserted directly by AddBon, then read back through the manager's lookups or counted with raw
''' SQL. The tests cover the rule that a voucher has an amount or a percentage, and CSV imports that
''' insert all lines or none. They also cover the filters that decide which vouchers a card can use,
''' and marking vouchers used by a sale, cancelling and restoring them. The rest covers the order in
''' which CheckValidity reports refusals and what the printed tickets contain.
''' </summary>
Public Class BonsTests
    Inherits DbTest

    ''' <summary>
    ''' Inserts a voucher directly, bypassing the manager's checks. created and expires are day
    ''' offsets from today, so the default created of -1 gives yesterday and passes the same-day
    ''' refusal. expires Nothing leaves the expiry unset. The code joins every argument, so
    ''' AddBon(Nothing, 5D) gives "C5-0-0--1-30-False", and two calls with identical arguments
    ''' produce the same code. Callers rely on Id being filled once SubmitChanges returns.
    ''' </summary>
    Private Function AddBon(ByVal idFidel As Integer?, ByVal montant As Decimal, Optional ByVal pourcent As Decimal = 0D, Optional ByVal montantMin As Decimal = 0D, Optional ByVal created As Integer = -1, Optional ByVal expires As Integer? = 30, Optional ByVal used As Boolean = False) As BonAchat
        Using dc As New dcFidelDataContext(gDBConfigMgr.cxString)
            Dim b As New BonAchat With {.idFidelite = idFidel, .label = "Bon", .montant = montant, .pourcent = pourcent, .montantMin = montantMin, .dateCreation = Now.Date.AddDays(created), .isUtilise = used, .codeBon = "C" & montant & "-" & pourcent & "-" & montantMin & "-" & created & "-" & expires & "-" & used}
            If expires.HasValue Then b.dateExpiration = Now.Date.AddDays(expires.Value)
            dc.BonAchats.InsertOnSubmit(b)
            dc.SubmitChanges()
            Return b
        End Using
    End Function

    Private Function WriteCsv(ByVal ParamArray lines() As String) As String
        ' Resolves against the current directory, and every call overwrites the same file.
        Dim file As String = IO.Path.GetFullPath("bons-test.csv")
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Private Function BonCount() As Integer
        ' Counts every voucher row, whatever its card, so the exact counts asserted below assume
        ' the table holds only this test's inserts.
        Return CInt(TestDb.Exec("SELECT COUNT(*) FROM BonAchat"))
    End Function

    <Fact>
    Public Sub CreateBonSavesTheVoucherWithItsEanCode()
        Dim idCarte As Integer = AddCard("Martin", "Anne")
        Dim idBon As Integer
        ' Nothing means success; the new id comes back through the ByRef last argument.
        Assert.Null(cBonAchatMgr.CreateBon(idCarte, "Bon fidélité", 10D, 0D, Now.Date.AddDays(30), 50D, idBon))
        Dim b As BonAchat = cBonAchatMgr.GetBonById(idBon)
        Assert.Equal(idCarte, b.idFidelite)
        Assert.Equal(50D, b.montantMin)
        Assert.Equal(Syvoza.slTools.cTools.BuildEAN(idBon, "11111"), b.codeBon)
        ' Pinning the literal as well as the BuildEAN result makes a change in BuildEAN's output
        ' format fail here.
        Assert.Equal("1111100000018", b.codeBon)
        ' A voucher needs an amount or a percentage, not both.
        Assert.Equal("Un bon doit être créé avec un montant OU un pourcentage de réduction", cBonAchatMgr.CreateBon(idCarte, "x", 10D, 0.1D, Nothing, 0D, idBon))
        ' Both zero is refused with the same message as both set, so exactly one of the two must
        ' be non-zero.
        Assert.Equal("Un bon doit être créé avec un montant OU un pourcentage de réduction", cBonAchatMgr.CreateBons(2, "x", 0D, 0D, Nothing, 0D))
        ' Neither refused call inserted a row.
        Assert.Equal(1, BonCount())
    End Sub

    <Fact>
    Public Sub CreateBonsCreatesAPackOfCodedVouchersWithoutCard()
        ' No card is given, and each voucher's code is built from its own Id, so the code can only
        ' be set once the row has an id.
        Assert.Null(cBonAchatMgr.CreateBons(3, "Lot", 0D, 0.15D, Nothing, 20D))
        Using dc As New dcFidelDataContext(gDBConfigMgr.cxString)
            Dim bons As List(Of BonAchat) = dc.BonAchats.ToList
            Assert.Equal(3, bons.Count)
            Assert.All(bons, Sub(b)
                                 Assert.False(b.idFidelite.HasValue)
                                 Assert.Equal(0.15D, b.pourcent)
                                 Assert.Equal(Syvoza.slTools.cTools.BuildEAN(b.Id, "11111"), b.codeBon)
                             End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The second line has an empty code and a percentage of 15, which is stored as 0.15.
    ''' </summary>
    <Fact>
    Public Sub ImportInsertsEveryLineAndCodesTheOnesWithoutCode()
        Dim idCarte As Integer = AddCard("Martin", "Anne")
        Dim file As String = WriteCsv("code_bon;id_client;label;montant;pourcent;date_expiration;montant_min",
                                      "PROMO1;" & idCarte & ";Promo;5;;20271231;10",
                                      ";0;Remise;;15;;0")
        ' True skips the header line, and dates are read in yyyyMMdd form: 20271231 becomes 31
        ' December 2027.
        Assert.Null(cBonAchatMgr.Import(file, True))
        Dim promo As BonAchat = cBonAchatMgr.GetBonByCode("PROMO1")
        Assert.Equal(idCarte, promo.idFidelite)
        Assert.Equal(New Date(2027, 12, 31), promo.dateExpiration.Value)
        ' Relies on the lines being inserted in file order with consecutive ids.
        Dim remise As BonAchat = cBonAchatMgr.GetBonById(promo.Id + 1)
        Assert.Equal(0.15D, remise.pourcent)
        Assert.False(remise.dateExpiration.HasValue)
        Assert.Equal(Syvoza.slTools.cTools.BuildEAN(remise.Id, "11111"), remise.codeBon)
    End Sub

    <Fact>
    Public Sub ImportRefusesABadLineAndInsertsNothing()
        AddBon(Nothing, 5D).codeBon = "X"
        ' Gives the single stored voucher the code EXISTE, so the third import below meets a
        ' duplicate.
        TestDb.Exec("UPDATE BonAchat SET codeBon = 'EXISTE'")
        ' Line numbers count from the file's first line; the second line has six fields instead of
        ' seven.
        Assert.Equal("Erreur ligne 2: 6 éléments présents au lien de 7", cBonAchatMgr.Import(WriteCsv("A;0;a;5;;;0", "B;0;b;5;;"), False))
        Assert.Equal("Erreur ligne 1: Un bon doit avoir un montant ou un pourcentage", cBonAchatMgr.Import(WriteCsv("A;0;a;;;;0"), False))
        ' A duplicate code is reported as Information rather than Erreur, but it still blocks the
        ' whole file.
        Assert.Equal("Information ligne 2: Un bon existe déjà avec le code EXISTE", cBonAchatMgr.Import(WriteCsv("A;0;a;5;;;0", "EXISTE;0;b;5;;;0"), False))
        ' With the header skipped, the dd/MM/yyyy date on the third file line raises an exception,
        ' reported with that line's number.
        Assert.StartsWith("Exception ligne 3:", cBonAchatMgr.Import(WriteCsv("entete", "A;0;a;5;;;0", "B;0;b;5;;31/12/2027;0"), True))
        ' Still only the AddBon voucher, so the valid lines before each bad one were not kept.
        Assert.Equal(1, BonCount())
    End Sub

    <Fact>
    Public Sub UsableVouchersOfACard()
        Dim idCarte As Integer = AddCard("Martin", "Anne")
        Dim usable As BonAchat = AddBon(idCarte, 10D)
        Dim noExpiry As BonAchat = AddBon(idCarte, 5D, expires:=Nothing)
        AddBon(idCarte, 7D, expires:=-1)
        AddBon(idCarte, 8D, used:=True)
        ' FidelHasBons counts any voucher of the card, including expired and used ones; the next
        ' id has none.
        Assert.True(cBonAchatMgr.FidelHasBons(idCarte))
        Assert.False(cBonAchatMgr.FidelHasBons(idCarte + 1))
        Assert.True(cBonAchatMgr.FidelHasUsableBons(idCarte, 20D))
        ' FidelBonsUtilisables drops the expired and the used vouchers but keeps the one without
        ' expiry, which FidelHasUsableBons does not count (see the next test). Ids are sorted
        ' because the returned order is not asserted.
        Assert.Equal({usable.Id, noExpiry.Id}, cBonAchatMgr.FidelBonsUtilisables(idCarte).Select(Function(b) b.Id).OrderBy(Function(i) i).ToArray)
        Assert.Equal(usable.Id, cBonAchatMgr.GetBonByCode(usable.codeBon).Id)
        ' An empty list means no other voucher in the sale; Nothing means accepted.
        Assert.Null(cBonAchatMgr.CheckValidity(cBonAchatMgr.GetBonById(usable.Id), 20D, New List(Of BonAchat)))
    End Sub

    <Fact>
    Public Sub UsableVouchersNeedAnExpiryDateAPastCreationAndASaleAboveTheMinimum()
        Dim idCarte As Integer = AddCard("Martin", "Anne")
        AddBon(idCarte, 5D, expires:=Nothing)
        AddBon(idCarte, 5D, created:=0)
        AddBon(idCarte, 5D, montantMin:=100D)
        ' At a sale of 10, none qualify: one has no expiry, one was created today, and one needs
        ' 100.
        Assert.False(cBonAchatMgr.FidelHasUsableBons(idCarte, 10D))
        ' At a sale of exactly 100 the minimum is met, so the minimum is inclusive.
        Assert.True(cBonAchatMgr.FidelHasUsableBons(idCarte, 100D))
    End Sub

    ''' <summary>Two vouchers marked used by ticket 42.</summary>
    Private Function UsedByTicket42() As BonAchat()
        Dim bons As BonAchat() = {AddBon(Nothing, 5D), AddBon(Nothing, 6D)}
        For Each b As BonAchat In bons
            ' The second argument is the sale id the vouchers become linked to.
            cBonAchatMgr.MarkAsUsed(b.Id, 42)
        Next
        Return bons
    End Function

    <Fact>
    Public Sub TicketVouchersAreUsedCancelledAndRestored()
        Dim b1 As BonAchat = UsedByTicket42()(0)
        Assert.True(cBonAchatMgr.GetBonById(b1.Id).isUtilise)
        Assert.Equal(2, cBonAchatMgr.GetBonsUsedByTicketId(42).Count)
        ' Cancelling clears isUtilise and negates the sale link (42 becomes -42), so the vouchers
        ' no longer match 42. RepriseBonsVente finds them again through that link.
        cBonAchatMgr.AnnulationBonsVente(42)
        Assert.Empty(cBonAchatMgr.GetBonsUsedByTicketId(42))
        Assert.False(cBonAchatMgr.GetBonById(b1.Id).isUtilise)
        Assert.Equal(-42, cBonAchatMgr.GetBonById(b1.Id).idTicket)
        Assert.True(cBonAchatMgr.RepriseBonsVente(42))
        Assert.Equal(2, cBonAchatMgr.GetBonsUsedByTicketId(42).Count)
    End Sub

    <Fact>
    Public Sub RestoreIsRefusedWholeWhenAVoucherWasUsedAgain()
        Dim bons As BonAchat() = UsedByTicket42()
        Dim b1 As BonAchat = bons(0)
        cBonAchatMgr.AnnulationBonsVente(42)
        ' Marks one cancelled voucher used again without going through the manager.
        TestDb.Exec("UPDATE BonAchat SET isUtilise = 1 WHERE Id = @p0", bons(1).Id)
        ' Restore is refused as a whole: the other voucher stays unused and none are linked to 42
        ' again.
        Assert.False(cBonAchatMgr.RepriseBonsVente(42))
        Assert.False(cBonAchatMgr.GetBonById(b1.Id).isUtilise)
        Assert.Empty(cBonAchatMgr.GetBonsUsedByTicketId(42))
    End Sub

    <Fact>
    Public Sub CheckValidityRefusesInItsOrder()
        Dim montant As BonAchat = AddBon(Nothing, 10D, montantMin:=30D)
        Dim pourcent As BonAchat = AddBon(Nothing, 0D, pourcent:=0.1D)
        Dim none As New List(Of BonAchat)
        ' Each assertion below reaches a different refusal, in the order CheckValidity tests them:
        ' same voucher already in this sale, a percentage voucher in the sale, then an amount
        ' voucher blocking a percentage one.
        Assert.Equal("Ce bon a déjà été utilisé dans cette vente", cBonAchatMgr.CheckValidity(montant, 50D, New List(Of BonAchat) From {montant}))
        Assert.Equal("Cette vente contient un bon en pourcentage, elle ne peut pas contenir un 2em bon d'achat", cBonAchatMgr.CheckValidity(montant, 50D, New List(Of BonAchat) From {pourcent}))
        Assert.Equal("Cette vente contient déjà un bon d'achat en montant, elle ne peut pas contenir un autre bon d'achat en pourcentage", cBonAchatMgr.CheckValidity(pourcent, 50D, New List(Of BonAchat) From {montant}))
        ' An expired voucher that is also used is reported as expired.
        Dim expired As BonAchat = AddBon(Nothing, 10D, expires:=-1, used:=True)
        ' Expiry is tested before the used flag.
        Assert.StartsWith("Ce bon a expiré le", cBonAchatMgr.CheckValidity(expired, 50D, none))
        ' CheckValidity judges the object passed in, not a reload, so clearing the expiry in
        ' memory moves it on to the used check.
        expired.dateExpiration = Nothing
        Assert.Equal("Ce bon a déjà été utilisé", cBonAchatMgr.CheckValidity(expired, 5D, none))
        ' 20 is below the minimum of 30.
        Assert.StartsWith("Le montant d'achat minimum pour ce bon est de", cBonAchatMgr.CheckValidity(montant, 20D, none))
        montant.montantMin = 0D
        ' With the minimum gone, a sale of 5 is below the voucher's amount of 10.
        Assert.StartsWith("Le montant de la vente est inférieur au montant du bon", cBonAchatMgr.CheckValidity(montant, 5D, none))
        ' A voucher created today is refused even when the sale of 50 meets every other condition.
        Assert.Equal("Vous nous pouvez pas utiliser un bon d'achat le jour de son emission.", cBonAchatMgr.CheckValidity(AddBon(Nothing, 10D, created:=0), 50D, none))
    End Sub

    <Fact>
    Public Sub VouchersPrintOnTheSaleTicketAndOnTheirOwnTicket()
        Dim idCarte As Integer = AddCard("Martin", "Anne")
        Dim idBon As Integer
        cBonAchatMgr.CreateBon(idCarte, "Bon fidélité", 10D, 0D, Now.Date.AddDays(30), 0D, idBon)
        ' Stub text printed at the foot of a voucher's own ticket.
        gGlobalOptions.TalonBonAchat = "Valable en magasin"
        Dim bon As BonAchat = cBonAchatMgr.GetBonById(idBon)
        Using tp As New cTicketPrinter
            ' Prints the sale's voucher lines: the amount in currency format and the percentage in
            ' percent format.
            cBonAchatMgr.PrintTicket(tp, New List(Of BonAchat) From {bon, AddBon(Nothing, 0D, pourcent:=0.2D)})
        End Using
        Dim text As String = TicketText()
        Assert.Contains("Inclus le bon d'achat " & bon.codeBon & ":", text)
        Assert.Contains(String.Format("Montant de la remise appliquée: {0:c}", 10D), text)
        Assert.Contains(String.Format("Pourcentage de remise appliqué: {0:p}", 0.2D), text)
        ' Deletes the file named by the printer port setting, so the next TicketText holds only
        ' the voucher's own ticket.
        IO.File.Delete(ConfigurationManager.AppSettings("TicketPrinterPort"))

        ' The ticket carries the code, card number, client name, a barcode line starting with the
        ' code, and the stub.
        cBonAchatMgr.PrintBonAchatTicket(idBon)
        text = TicketText()
        Assert.Contains("*** Bon d'achat N° " & bon.codeBon & " ***", text)
        Assert.Contains("Carte fidélité: " & idCarte, text)
        Assert.Contains("Client: Anne Martin", text)
        Assert.Contains(bon.codeBon & " |||", text)
        Assert.Contains("Valable en magasin", text)
    End Sub

    <Fact>
    Public Sub PrintingAMissingVoucherReportsAPrinterError()
        Using ui As New UiScript
            ui.Message()
            ' No voucher has id 99, so exactly one message box is answered and nothing is printed.
            cBonAchatMgr.PrintBonAchatTicket(99)
            Assert.Single(ui.Messages)
        End Using
        Assert.DoesNotContain("Bon d'achat", TicketText())
    End Sub
End Class
