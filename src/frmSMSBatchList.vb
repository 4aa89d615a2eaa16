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

        ' This replaces the None set in the designer.
        szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        ColList = myColList ' Cela initialise certaines propriétés dans frmBaseGrid

        RequiredLevel = slBase.AccessLevel.alUseAndUpdate
        RevertToOldLevel = True
        Me.SetIcon(My.Resources.FidelSMS_16)

    End Sub

#End Region

    ''' <summary>
    ''' These values index both the grid columns and myColList, so their order must match that list.
    ''' lastCol equals its 13 entries.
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
        Dim sdk = New sent.SentService(System.Configuration.ConfigurationManager.AppSettings("EsendexUser"), System.Configuration.ConfigurationManager.AppSettings("EsendexPassword"))

        Using dataContext = New dcFidelDataContext(gDBConfigMgr.cxString)

            BeginDatabaseSearch()

            ' ToList runs the query once, before EndDatabaseSearch and before the provider calls
            ' below.
            Dim smsbList = ( _
                From b In dataContext.SMSBatch _
                Where b.dateEnvoi >= ucSendDate.StartDate _
                AndAlso b.dateEnvoi <= ucSendDate.EndDate.AddDays(1) _
                Order By b.dateCreation Select b, nomMod = b.SMSModele.nom).ToList()
            EndDatabaseSearch()

            For Each eb In smsbList
                gridRow = fgResult.Rows.Add()
                gridRow(colDef.id) = eb.b.id
                gridRow(colDef.idBatch) = eb.b.idBatch
                gridRow(colDef.nom) = eb.b.nom
                gridRow(colDef.nomModele) = eb.nomMod
                gridRow(colDef.dateCreation) = eb.b.dateCreation
                gridRow(colDef.dateEnvoi) = eb.b.dateEnvoi
                gridRow(colDef.nbrClients) = eb.b.nombreClients
                gridRow(colDef.nbrSMS) = eb.b.nombreSMS

                ' One provider call is made per campaign row, so fill time grows with the number
                ' of campaigns.
                Dim batchListResult As sent.SentMessageCollection = _
                    sdk.GetBatchMessages(New Guid(eb.b.idBatch))

                Dim ss As Integer = 0
                Dim oo As Integer = 0
                Dim ff As Integer = 0
                Dim pp As Integer = 0
                ' The header is always present, so the debug text is never empty once a message
                ' exists.
                Dim db As String = "Événements non traités:" & vbNewLine

                For Each msg As sent.SentMessage In batchListResult.Messages
                    Select Case msg.Status
                        Case CType(0, MessageStatus),
                                CType(1, MessageStatus),
                                CType(6, MessageStatus),
                                CType(7, MessageStatus),
                                CType(9, MessageStatus)
                            ' en attente
                            pp += 1
                        Case CType(2, MessageStatus), CType(3, MessageStatus)
                            ' succès
                            ss += 1
                        Case CType(5, MessageStatus), CType(8, MessageStatus), CType(10, MessageStatus), CType(11, MessageStatus)
                            ' échec
                            ff += 1
                        Case CType(4, MessageStatus)
                            ' échec ou opt out selon le code

                            If msg.FailureReason IsNot Nothing Then
                                ' Status 4 is split by the failure code. Other codes only go to
                                ' the debug text and are not counted.
                                Select Case msg.FailureReason.Code

                                    Case 13
                                        ff += 1
                                    Case 16
                                        oo += 1
                                    Case Else
                                        db = db + String.Format("Status: {0} - Code {1} unknown", _
                                                                msg.Status, _
                                                                msg.FailureReason.Code _
                                        ) + vbNewLine

                                End Select
                            Else
                                db = db + String.Format("Status: {0} - no failure reason", _
                                                        msg.Status _
                                                        ) + vbNewLine
                            End If

                        ' Statuses not listed above are counted nowhere, so the four counts can
                        ' add up to less than the messages.
                        Case Else
                            db = db + String.Format("Status: {0} unknown", _
                                                    msg.Status _
                                                    ) + vbNewLine


                    End Select

                Next

                ' The counts are written once the messages are counted, so a campaign with no
                ' messages shows zeros.
                gridRow(colDef.nbrSuccess) = ss
                gridRow(colDef.nbrOptOut) = oo
                gridRow(colDef.nbrEchec) = ff
                gridRow(colDef.nbrAttente) = pp
                gridRow(colDef.debug) = db

            Next


            ' Returns the number of campaigns, not messages.
            Return smsbList.Count
        End Using
    End Function

    Protected Overrides Sub ZoomGrid(ByVal gridRow As Row)
        ' gère la sélection d'une ligne de la grille et affichage détaillé de la ligne

        Using dialog As New frmSMSBatchDetail()
            ' The detail window takes the database id, not idBatch.
            dialog.ShowDialog(CInt(gridRow(colDef.id)))

        End Using

    End Sub


End Class
