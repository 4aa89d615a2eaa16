Imports Syvoza.slCommun
Imports Syvoza.slTools
Imports Syvoza.slConnect

Imports System.Globalization

Public Class cBonAchatMgr
    ''' <summary>
    ''' Verifie si une fiche a des bons d'achat
    ''' </summary>
    ''' <param name="idFidel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FidelHasBons(ByVal idFidel As Integer) As Boolean
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            Return db.BonAchats.Any(Function(b) b.idFidelite = idFidel)
        End Using
    End Function

    ''' <summary>
    ''' Verifie si un client a des bons d'achat utilisables
    ''' </summary>
    ''' <param name="idFidel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FidelHasUsableBons(ByVal idFidel As Integer, ByVal montant As Decimal) As Boolean
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            ' Only vouchers with an expiration date are counted here, and like CheckValidity,
            ' vouchers created today are excluded. FidelBonsUtilisables instead treats a missing
            ' date as no expiry.
            Return db.BonAchats.Any(Function(b) b.idFidelite = idFidel _
                                                And b.dateExpiration.HasValue _
                                                AndAlso b.dateExpiration >= Now.Date _
                                                AndAlso b.dateCreation < Now.Date _
                                                AndAlso b.isUtilise = False _
                                                AndAlso (b.montantMin <= montant Or b.montantMin = 0D))
        End Using
    End Function

    ''' <summary>
    ''' Retourn les bons d'achat d'un client qui sont utilisables
    ''' @param int idFiche ID de la fiche client
    ''' @return mixed Tableau d'objets BonAchat ou false si erreur
    ''' </summary>
    ''' <param name="idFidel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FidelBonsUtilisables(ByVal idFidel As Integer) As List(Of BonAchat)
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            ' No creation-date or minimum-amount filter is applied here, so callers still need
            ' CheckValidity before using a voucher.
            Return db.BonAchats.Where(Function(x) x.idFidelite = idFidel _
                                                And x.isUtilise = False _
                                                And (Not x.dateExpiration.HasValue _
                                                     OrElse x.dateExpiration >= Now.Date)).ToList
        End Using
    End Function

    ''' <summary>
    ''' Retourne un bon en fonction de son ID
    ''' @param int id ID du bon d'achat
    ''' @return BonAchat OBjet BonAchat
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetBonById(ByVal id As Integer) As BonAchat
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            Return db.BonAchats.FirstOrDefault(Function(b) b.Id = id)
        End Using
    End Function

    ''' <summary>
    ''' Retourne un bon en fonction de son code
    ''' @param string code Code du bon d'achat
    ''' @return BonAchat OBjet BonAchat
    ''' </summary>
    ''' <param name="code"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetBonByCode(ByVal code As String) As BonAchat
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            Return db.BonAchats.FirstOrDefault(Function(b) b.codeBon = code)
        End Using
    End Function

    ''' <summary>
    ''' Verifie si un bon n'a pas expiré.
    ''' @param int id ID du bon d'achat
    ''' @return string Retourne null si le bon est valide, le message d'erreur sinon.
    ''' </summary>
    ''' <param name="bon"></param>
    ''' <param name="montantVente">Montant de la vente en € QTTC</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckValidity(ByVal bon As BonAchat, ByVal montantVente As Decimal, lstBons As List(Of BonAchat)) As String
        ' lstBons holds the vouchers already applied to the current sale. The order of the checks
        ' decides which message is shown when several rules fail. A percentage voucher cannot
        ' share a sale with any other voucher.
        If lstBons.Any(Function(b) b.Id = bon.Id) Then
            Return "Ce bon a déjà été utilisé dans cette vente"
        ElseIf lstBons.Any(Function(b) b.pourcent <> 0) Then
            Return "Cette vente contient un bon en pourcentage, elle ne peut pas contenir un 2em bon d'achat"
        ElseIf bon.pourcent <> 0 AndAlso lstBons.Count <> 0 Then
            Return "Cette vente contient déjà un bon d'achat en montant, elle ne peut pas contenir un autre bon d'achat en pourcentage"
        Else
            If bon.dateExpiration.HasValue Then
                If bon.dateExpiration.Value < Now.Date Then
                    Return String.Format("Ce bon a expiré le {0}", bon.dateExpiration)
                End If
            End If
            If bon.isUtilise Then
                Return "Ce bon a déjà été utilisé"
            ElseIf montantVente < bon.montantMin Then
                Return String.Format("Le montant d'achat minimum pour ce bon est de {0:c}", bon.montantMin)
            ElseIf montantVente < bon.montant Then
                Return String.Format("Le montant de la vente est inférieur au montant du bon ({0:c})", bon.montant)
            ElseIf bon.dateCreation = Now.Date Then
                Return "Vous nous pouvez pas utiliser un bon d'achat le jour de son emission."
            End If
        End If
        ' Nothing means the voucher can be applied.
        Return Nothing
    End Function

    ''' <summary>
    ''' Passe un bon a isUtilise = True
    ''' @param int id ID du bon d'achat
    ''' @return void
    ''' </summary>
    ''' <param name="id">ID du bon</param>
    ''' <param name="idTicket">ID du ticket de vente</param>
    ''' <remarks></remarks>
    Public Shared Sub MarkAsUsed(ByVal id As Integer, ByVal idTicket As Integer)
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            ' The id must exist. Otherwise b is Nothing and the assignment below throws.
            Dim b As BonAchat = db.BonAchats.FirstOrDefault(Function(z) z.Id = id)
            b.isUtilise = True
            b.idTicket = idTicket
            db.SubmitChanges()
        End Using
    End Sub

    ''' <summary>
    ''' Annule l'état 'Utilisé' de tous les bons d'un ticket de vente
    ''' </summary>
    ''' <param name="idTicket"></param>
    ''' <remarks></remarks>
    Public Shared Sub AnnulationBonsVente(ByVal idTicket As Integer)
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            For Each bon As BonAchat In db.BonAchats.Where(Function(b) b.idTicket = idTicket)
                bon.isUtilise = False
                ' The negative ticket id records which ticket released this voucher, so
                ' RepriseBonsVente can find it again by searching for -idTicket. A released
                ' voucher no longer matches the positive id in GetBonsUsedByTicketId.
                bon.idTicket = -idTicket
            Next
            db.SubmitChanges()
        End Using
    End Sub

    ''' <summary>
    ''' Rétablit l'état 'Utilisé' des bons d'un ticket de vente repris
    ''' </summary>
    ''' <param name="idTicket"></param>
    ''' <returns>False si un des bons est déjà utilisé</returns>
    ''' <remarks></remarks>
    Public Shared Function RepriseBonsVente(ByVal idTicket As Integer) As Boolean
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            For Each bon As BonAchat In db.BonAchats.Where(Function(b) b.idTicket = -idTicket)
                ' Returning here skips SubmitChanges, so changes already made in this loop are
                ' discarded with the context. The restore is all or nothing: no voucher is marked
                ' used again.
                If bon.isUtilise Then Return False
                bon.isUtilise = True
                bon.idTicket = idTicket
            Next
            db.SubmitChanges()
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Retourne la liste des bons d'achat utilisés par un ticket de vente
    ''' </summary>
    ''' <param name="idTicket">ID du ticket de vente</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetBonsUsedByTicketId(ByVal idTicket As Integer) As List(Of BonAchat)
        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            Return db.BonAchats.Where(Function(b) b.idTicket = idTicket).ToList
        End Using
    End Function

    ''' <summary>
    ''' Imports des bons d'achat dans la BDD
    '''   Format csv : code_bon;id_client;label;montant;pourcent;date_expiration;montant_min
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <returns>Null si ok, string sinon</returns>
    ''' <remarks></remarks>
    Public Shared Function Import(ByVal fileName As String, Optional ByVal skipFirstLine As Boolean = False) As String
        Dim linecpt As Integer = 0
        Dim aLine() As String
        Dim newList As New List(Of BonAchat)

        Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
            Using Importfile As New System.IO.StreamReader(fileName)
                While Not Importfile.EndOfStream
                    linecpt += 1
                    If skipFirstLine AndAlso linecpt = 1 Then
                        ' We skip the header line
                        Importfile.ReadLine()
                    Else
                        aLine = Importfile.ReadLine.Split(";")
                        ' Every line needs exactly seven semicolon-separated fields, even when
                        ' some are empty.
                        If aLine.Count <> 7 Then Return String.Format("Erreur ligne {0}: {1} éléments présents au lien de 7", linecpt, aLine.Count)
                        If String.IsNullOrEmpty(aLine(3)) AndAlso String.IsNullOrEmpty(aLine(4)) Then Return String.Format("Erreur ligne {0}: Un bon doit avoir un montant ou un pourcentage", linecpt)
                        ' on vérifie si ce code bon existe déjà ( utile dans le cas des bon sans code )
                        If aLine(0).Length Then
                            ' This only checks codes already in the database, not codes repeated
                            ' within the file.
                            If db.BonAchats.Any(Function(b) b.codeBon = aLine(0)) Then Return String.Format("Information ligne {0}: Un bon existe déjà avec le code {1}", linecpt, aLine(0))
                        End If
                        Try
                            Dim dateExp As DateTime?
                            If String.IsNullOrEmpty(aLine(5)) Then
                                dateExp = Nothing
                            Else
                                ' Expiration must be written as eight digits, year then month then
                                ' day. An empty column means the voucher never expires.
                                dateExp = System.DateTime.ParseExact(aLine(5), "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
                            End If
                            ' The percentage column is given in whole numbers and stored as a
                            ' fraction, so 15 becomes 0.15, which {0:p} prints as 15 %. Empty
                            ' amount or percentage columns become 0.
                            Dim b As BonAchat = _CreateBon(Convert.ToInt32(aLine(1)), aLine(2), If(String.IsNullOrEmpty(aLine(3)), 0D, Convert.ToDecimal(aLine(3))), If(String.IsNullOrEmpty(aLine(4)), 0D, Convert.ToDecimal(aLine(4)) / 100), dateExp, Convert.ToDecimal(aLine(6)), aLine(0))
                            newList.Add(b)
                        Catch ex As Exception
                            Return String.Format("Exception ligne {0}: {1}", linecpt, ex.ToString)
                        End Try
                    End If
                End While
            End Using
            Try
                ' Nothing is inserted until every line has been checked and built, so an error on
                ' any line leaves the database unchanged.
                db.BonAchats.InsertAllOnSubmit(newList)
                db.SubmitChanges()
            Catch ex As Exception
                Return String.Format("Exception lors de la sauvegarde des bons: {0}", ex.ToString)
            End Try

            ' On calcul un code bon pour les bons qui n'en avaient pas
            For Each b As BonAchat In newList.Where(Function(f) f.codeBon Is Nothing OrElse f.codeBon.Length = 0)
                _ComputeCodeBon(b)
            Next
            db.SubmitChanges()
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Création d'un bon d'achat
    ''' @param montant : Montant en € QTTC du bon
    ''' @return string Null si OK, Message d'erreur sinon
    ''' </summary>
    ''' <param name="montant"></param>
    ''' <param name="montantMin"></param>
    ''' <param name="dateExpiration"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateBon(ByVal idFidel As Integer, ByVal label As String, ByVal montant As Decimal, ByVal pourcent As Decimal, ByVal dateExpiration As Nullable(Of DateTime), ByVal montantMin As Decimal, ByRef idBon As Integer) As String
        ' Exactly one of montant and pourcent must be non-zero.
        If (montant = 0 And pourcent = 0) OrElse (montant <> 0 And pourcent <> 0) Then
            Return "Un bon doit être créé avec un montant OU un pourcentage de réduction"
        End If
        Try
            Dim b As BonAchat = _CreateBon(idFidel, label, montant, pourcent, dateExpiration, montantMin)
            Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
                db.BonAchats.InsertOnSubmit(b)
                ' First save assigns b.Id. _ComputeCodeBon needs that Id, so the code is set and
                ' saved in a second SubmitChanges.
                db.SubmitChanges()
                _ComputeCodeBon(b)
                db.SubmitChanges()
            End Using
            ' idBon is only set when creation succeeds.
            idBon = b.Id
            Return Nothing
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Creation d'un pack de bons d'achat
    ''' Le bons créés auront un montant identique
    ''' </summary>
    ''' <param name="nbr"></param>
    ''' <param name="montant"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateBons(ByVal nbr As Integer, ByVal label As String, ByVal montant As Decimal, ByVal pourcent As Decimal, ByVal dateExpiration As Nullable(Of DateTime), ByVal montantMin As Decimal) As String
        If (montant = 0 And pourcent = 0) OrElse (montant <> 0 And pourcent <> 0) Then
            Return "Un bon doit être créé avec un montant OU un pourcentage de réduction"
        End If
        Try
            Dim newList As New List(Of BonAchat)
            ' A nbr of zero or less inserts nothing and still returns Nothing.
            For cpt As Integer = 1 To nbr
                newList.Add(_CreateBon(0, label, montant, pourcent, dateExpiration, montantMin))
            Next
            Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
                db.BonAchats.InsertAllOnSubmit(newList)
                ' Each voucher gets its Id on this save. The codes built from those Ids are saved
                ' below.
                db.SubmitChanges()
                For Each b As BonAchat In newList
                    _ComputeCodeBon(b)
                Next
                db.SubmitChanges()
            End Using
            Return Nothing
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Creation d'un bon d'achat
    ''' </summary>
    ''' <param name="montant">Montant du bon d'achat</param>
    ''' <param name="dateExpiration">Date d'expiration du bon Nothing ne vaut pour infini</param>
    ''' <returns>un BonAchat</returns>
    ''' <remarks></remarks>
    Private Shared Function _CreateBon(ByVal idFidel As Integer, ByVal label As String, ByVal montant As Decimal, ByVal pourcent As Decimal, ByVal dateExpiration As Nullable(Of DateTime), ByVal montantMin As Decimal, Optional ByVal codeBon As String = "") As BonAchat
        Dim b As New BonAchat()

        b.dateCreation = Now.Date
        ' An idFidel of 0 leaves idFidelite unset, so the voucher belongs to no loyalty card.
        ' CreateBons uses this for batch vouchers.
        If idFidel Then b.idFidelite = idFidel
        b.label = label
        b.montant = montant
        b.pourcent = pourcent
        b.dateExpiration = dateExpiration
        b.montantMin = montantMin
        ' An empty code is replaced later by _ComputeCodeBon once the Id is known.
        b.codeBon = codeBon
        Return b
    End Function

    Private Shared Sub _ComputeCodeBon(ByVal bon As BonAchat)
        bon.codeBon = cTools.BuildEAN(bon.Id, "11111")
    End Sub

    ''' <summary>
    ''' Imprime un bon d'achat sur un ticket de vente
    ''' </summary>
    ''' <param name="lstBons">Bons d'achat à imprimer</param>
    ''' <remarks></remarks>
    Public Shared Sub PrintTicket(ByVal tp As cTicketPrinter, ByVal lstBons As List(Of BonAchat))
        For Each b As BonAchat In lstBons
            tp.PrintLn(String.Format("Inclus le bon d'achat {0}:", b.codeBon), defs.TicketLineMode.Bold)
            tp.PrintLn(b.label)
            Dim appliq As String
            If b.montant <> 0 Then
                appliq = String.Format("Montant de la remise appliquée: {0:c}", b.montant)
                If defs.gTicketOptMgr.ForceASCIIPrinter Then
                    ' ASCII-only printers get the short currency name from resources in place of
                    ' the currency symbol.
                    appliq = appliq.Replace(My.Application.Culture.NumberFormat.CurrencySymbol, My.Resources.TxtNomMonnaieCourt)
                End If
            Else
                appliq = String.Format("Pourcentage de remise appliqué: {0:p}", b.pourcent)
            End If
            tp.PrintLn(appliq)
        Next
    End Sub

    ''' <summary>
    ''' Imprime un bon d'achat
    ''' </summary>
    ''' <param name="idBon">ID du bon d'achat</param>
    ''' <remarks></remarks>
    Public Shared Sub PrintBonAchatTicket(ByVal idBon As Integer)
        Using tp As New cTicketPrinter
            If Not tp.IsOpen Then
                cTicketPrinter.DisplayPrinterError()
                Exit Sub
            End If

            Try
                Using db As New dcFidelDataContext(gDBConfigMgr.cxString)
                    Dim bon As BonAchat = db.BonAchats.FirstOrDefault(Function(x) x.Id = idBon)
                    ' The exception is caught below and reported as a printer error, so a missing
                    ' voucher prints nothing.
                    If bon Is Nothing Then Throw New cTools.SyvozaException("Erreur interne d'impression du bon d'achat")

                    tp.PrintHeader(Now.ToShortDateString, Now.ToShortTimeString, False)
                    If defs.gTicketOptMgr.ForceASCIIPrinter Then
                        tp.PrintLn(String.Format("*** Bon d'achat {0} ***", bon.codeBon), defs.TicketLineMode.BoldBigHeight)
                    Else
                        tp.PrintLn(String.Format("*** Bon d'achat N° {0} ***", bon.codeBon), defs.TicketLineMode.BoldBigHeight)
                    End If
                    tp.LineFeed()
                    If bon.label.Length Then
                        tp.PrintLn(bon.label)
                        tp.LineFeed()
                    End If

                    If bon.idFidelite.HasValue Then
                        tp.PrintLn(String.Format("Carte fidélité: {0}", bon.idFidelite))
                        Dim carte As CarteFidel = db.CarteFidels.FirstOrDefault(Function(f) f.id = bon.idFidelite)
                        If Not carte Is Nothing Then
                            tp.PrintLn(String.Format("Client: {0} {1}", carte.prenom, carte.nom))
                        End If
                        tp.LineFeed()
                    End If

                    ' A non-zero amount means a fixed-amount voucher. Otherwise the percentage is
                    ' printed.
                    If bon.montant Then
                        If defs.gTicketOptMgr.ForceASCIIPrinter Then
                            tp.PrintLn(String.Format("Montant: {0:#,##0.00 Eur}", bon.montant), defs.TicketLineMode.BoldDoubleSize)
                        Else
                            tp.PrintLn(String.Format("Montant: {0:C}", bon.montant), defs.TicketLineMode.BoldDoubleSize)
                        End If
                    Else
                        tp.PrintLn(String.Format("Pourcent: {0:p}", bon.pourcent))
                    End If
                    tp.LineFeed()
                    If Not bon.dateExpiration Is Nothing Then
                        ' Validity is printed from the day after creation, matching the rule that a
                        ' voucher cannot be used on its creation day.
                        tp.PrintLn(String.Format("Valable du {0:d} au {1:d}", bon.dateCreation.Date.AddDays(1), bon.dateExpiration))
                        tp.LineFeed()
                    End If

                    ' A barcode is printed only for 13-character codes. Imported codes of another
                    ' length are printed as text only.
                    If bon.codeBon.Length = 13 Then
                        tp.PrintBarCode(bon.codeBon)
                        tp.PrintLn("")
                    End If

                    tp.PrintLn(gGlobalOptions.TalonBonAchat)

                    tp.PrintFooter(False)
                    tp.EndTicket()
                End Using
            Catch ex As Exception
                cTicketPrinter.DisplayPrinterError()
            End Try
        End Using
    End Sub
End Class
