' Manages the loyalty card attached to the current sale: choosing the cardholder, showing the card
' details, applying or undoing loyalty discounts on the sale lines and printing the loyalty
' section of the ticket. cFidelMgr holds the selected card id, name and phone, plus a loyalty
' model obtained in its constructor that most of its properties simply pass through to. RechFidel
' drives the search: it goes through LookForName and DisplayClientInfo, and DisplayClientInfo
' hands the sale lines set by SetData and both item lists to the info form. When that form is
' cancelled or retried, RollbackArtList puts the prices back. ligneVente holds one sale line with
' its discount state, and cModuleExtFidel is the base for external loyalty modules, whose ticket
' lines PrintTicket adds.
Imports Syvoza.slBase.defs
Imports Syvoza.slTools.cTools
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs
Imports Syvoza.slConnect.defs
Imports C1.Data
Imports Syvoza.slTools

Public Class cFidelMgr
    Implements IDisposable

    ''' <summary>
    ''' Guards Dispose so the cleanup runs only once.
    ''' </summary>
    Private disposed As Boolean = False
    ''' <summary>
    ''' Filled by GetFidel in the constructor; set to Nothing on dispose, so the pass-through
    ''' properties throw if used after disposal.
    ''' </summary>
    Private cFidel As ucBaseFidel
    ''' <summary>
    ''' Both lists are cleared and refilled by PrepareData on each DisplayClientInfo call.
    ''' </summary>
    Public lstDepasses As ArrayList = New ArrayList
    Public lstUtilisables As ArrayList = New ArrayList

    ''' <summary>
    ''' Sale lines whose values are ligneVente objects; stays Nothing until SetData is called, in
    ''' which case RollbackArtList does nothing.
    ''' </summary>
    Private artList As SortedList
    Private fidelName As String = ""
    Private telNumber As String = ""
    ''' <summary>
    ''' 0 means no card is selected.
    ''' </summary>
    Private idFidel As Long = 0

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Assigning 0 clears name and phone. Any other id is looked up, and an id with no matching
    ''' card is reset to 0.
    ''' </summary>
    Public Property CurrentFidelId() As Integer
        Get
            Return idFidel
        End Get
        Set(ByVal value As Integer)
            idFidel = value
            If idFidel = 0 Then
                fidelName = ""
                telNumber = ""
                Return
            End If
            Using dc As New dcFidelDataContext(gDBConfigMgr.cxString)
                ' FirstOrDefault yields Nothing when no card has this id.
                Dim fidel As CarteFidel = (From f As CarteFidel In dc.CarteFidels Where f.id = idFidel).FirstOrDefault

                If fidel Is Nothing Then
                    fidelName = ""
                    telNumber = ""
                    idFidel = 0
                    Return
                End If

                ' Name is title, first name, then last name, while FidelEntete puts the last name
                ' first.
                fidelName = String.Format("{0} {1} {2}", Syvoza.slCommun.Utils.GetIntitule(fidel.intitule), fidel.prenom, fidel.nom)
                telNumber = ""
                ' The mobile number wins over the fixed one: with mobile empty and tel set, tel is
                ' kept. Returning inside Using still disposes the context.
                If Not String.IsNullOrEmpty(fidel.mobile) Then
                    telNumber = fidel.mobile
                    Return
                End If
                If Not String.IsNullOrEmpty(fidel.tel) Then
                    telNumber = fidel.tel
                End If
            End Using
        End Set
    End Property

    Public ReadOnly Property CurrentFidelName() As String
        Get
            Return fidelName
        End Get
    End Property

    ''' <summary>
    ''' Builds a multi-line address header: "nom prenom", then adr and adr2 each on their own line
    ''' if not empty, then "cp ville" if either is set (cp "75001" with no ville gives "75001 ").
    ''' Expects idFidel to identify an existing card.
    ''' </summary>
    Public Function FidelEntete() As String
        Dim retVal As String
        Using dc As New dcFidelDataContext(gDBConfigMgr.cxString)
            Dim frow As CarteFidel = (From f As CarteFidel In dc.CarteFidels Where f.id = idFidel).FirstOrDefault
            retVal = String.Format("{0} {1}", frow.nom, frow.prenom)
            If Not String.IsNullOrEmpty(frow.adr) Then
                retVal &= vbCrLf & frow.adr
            End If
            If Not String.IsNullOrEmpty(frow.adr2) Then
                retVal &= vbCrLf & frow.adr2
            End If
            If Not String.IsNullOrEmpty(frow.cp) OrElse Not String.IsNullOrEmpty(frow.ville) Then
                retVal &= String.Format("{0}{1} {2}", vbCrLf, frow.cp, frow.ville)
            End If
        End Using
        Return retVal
    End Function

    ''' <summary>
    ''' This and the next four properties read straight from the loyalty model.
    ''' </summary>
    Public ReadOnly Property ApplyFormuleImmediatly() As Boolean
        Get
            Return cFidel.ApplyFormuleImmediatly
        End Get
    End Property

    Public ReadOnly Property GenerateBon() As Boolean
        Get
            Return cFidel.GenerateBon
        End Get
    End Property

    Public ReadOnly Property RemiseFidelite() As Double
        Get
            Return cFidel.RemiseFidelite
        End Get
    End Property

    Public ReadOnly Property DureeLimiteValidite() As Integer
        Get
            Return cFidel.DureeLimiteValidite
        End Get
    End Property

    Public ReadOnly Property FidelModel() As ucBaseFidel
        Get
            Return cFidel
        End Get
    End Property

    ''' <summary>
    ''' GetFidel assigns the model through its argument, and it must be initialised with the loyalty
    ''' formula before any pass-through property is read.
    ''' </summary>
    Public Sub New()
        GetFidel(cFidel)
        cFidel.Initialize(GetFormuleFidelite)
    End Sub

    ''' <summary>
    ''' Releases the model and lists only when called from Dispose(); disposed is set in both cases.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                cFidel.Dispose()
                cFidel = Nothing
                lstDepasses.Clear()
                lstDepasses = Nothing
                lstUtilisables.Clear()
                lstUtilisables = Nothing
            End If
        End If
        disposed = True
    End Sub

    ''' <summary>
    ''' With a card already chosen and the main database reachable, shows its details and returns
    ''' True whatever the form returns. Otherwise reopens the search form until it is closed without
    ''' OK, which returns False.
    ''' </summary>
    Public Function RechFidel() As Boolean
        If idFidel > 0 AndAlso gTxMgr.isConnected Then
            ' recupération dans la BDD principale
            DisplayClientInfo(idFidel)
            Return True
        Else
            Using frmFR As New frmRechFidel
                While frmFR.ShowDialog(idFidel) = Windows.Forms.DialogResult.OK
                    ' An id of 0 from the search form means a name was typed; LookForName returns
                    ' -1 when nothing is kept, and the search form then reopens.
                    If frmFR.idFidel = 0 AndAlso gTxMgr.isConnected Then
                        Dim nfid As Integer = LookForName(frmFR.SearchName)
                        If nfid > 0 Then
                            idFidel = nfid
                            Return True
                        End If
                    Else
                        If gTxMgr.isConnected Then
                            ' recupération dans la BDD principale
                            Dim fId As Integer = DisplayClientInfo(frmFR.idFidel)
                            If fId > 0 Then
                                idFidel = fId
                                Return True
                            End If
                        Else
                            ' recupération dans la base de la caisse
                            idFidel = frmFR.idFidel
                            Return True
                        End If
                    End If
                End While
            End Using
        End If
        Return False
    End Function

    ''' <summary>
    ''' Searches cards whose name starts with the given text and returns the chosen id, or -1 when
    ''' no client is kept.
    ''' </summary>
    Private Function LookForName(ByVal name As String) As Integer
        Dim ds As New C1.Data.C1DataSet
        Dim cView As New C1.Data.C1DataView
        Dim retVal As Integer = -1

        ' Case-insensitive French-locale dataset, filled only by the explicit Fill call below.
        ds.CaseSensitive = False
        ds.DataLibrary = "slDataLibrary"
        ds.DataSetDef = "DSRechFidel"
        ds.FillOnRequest = False
        ds.Locale = New System.Globalization.CultureInfo("fr-FR")
        ds.SchemaClassName = "Syvoza.slDataLibrary.DataClass"

        cView.DataSet = ds
        cView.Sort = "description"
        cView.TableViewName = "RechFidel"

        Dim fcSet As New FilterConditions
        fcSet.Add(New FilterCondition(ds, cView.TableViewName, PrepareSQLLikeSearch("nom", SearchMode.StartBy, name)))
        ' When cards are not shared between stores and this station is a till, only cards of its
        ' own store are listed.
        If Not gGlobalOptions.ShareFidelInMags AndAlso MyPoste.IsCaisse Then
            ' restriction sur le mag
            fcSet.Add(New FilterCondition(ds, cView.TableViewName, "idMag=" & MyPoste.IdMag))
        End If

        ds.Fill(fcSet)

        ' 0 matches shows an error, 1 match goes straight to the details, and several matches open
        ' a pick list.
        Select Case cView.Count
            Case 0
                SyvozaMessage.Show(My.Resources.ErrorAucunClientNAEteTrouveAvecUnNomCommencantPar & name & " !", My.Resources.TxtEchecDeLaRecherche, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Case 1
                Dim fId As Integer = DisplayClientInfo(CInt(cView(0)("id")))
                ' The single row's id is kept only when the details form returned a positive id.
                If fId > 0 Then retVal = CType(cView(0)("id"), Integer)
            Case Else
                Using frm As New frmList
                    frm.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                    ' The list reopens after each choice. A positive result ends the loop, and 0
                    ' leaves the list unchanged.
                    While frm.ShowDialog(My.Resources.TxtSelectionClient, cView, "description", "id") = Windows.Forms.DialogResult.OK
                        Dim id As Integer = CType(frm.ResultValue, Integer)
                        Dim fId As Integer = DisplayClientInfo(id)    ' retourne >0 si on a trouvé un fidel, 0 sinon
                        If fId > 0 Then
                            retVal = id
                            Exit While
                        Else
                            ' A -1 (Retry) removes that client from the list: the view is sorted
                            ' by id so Find can locate it by key, then sorted back by description
                            ' for display. An emptied list ends the loop.
                            If fId < 0 Then
                                ' ici on a un clientId qu'il faut retirer de la liste de la recherche
                                cView.Sort = "id"
                                Dim idx As Integer = cView.Find(id)
                                If idx >= 0 Then
                                    cView.Delete(idx)
                                    If cView.Count = 0 Then Exit While
                                End If
                                cView.Sort = "description"
                            Else
                                ' fId = 0
                            End If
                        End If
                    End While
                End Using
        End Select

        fcSet.Clear()
        fcSet = Nothing
        cView.Dispose()
        ds.Dispose()
        Return retVal
    End Function

    Public Sub SetData(ByVal artList As SortedList)
        Me.artList = artList
    End Sub

    ''' <summary>
    ''' Both lists are cleared first so they only hold this client's items. If PrepareData fails,
    ''' the form is not shown and 0 is returned.
    ''' </summary>
    Private Function DisplayClientInfo(ByVal idC As Long) As Integer
        Using frmF As New frmFidelInfo
            Try
                lstDepasses.Clear()
                lstUtilisables.Clear()
                If Not frmF.PrepareData(idC, cFidel, artList, lstDepasses, lstUtilisables) Then Return 0
                Select Case frmF.ShowDialog
                    ' On OK the name and phone shown on the form replace the stored ones.
                    Case Windows.Forms.DialogResult.OK
                        fidelName = frmF.GetClientName
                        telNumber = frmF.GetClientPhone
                        Return frmF.GetClientId
                    ' Cancel and Retry both undo the discounts applied to the sale lines; any
                    ' other result, or an exception, returns 0 without that rollback.
                    Case Windows.Forms.DialogResult.Cancel
                        ' mode saisie
                        RollbackArtList()
                        Return 0
                    Case Windows.Forms.DialogResult.Retry
                        RollbackArtList()
                        Return -1
                End Select
            Catch ex As Exception
                SyvozaMessage.Show(My.Resources.ErrorImpossibleDEditerCeClient, cTools.GetFullExceptionText(ex), My.Resources.TxtCarteDeFidelite)
            End Try
        End Using
        Return 0
    End Function

    ''' <summary>
    ''' Puts each line's discount back into its sold price: pVendu 8 with remise 2 becomes pVendu 10
    ''' and remise 0. Every line is reset, used or not.
    ''' </summary>
    Private Sub RollbackArtList()
        If Not artList Is Nothing Then
            For Each row As ligneVente In artList.Values
                row.pVendu += row.remise   'on remet la remise dans le prix de vente
                row.remise = 0
                row.utilise = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads the internal number of the current card; expects idFidel to match an existing card.
    ''' </summary>
    Public Function GetNumInterne() As String
        Using dc As New dcFidelDataContext(gDBConfigMgr.cxString)
            Return (From f As CarteFidel In dc.CarteFidels Where f.id = idFidel).FirstOrDefault.numInterne
        End Using
    End Function


    ' hack pour gerer les annulation de reprise et ramettre en place les points de fidelite et le report de fidel (nb jour d'avance)
    Public Function AnnulReprise(ByVal montantVente As Double, ByVal montantRemise As Double) As Double
        Return cFidel.AnnulReprise(montantVente, montantRemise)
    End Function

    ''' <summary>
    ''' Prints a centred header with the card id, then the holder name. When connected it adds the
    ''' sale discount, the status, the footer text and any external module lines; offline it adds
    ''' only a "saved for next purchase" message. In ASCII printer mode the currency symbol is
    ''' replaced by the short currency name.
    ''' </summary>
    Public Sub PrintTicket(ByVal tp As cTicketPrinter)
        tp.PrintLn("")
        If gTicketOptMgr.ForceASCIIPrinter Then
            tp.PrintLn(String.Format(My.Resources.TxtTicketCARTEDEFIDELITEASCII, CurrentFidelId), TicketLineMode.Centered)
        Else
            tp.PrintLn(String.Format(My.Resources.TxtTicketCarteDeFidelite, CurrentFidelId), TicketLineMode.Centered)
        End If
        tp.PrintLn(fidelName)
        Dim line As String
        If gTxMgr.isConnected Then
            line = cFidel.GetRemiseVente(True)
            If Not line.Length = 0 Then
                If gTicketOptMgr.ForceASCIIPrinter Then
                    line = line.Replace(My.Application.Culture.NumberFormat.CurrencySymbol, My.Resources.TxtNomMonnaieCourt)
                End If
                tp.PrintLn(line)
            End If
            ' Status is printed only while the card's date has not passed as of today.
            If Not cFidel.DateDepassee(Now.Date) Then
                line = cFidel.GetStatusFidelite
                If Not line.Length = 0 Then
                    If gTicketOptMgr.ForceASCIIPrinter Then
                        line = line.Replace(My.Application.Culture.NumberFormat.CurrencySymbol, My.Resources.TxtNomMonnaieCourt)
                    End If
                    tp.PrintLn(line)
                End If
            End If
            ' A configured footer text takes the place of the readable formula.
            If Not String.IsNullOrEmpty(gGlobalOptions.TalonFidel) Then
                line = gGlobalOptions.TalonFidel
            Else
                line = cFidel.GetReadableFormule(True)
            End If
            If Not line.Length = 0 Then
                If gTicketOptMgr.ForceASCIIPrinter Then
                    line = line.Replace(My.Application.Culture.NumberFormat.CurrencySymbol, My.Resources.TxtNomMonnaieCourt)
                End If
                tp.PrintLn(line)
            End If
            ' Lines filled by the external module, which its InitValues clears.
            If gModuleExtFidel IsNot Nothing Then
                For Each s As String In gModuleExtFidel.ticketFidelLines
                    tp.PrintLn(s)
                Next
            End If
        Else
            If gTicketOptMgr.ForceASCIIPrinter Then
                tp.PrintLn(My.Resources.TxtEnregistrePourLeProchainAchatASCII)
            Else
                tp.PrintLn(My.Resources.TxtEnregistrePourLeProchainAchat)
            End If
        End If
    End Sub
End Class

' structure utile qui stocke les données utiles a l'applicatio de la fidelite
Public Class ligneVente
    ''' <summary>
    ''' One sale line as seen by the loyalty logic; RollbackArtList resets pVendu, remise and
    ''' utilise.
    ''' </summary>
    Public idArt As Long    ' Id article
    Public description As String    ' description
    Public qte As Double    ' quantité vendue
    Public pVente As Double ' prix de vente
    ''' <summary>
    ''' Actual price after discounts, compared with pVente * qte to detect an existing discount.
    ''' </summary>
    Public pVendu As Double  ' prix effetif de vente
    Public utilise As Boolean   ' flag d'utilisation de la ligne ou pas
    Public remise As Double ' montant de la remise
    ''' <summary>
    ''' Previous discount type, kept so it can be restored if the loyalty is cancelled.
    ''' </summary>
    Public ancienTypeRemise As Integer  ' membre pour stocker ancienne remise en cas d'annulation de la fidelisation
    Public ancienTypeRemiseStr As String  ' idem mais pour la remise str
    Public isRemiseBon As Boolean = False
    Public skipCritere As Boolean = False   ' method1 dans le cas skipremise  on saute le calcul de la remise fidel car deja active
    Public complement As String    ' champ STRING supplementaire pour remonter des infos

    ''' <summary>
    ''' A new line starts unused with no loyalty discount.
    ''' </summary>
    Public Sub New(ByVal idArt As Long, ByVal desc As String, ByVal qte As Double, ByVal pVente As Double, ByVal pVendu As Double, ByVal typeRemise As Integer, ByVal typeRemiseStr As String)
        Me.idArt = idArt
        description = desc
        Me.qte = qte
        Me.pVente = pVente
        Me.pVendu = pVendu
        ancienTypeRemise = typeRemise
        ancienTypeRemiseStr = typeRemiseStr
        utilise = False
        remise = 0
    End Sub

    ''' <summary>
    ''' Not binds tighter than And, which binds tighter than Or, so skipCritere alone forces True.
    ''' Otherwise it is True when the option is on, the line is not a voucher discount and 0 &lt;=
    ''' pVendu &lt; pVente * qte: pVente 10, qte 2 and pVendu 15 give 15 &lt; 20, so True. Every
    ''' operand is evaluated, since And and Or do not short-circuit.
    ''' </summary>
    Public Function SkipRemiseFidelCompute() As Boolean
        Return (gGlobalOptions.FidelSkipRemise AndAlso pVendu >= 0 AndAlso pVendu < pVente * qte) And Not isRemiseBon Or skipCritere
    End Function

End Class

''' <summary>
''' Base for external loyalty modules: derived classes supply the card, offer and transaction calls,
''' and the shared fields carry per-sale results.
''' </summary>
Public MustInherit Class cModuleExtFidel
    ''' <summary>
    ''' How the card code is handled: the program's own id, the module's id, or both.
    ''' </summary>
    Public Enum codeFidelBehaviorEnum
        syvozaId
        moduleId
        both
    End Enum

    Public MustOverride ReadOnly Property ModuleName() As String
    Public MustOverride ReadOnly Property CodeFidelBehavior() As codeFidelBehaviorEnum
    ''' <summary>
    ''' By default the internal card number is optional; modules may override this.
    ''' </summary>
    Public Overridable ReadOnly Property IsInternalNumMandatory() As Boolean
        Get
            Return False
        End Get
    End Property
    Public MustOverride Function GetFidelId() As String
    Public MustOverride Function GetProgramInfo() As String
    Public MustOverride Function GetCardStatus() As String
    Public MustOverride Sub RefreshCardInfo()
    Public MustOverride Function HasOffers() As Boolean
    Public MustOverride Function GetFidelOffer(ByVal idFidel As Integer) As Boolean
    Public MustOverride Function PrepareProdList(ByVal fg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal colDef As Type) As Object
    Public MustOverride Function SaveFidelTransaction(ByVal prodList As Object) As Boolean
    Public MustOverride Function SaveExtFidelInfo(ByVal idFidel As Integer, ByVal data As Object) As Boolean
    Public MustOverride Function GetClientData() As Object
    Public MustOverride Function CanHandleReturn() As Boolean
    Public MustOverride Sub TerminateSale()

    ''' <summary>
    ''' A new module starts with no card code.
    ''' </summary>
    Protected Sub New()
        CodeFidel = Nothing
    End Sub

    Private _CodeFidel As String
    Public Property CodeFidel() As String
        Get
            Return _CodeFidel
        End Get
        Set(ByVal value As String)
            _CodeFidel = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the per-sale results and clears the ticket lines that cFidelMgr.PrintTicket prints.
    ''' </summary>
    Public Overridable Sub InitValues()
        hasFidelData = False
        remiseMontant = 0
        remisePercent = 0
        ticketFidelLines.Clear()
    End Sub

    Public Sub ClearCodeFidel()
        CodeFidel = Nothing
    End Sub

    Public totalTransaction As Double
    Public hasFidelData As Boolean
    Public remiseMontant As Double
    Public remisePercent As Double
    Public ticketFidelLines As New List(Of String)
    Public lastError As String

    ''' <summary>
    ''' True only for the module named "FidElite"; an exception thrown by ModuleName gives False.
    ''' </summary>
    Public ReadOnly Property FID_ELITE() As Boolean
        Get
            Try
                Return ModuleName = "FidElite"
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Same check for the module named "FidElite2".
    ''' </summary>
    Public ReadOnly Property FID_ELITE2() As Boolean
        Get
            Try
                Return ModuleName = "FidElite2"
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property
End Class
