' Shows the delivery outcome of each message in one SMS batch and lets the user flag the matching
' loyalty cards. ShowDialog loads the batch record by id. The FillGrid override then loads the
' batch's CarteFidel rows into _lstFidel and builds a phone-to-card lookup from them. It fetches
' the batch's messages from the Esendex SentService and writes one grid row per message. The save
' button reads those rows back, finds each card in _lstFidel and sets its flags, committing
' through the same data context that loaded the cards, so the grid must be filled before saving.
Imports Syvoza.slBase.cBase
Imports Syvoza.slBaseGrid
Imports Syvoza.slCommun
Imports Syvoza.slTools
Imports Syvoza.slConnect

Imports com.esendex.sdk.sent
Imports com.esendex.sdk.core

Imports System.Text.RegularExpressions


Public Class frmSMSBatchDetail
    Inherits frmBaseRech

#Region "Members"
    ''' <summary>
    ''' Set by ShowDialog; FillGrid reads its id for the card query and its idBatch GUID for the
    ''' Esendex call.
    ''' </summary>
    Private _batch As SMSBatch
    ''' <summary>
    ''' Cards linked to the batch, loaded by FillGrid; both the phone lookup and the save step
    ''' search this list.
    ''' </summary>
    Private _lstFidel As List(Of CarteFidel)

    'Database context
    Private db As New dcFidelDataContext(gDBConfigMgr.cxString)
#End Region

#Region "Columns Definition"
    ''' <summary>
    ''' Used as column indexes on grid rows, so the members up to debug follow the order of
    ''' myColList.
    ''' </summary>
    Enum colDef
        idFidel
        isFidelFound
        phoneNumber
        isWaiting
        isSuccess
        isOptOut
        isFailed
        codeErreur
        debug
        lastCol
    End Enum

    ' liste des colonnes
    Private ReadOnly myColList As New List(Of cGridColDesc) From _
    {New cGridColDesc("idCarteFidel", cGridColDesc.gridColType.colCount, 1), _
     New cGridColDesc("match", cGridColDesc.gridColType.colCheckEnabled), _
     New cGridColDesc("Téléphone", cGridColDesc.gridColType.colString), _
     New cGridColDesc("En attente", cGridColDesc.gridColType.colCheckEnabled), _
     New cGridColDesc("Succès", cGridColDesc.gridColType.colCheckEnabled), _
     New cGridColDesc("Opt out", cGridColDesc.gridColType.colCheckEnabled), _
     New cGridColDesc("Échec", cGridColDesc.gridColType.colCheckEnabled), _
     New cGridColDesc("Erreur", cGridColDesc.gridColType.colString), _
     New cGridColDesc("DEBUG", cGridColDesc.gridColType.colString, 1)}
#End Region

#Region "Form Management"

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        'Resize handles
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        'Grid columns definition
        ColList = myColList

        'Hide interface elements
        AutoSearch = True
        Me.hasTotalRow = False

        SetIcon(My.Resources.FidelSMS_16)

    End Sub

    ''' <summary>
    ''' Uses Shadows, not Overrides, so this overload only applies when called through a
    ''' frmSMSBatchDetail reference. First throws if no batch has this id.
    ''' </summary>
    Shadows Function ShowDialog(ByVal id As Integer) As DialogResult
        _batch = db.SMSBatch.First(Function(x) x.id = id)

        Me.lblBatchName.Text = _batch.nom
        Me.lblSent.Text = _batch.dateEnvoi.ToString("f")

        Return MyBase.ShowDialog()
    End Function


#End Region

#Region "Grid Data filling"
    Protected Overrides Function FillGrid() As Integer

        Dim sms As New com.esendex.sdk.sent.SentService(System.Configuration.ConfigurationManager.AppSettings("EsendexUser"), System.Configuration.ConfigurationManager.AppSettings("EsendexPassword"))

        ' Cards are reached through the SMSBatchFidel link table rather than from the messages
        ' themselves.
        Me._lstFidel = (From x In db.SMSBatchFidel Where x.IdBatch = _batch.id Select x.CarteFidel).ToList

        'Get the phones list from Carte Fidel
        Dim fidelPhones = GetFidelPhonesList()

        'Parse Messages
        Dim messages As com.esendex.sdk.sent.SentMessageCollection = sms.GetBatchMessages(New Guid(_batch.idBatch))
        ' Exactly one row per returned message, whether or not a card matches; the message count
        ' is the return value.
        For Each msg As SentMessage In messages.Messages
            ' greate a new row
            Dim row = Me.fgResult.Rows.Add()
            'fill the grid with the SMS info
            row.Item(colDef.phoneNumber) = msg.Recipient.PhoneNumber


            'Translate SMS Status
            Select Case msg.Status
                ' Any status not yet final, Unknown included, is shown as waiting.
                Case MessageStatus.Submitted,
                     MessageStatus.Sending,
                     MessageStatus.SendAttempt,
                     MessageStatus.Retrying,
                     MessageStatus.Unknown

                    row.Item(colDef.isWaiting) = True

                Case MessageStatus.Delivered, MessageStatus.Read
                    row.Item(colDef.isSuccess) = True

                Case MessageStatus.Rejected,
                     MessageStatus.Cancelled,
                     MessageStatus.Expired

                    row.Item(colDef.isFailed) = True

                    row.Item(colDef.codeErreur) = msg.Status.ToString

                ' Failed is split by failure code: 13 marks a wrong number, 16 only ticks opt-out
                ' with no error text, and any other code is shown raw with a debug note.
                Case MessageStatus.Failed
                    If msg.FailureReason IsNot Nothing Then
                        Select Case msg.FailureReason.Code
                            Case 13
                                row.Item(colDef.isFailed) = True
                                row.Item(colDef.codeErreur) = "Numéro erroné"
                            Case 16
                                row.Item(colDef.isOptOut) = True
                            Case Else
                                row.Item(colDef.isFailed) = True

                                row.Item(colDef.codeErreur) = msg.FailureReason.Code
                                row.Item(colDef.debug) = String.Format("Status: {0} - Code {1} unknown", msg.Status, msg.FailureReason.Code)

                        End Select
                    Else
                        row.Item(colDef.debug) = String.Format("Status: {0} - no failure reason", msg.Status)
                        row.Item(colDef.isFailed) = True
                        row.Item(colDef.codeErreur) = "?"
                    End If

                ' Leaves every flag column unticked, so the save step ignores this row.
                Case Else
                    row.Item(colDef.codeErreur) = "Statut inconnu " & msg.Status
                    row.Item(colDef.debug) = String.Format("Status: {0} unknown", msg.Status)
            End Select

            ' Exact key match, so the recipient number must equal a cleaned card number or its
            ' 33-prefixed form.
            If fidelPhones.ContainsKey(msg.Recipient.PhoneNumber) Then
                row.Item(colDef.idFidel) = fidelPhones(msg.Recipient.PhoneNumber)
                row.Item(colDef.isFidelFound) = True
            End If

        Next


        Return messages.Messages.Count
    End Function

    Private Function GetFidelPhonesList() As Dictionary(Of String, Integer)
        Dim fidelPhones As New Dictionary(Of String, Integer)
        Dim cleanNumber As String

        'Clean Phone numbers and parse objects
        For Each fidel In Me._lstFidel
            cleanNumber = CleanPhoneNumber(fidel.mobile)
            ' If two cards share a number, the first card in the list keeps it.
            If Not fidelPhones.ContainsKey(cleanNumber) Then fidelPhones.Add(cleanNumber, fidel.id)
        Next

        'Search for french numbers without the international prefix and add it
        'Create a temp list because we can't change an enumerator during an enumerator execution
        Dim toAdd As New Dictionary(Of String, Integer)
        Dim newNumber As String
        ' Adds a 33-prefixed copy of numbers starting with 0, e.g. "0612345678" also gets
        ' "33612345678", pointing to the same card id.
        For Each number In fidelPhones.Keys
            If number.StartsWith("0") Then
                newNumber = "33" + number.Remove(0, 1)
                ' An existing key wins over a derived one, so a card stored with the 33 form is
                ' not overwritten.
                If Not fidelPhones.ContainsKey(newNumber) AndAlso Not toAdd.ContainsKey(newNumber) Then
                    toAdd.Add(newNumber, fidelPhones(number))
                End If
            End If
        Next

        'and combine temp list and main one
        For Each kv In toAdd
            fidelPhones.Add(kv.Key, kv.Value)
        Next

        Return fidelPhones
    End Function
    Private Function CleanPhoneNumber(ByVal x As String) As String
        ' Strips every non-digit, e.g. "+33 6 12" becomes "33612".
        Return Regex.Replace(x, "[^\d]", "")
    End Function

#End Region

    Private Sub SaveDataToCarteFidel()
        Dim carteFidelId As Integer
        Dim carteFidel As CarteFidel

        ' A row without a matched card has an empty idFidel cell, which converts to 0; if no card
        ' in the list has that id, the row is skipped.
        For r = firstDataRow To lastDataRow
            carteFidelId = Me.fgResult.Item(r, colDef.idFidel)
            carteFidel = Me._lstFidel.FirstOrDefault(Function(c) c.id = carteFidelId)
            If carteFidel Is Nothing Then Continue For
            ' Failed is checked first; FillGrid never ticks both columns on one row, so the order
            ' only matters if the grid is edited.
            If Me.fgResult.Item(r, colDef.isFailed) Then
                carteFidel.isWrongMobile = True 'wrong phone number
            ElseIf Me.fgResult.Item(r, colDef.isOptOut) Then
                carteFidel.isOptOut = True 'Opt-Out
            End If
        Next

        ' Flags are only ever set to True here, never cleared.
        db.SubmitChanges()
    End Sub


    Private Sub btSaveData_Click(sender As Object, e As EventArgs) Handles btSaveData.Click
        SaveDataToCarteFidel()
    End Sub
End Class
