' Lists the SMS campaigns sent within a date range in the result grid, mixing database rows with
' live per-message statuses from the Esendex sent-messages service. FillGrid reads the matching
' SMSBatch rows and their template names, then makes one service call per campaign to count its
' messages as pending, success, opt out or failure. Messages it cannot classify go into a per-row
' text kept in the DEBUG column. ZoomGrid opens the detail dialog for the campaign whose hidden id
' sits in the chosen row.
Imports Syvoza.slTools.frmBaseDial
Imports System.Data.Linq.SqlClient
Imports System.Data.Linq
Imports Syvoza.slBaseGrid.frmBaseRech
Imports Syvoza.slCommun.gridTools
Imports Syvoza.slCommun
Imports Syvoza.slConnect.defs
Imports C1.Win.C1FlexGrid
Imports System.Diagnostics.Debug
Imports System.ComponentModel
Imports com.esendex.sdk
Imports com.esendex.sdk.core

Public Class frmSMSBatchList


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        ' VB runs field initializers right after MyBase.New, so myColList is already filled when
        ' it is handed to ColList here.
        ColList = myColList ' Cela initialise certaines propriétés dans frmBaseGrid

        RequiredLevel = slBase.AccessLevel.alUseAndUpdate
        RevertToOldLevel = True
        Me.SetIcon(My.Resources.FidelSMS_16)

    End Sub

#End Region

    ''' <summary>
    ''' Each member is a column index into fgResult rows, so the order must match myColList entry by
    ''' entry; lastCol (13) equals the number of columns.
    ''' </summary>
    Public Enum colDef
        id
        idBatch
        nom
        nomModele
        dateCreation
        dateEnvoi
        nbrClients
        nbrSMS
        nbrAttente
        nbrSuccess
        nbrOptOut
        nbrEchec
        debug
        lastCol
    End Enum

    Private ReadOnly myColList As New List(Of cGridColDesc) From {
    New cGridColDesc("id", cGridColDesc.gridColType.ctInt32, 1),
    New cGridColDesc("idBatch", cGridColDesc.gridColType.ctInt32, 1),
    New cGridColDesc("Nom", cGridColDesc.gridColType.ctString),
    New cGridColDesc("Modèle", cGridColDesc.gridColType.ctString),
    New cGridColDesc("Créé le", cGridColDesc.gridColType.ctDate),
    New cGridColDesc("Envoyé le", cGridColDesc.gridColType.ctDateTime),
    New cGridColDesc("Nbr clients", cGridColDesc.gridColType.ctInt32, 2),
    New cGridColDesc("Nbr SMS", cGridColDesc.gridColType.ctInt32, 2),
    New cGridColDesc("Attente", cGridColDesc.gridColType.ctInt32, 2),
    New cGridColDesc("Succès", cGridColDesc.gridColType.ctInt32, 2),
    New cGridColDesc("Opt out", cGridColDesc.gridColType.ctInt32, 2),
    New cGridColDesc("Échec", cGridColDesc.gridColType.ctInt32, 2),
    New cGridColDesc("DEBUG", cGridColDesc.gridColType.ctString, 1)
    }

    Protected Overrides Function FillGrid() As Integer
        ' alimente la grille avec les envois correspondant aux critères de recherche

        Dim gridRow As Row
        ' A single service object, built from the credentials in the application settings, is
        ' reused for every campaign in the loop below.
        Dim sdk = New sent.SentService(System.Configuration.ConfigurationManager.AppSettings("EsendexUser"), System.Configuration.ConfigurationManager.AppSettings("EsendexPassword"))

        Using dataContext = New dcFidelDataContext(gDBConfigMgr.cxString)

            BeginDatabaseSearch()

            ' Adding one day to EndDate keeps sends from later in the last day: with EndDate at
            ' midnight on the 10th, a send at 15:00 that day is still below the 11th at midnight
            ' and is listed.
            Dim smsbList = ( _
                From b In dataContext.SMSBatch _
                Where b.dateEnvoi >= ucSendDate.StartDate _
                AndAlso b.dateEnvoi <= ucSendDate.EndDate.AddDays(1) _
                Order By b.dateCreation Select b, nomMod = b.SMSModele.nom).ToList()
            EndDatabaseSearch()

            ' Every campaign gets a grid row before its messages are fetched, so the database
            ' columns are filled even while the counts are being built.
            For Each envoi In smsbList
                gridRow = fgResult.Rows.Add()
                gridRow(colDef.id) = envoi.b.id
                gridRow(colDef.idBatch) = envoi.b.idBatch
                gridRow(colDef.nom) = envoi.b.nom
                gridRow(colDef.nomModele) = envoi.nomMod
                gridRow(colDef.dateCreation) = envoi.b.dateCreation
                gridRow(colDef.dateEnvoi) = envoi.b.dateEnvoi
                gridRow(colDef.nbrClients) = envoi.b.nombreClients
                gridRow(colDef.nbrSMS) = envoi.b.nombreSMS

                ' This is a remote call per campaign, so the time to fill the grid grows with the
                ' number of campaigns found; the stored idBatch is converted to a Guid for the
                ' request.
                Dim batchListResult As sent.SentMessageCollection = _
                    sdk.GetBatchMessages(New Guid(envoi.b.idBatch))

                Dim nbrSuccess As Integer = 0
                Dim nbrOptOut As Integer = 0
                Dim nbrEchec As Integer = 0
                Dim nbrAttente As Integer = 0
                ' The header is always present, so the DEBUG cell is never empty even when every
                ' message was classified.
                Dim debugText As String = "Événements non traités:" & vbNewLine

                For Each msg As sent.SentMessage In batchListResult.Messages
                    Select Case msg.Status
                        ' Any status still in progress, including Unknown, is counted as pending.
                        Case MessageStatus.Submitted,
                                MessageStatus.Sending,
                                MessageStatus.SendAttempt,
                                MessageStatus.Retrying,
                                MessageStatus.Unknown
                            ' en attente
                            nbrAttente += 1
                        Case MessageStatus.Delivered, MessageStatus.Read
                            ' succès
                            nbrSuccess += 1
                        ' The numeric status 11 is also counted with the failures, alongside the
                        ' named terminal states.
                        Case MessageStatus.Rejected, MessageStatus.Cancelled, MessageStatus.Expired, CType(11, MessageStatus)
                            ' échec
                            nbrEchec += 1
                        Case MessageStatus.Failed
                            ' échec ou opt out selon le code

                            If msg.FailureReason IsNot Nothing Then
                                ' Failed is split by the failure code. Other codes only go to
                                ' the debug text and are not counted.
                                Select Case msg.FailureReason.Code

                                    Case 13
                                        nbrEchec += 1
                                    Case 16
                                        nbrOptOut += 1
                                    Case Else
                                        debugText = debugText + String.Format("Status: {0} - Code {1} unknown", _
                                                                msg.Status, _
                                                                msg.FailureReason.Code _
                                        ) + vbNewLine

                                End Select
                            Else
                                ' A Failed message with no failure reason is not counted in any
                                ' total, only noted in the debug text.
                                debugText = debugText + String.Format("Status: {0} - no failure reason", _
                                                        msg.Status _
                                                        ) + vbNewLine
                            End If

                        ' Any other status is only noted, so the four counts can add up to fewer
                        ' than the messages: Delivered, Failed code 16 and Failed code 99 give one
                        ' success, one opt out, no failure and one debug line.
                        Case Else
                            debugText = debugText + String.Format("Status: {0} unknown", _
                                                    msg.Status _
                                                    ) + vbNewLine


                    End Select

                Next

                ' The counts are written once the messages are counted, so a campaign with no
                ' messages shows zeros.
                gridRow(colDef.nbrSuccess) = nbrSuccess
                gridRow(colDef.nbrOptOut) = nbrOptOut
                gridRow(colDef.nbrEchec) = nbrEchec
                gridRow(colDef.nbrAttente) = nbrAttente
                gridRow(colDef.debug) = debugText

            Next


            ' The count returned is the number of campaigns (grid rows), not the number of
            ' messages.
            Return smsbList.Count
        End Using
    End Function

    Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
        ' gère la sélection d'une ligne de la grille et affichage détaillé de la ligne

        Using dialog As New frmSMSBatchDetail()
            ' The hidden id column, not idBatch, identifies the campaign passed to the detail
            ' dialog.
            dialog.ShowDialog(CInt(gridRow(colDef.id)))

        End Using

    End Sub


End Class
