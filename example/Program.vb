''' <summary>
''' Exemple d'hôte : fait la part du programme de caisse ou de gestion (configuration, base, options)
''' puis lance le travail que nomme son verbe, avec les vraies classes du module.
''' </summary>
Module Program
    ''' <summary>
    ''' Invariant culture, so quantities, prices, amounts and dates given on the command line parse
    ''' the same way on every machine; Dec, ParseDate and Caisse all use it.
    ''' </summary>
    Private ReadOnly inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ''' <summary>
    ''' Returns 1 when no verb is given or the verb is unknown, otherwise Run's result.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        Application.EnableVisualStyles()
        If args.Length = 0 Then
            Console.WriteLine("Verbe attendu : voir README.md")
            Return 1
        End If
        ' The database must exist before InitConnect, because gGlobalOptions.Load reads the
        ' Options table.
        PrepareDatabase()
        InitConnect()
        Return Run(args(0), args.Skip(1).ToArray)
    End Function

    ''' <summary>
    ''' Crée la base depuis le schéma livré avec le module quand son fichier n'existe pas.
    ''' </summary>
    Public Sub PrepareDatabase()
        Dim cx As String = gDBConfigMgr.cxString
        Dim builder As New DbConnectionStringBuilder With {.ConnectionString = cx}
        ' The Data Source value is taken as a file path, so the schema script runs only when that
        ' file is absent and an existing database is never rebuilt.
        If Not IO.File.Exists(CStr(builder("Data Source"))) Then
            SqlServerStandIn.StandInDatabase.CreateFromScript(cx, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql"))
        End If
    End Sub

    ''' <summary>
    ''' Each verb reads its own arguments from a by position, with no count check except where a
    ''' length test is written, so a missing argument throws; any known verb returns 0.
    ''' </summary>
    Private Function Run(ByVal verb As String, ByVal a() As String) As Integer
        Select Case verb
            Case "carte-nouvelle"
                Using frm As New frmClient
                    ' ShowDialog runs before the If is evaluated, so DialogResult is already set;
                    ' the second value is the new client's id on OK and 0 otherwise.
                    Console.WriteLine("{0} {1}", frm.ShowDialog(), If(frm.DialogResult = DialogResult.OK, frm.idClient, 0))
                End Using
            Case "carte"
                Using frm As New frmClient
                    Console.WriteLine(frm.ShowDialog(CInt(a(0))).ToString)
                End Using
            Case "caisse"
                Caisse(a)
            Case "bon-creer"
                Dim idBon As Integer
                ' The third argument is a percentage divided by 100, e.g. "10" becomes 0.1, and
                ' "-" as the date means none; a non-Nothing result from CreateBon is printed as
                ' the message, and only Nothing leads to the success line.
                Dim res As String = cBonAchatMgr.CreateBon(CInt(a(0)), "Bon d'achat", Dec(a(1)), Dec(a(2)) / 100, ParseDate(a(3)), Dec(a(4)), idBon)
                Console.WriteLine(If(res, String.Format("Bon {0} créé : {1}", idBon, cBonAchatMgr.GetBonById(idBon).codeBon)))
            Case "bons-creer"
                Console.WriteLine(If(cBonAchatMgr.CreateBons(CInt(a(0)), "Bon d'achat", Dec(a(1)), Dec(a(2)) / 100, ParseDate(a(3)), Dec(a(4))), "Bons créés"))
            Case "bons-importer"
                Console.WriteLine(If(cBonAchatMgr.Import(a(0), a.Length > 1 AndAlso a(1) = "entete"), "Import terminé"))
            Case "bons"
                Dim idCarte As Integer = CInt(a(0))
                ' The optional second argument is the amount checked against usable bons; it
                ' defaults to 0.
                Console.WriteLine("Bons : {0}, utilisables : {1}", cBonAchatMgr.FidelHasBons(idCarte), cBonAchatMgr.FidelHasUsableBons(idCarte, If(a.Length > 1, Dec(a(1)), 0D)))
                PrintBons(cBonAchatMgr.FidelBonsUtilisables(idCarte))
            Case "bon-verifier"
                Dim bon As BonAchat = cBonAchatMgr.GetBonByCode(a(0))
                If bon Is Nothing Then
                    Console.WriteLine("Bon inconnu")
                Else
                    ' CheckValidity is read the same way as CreateBon: "Bon valide" appears only
                    ' when it returns Nothing.
                    Console.WriteLine(If(cBonAchatMgr.CheckValidity(bon, Dec(a(1)), New List(Of BonAchat)), "Bon valide"))
                End If
            Case "bon-utiliser"
                ' Arguments are the bon id, then the ticket id; the ticket's bons are read back
                ' after marking so the listing and the ticket show the new state.
                cBonAchatMgr.MarkAsUsed(CInt(a(0)), CInt(a(1)))
                Dim bonsTicket As List(Of BonAchat) = cBonAchatMgr.GetBonsUsedByTicketId(CInt(a(1)))
                PrintBons(bonsTicket)
                ' La partie du ticket de vente qui liste les bons utilisés sur ce ticket.
                PrintSaleTicket(Sub(tp) cBonAchatMgr.PrintTicket(tp, bonsTicket))
            Case "vente-annuler"
                cBonAchatMgr.AnnulationBonsVente(CInt(a(0)))
                ' Listing after the cancellation shows the ticket's bons in their new state.
                PrintBons(cBonAchatMgr.GetBonsUsedByTicketId(CInt(a(0))))
            Case "vente-reprendre"
                Console.WriteLine(cBonAchatMgr.RepriseBonsVente(CInt(a(0))))
                PrintBons(cBonAchatMgr.GetBonsUsedByTicketId(CInt(a(0))))
            Case "bon-imprimer"
                cBonAchatMgr.PrintBonAchatTicket(CInt(a(0)))
                ' PrintBonAchatTicket writes to the ticket printer port, and PrintTicketFile then
                ' shows what was written.
                PrintTicketFile()
            Case "fusion"
                Using frm As New frmMergeFidel
                    frm.ShowDialog()
                End Using
            Case "sms-modeles"
                Using frm As New frmSMSModelList
                    frm.ShowDialog(False)
                End Using
            Case "sms-envoi"
                Using frm As New frmSMSModelList
                    ' The Boolean overload opens the model list for a send; only on OK is the
                    ' batch read from Result.
                    If frm.ShowDialog(True) = DialogResult.OK Then
                        Dim batch As SMSBatch = frm.Result()
                        Console.WriteLine("Envoi {0} : modèle {1}, le {2}", batch.nom, batch.idModele, batch.dateEnvoi)
                    End If
                End Using
            Case "sms-envois"
                Using frm As New frmSMSBatchList
                    frm.ShowDialog()
                End Using
            Case "sms-envoi-detail"
                Using frm As New frmSMSBatchDetail
                    frm.ShowDialog(CInt(a(0)))
                End Using
            Case "complement"
                Using frm As New frmFidelDetailComplement
                    If a.Length > 0 Then frm.Complement = a(0)
                    ' The read-only flag is True only when the second argument is "lecture";
                    ' Complement is printed after the dialog closes, whether it was edited or not.
                    frm.ShowDialog(a.Length > 1 AndAlso a(1) = "lecture")
                    Console.WriteLine(frm.Complement)
                End Using
            Case Else
                Console.WriteLine("Verbe inconnu : " & verb)
                Return 1
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' La caisse : les lignes de la vente, la recherche de la carte, puis la partie fidélité du ticket.
    ''' </summary>
    Private Sub Caisse(ByVal a() As String)
        ' Each argument is "id:description:quantity:price", keyed by its position so the
        ' SortedList keeps input order and keys never clash; e.g. "12:Pain:2:1.5" gives quantity
        ' 2, price 1.5 and a line total of 3.
        Dim lines As New SortedList
        For i As Integer = 0 To a.Length - 1
            Dim f() As String = a(i).Split(":"c)
            Dim qte As Double = Double.Parse(f(2), inv), prix As Double = Double.Parse(f(3), inv)
            lines.Add(i, New ligneVente(CLng(f(0)), f(1), qte, prix, prix * qte, 0, ""))
        Next
        Using mgr As New cFidelMgr
            ' SetData must come before RechFidel; with no card found the sale ends here and no
            ' ticket is printed.
            mgr.SetData(lines)
            If Not mgr.RechFidel() Then
                Console.WriteLine("Vente sans carte")
                Return
            End If
            Console.WriteLine("Carte {0} : {1}", mgr.CurrentFidelId, mgr.CurrentFidelName)
            Console.WriteLine(mgr.FidelEntete())
            Console.WriteLine("Numéro interne : {0}", mgr.GetNumInterne())
            ' The same ligneVente objects passed to SetData are read back, so remise and pVendu
            ' show whatever the manager set on them.
            For Each l As ligneVente In lines.Values
                Console.WriteLine("{0} : remise {1:0.00}, prix {2:0.00}", l.description, l.remise, l.pVendu)
            Next
            PrintSaleTicket(AddressOf mgr.PrintTicket)
        End Using
    End Sub

    ''' <summary>
    ''' Imprime une partie du ticket de vente, termine le ticket et l'affiche.
    ''' </summary>
    Private Sub PrintSaleTicket(ByVal print As Action(Of cTicketPrinter))
        ' The callback writes its part, EndTicket closes the ticket before the printer is
        ' disposed, and only after that does PrintTicketFile read the output.
        Using tp As New cTicketPrinter
            print(tp)
            tp.EndTicket()
        End Using
        PrintTicketFile()
    End Sub

    Private Sub PrintBons(ByVal bons As List(Of BonAchat))
        For Each b As BonAchat In bons
            Console.WriteLine("{0} {1} {2} montant {3} pourcent {4} min {5} expire {6} utilisé {7} ticket {8}", b.Id, b.codeBon, b.label, b.montant, b.pourcent, b.montantMin, b.dateExpiration, b.isUtilise, b.idTicket)
        Next
    End Sub

    Private Sub PrintTicketFile()
        ' TicketPrinterPort is used as a file path here; when the file does not exist nothing is
        ' shown.
        Dim port As String = ConfigurationManager.AppSettings("TicketPrinterPort")
        ' The example takes the ticket out of the printer: the next one starts on a blank page.
        If IO.File.Exists(port) Then
            Console.Write(IO.File.ReadAllText(port))
            IO.File.Delete(port)
        End If
    End Sub

    Private Function Dec(ByVal s As String) As Decimal
        Return Decimal.Parse(s, inv)
    End Function

    Private Function ParseDate(ByVal s As String) As Date?
        ' "-" means no date; any other text must be exactly yyyyMMdd or ParseExact throws
        ' FormatException.
        If s = "-" Then Return Nothing
        Return Date.ParseExact(s, "yyyyMMdd", inv)
    End Function
End Module
