''' <summary>
''' Each test starts on a fresh database, the options and the handed-in settings as a program starts.
''' </summary>
Public MustInherit Class DbTest
    Protected Sub New()
        gGlobalOptions = New cGlobalOptions
        gTxMgr.isConnected = True
        Syvoza.slFidele.defs.gSMSCode = Nothing
        Syvoza.slFidele.defs.MobileValidationHandler = Nothing
        Syvoza.slFidele.defs.MailValidationHandler = Nothing
        TestDb.Fresh()
    End Sub

    Private cardCount As Integer

    ''' <summary>A card saved through the module's data context; returns its id.</summary>
    Protected Function AddCard(ByVal nom As String, ByVal prenom As String, Optional ByVal cp As String = Nothing, Optional ByVal mobile As String = Nothing, Optional ByVal txFixe As Decimal? = Nothing) As Integer
        cardCount += 1
        Using dc As New dcFidelDataContext(gDBConfigMgr.cxString)
            Dim c As New CarteFidel With {.intitule = 1S, .nom = nom, .prenom = prenom, .cp = cp, .mobile = mobile, .txFixe = txFixe, .adr = cardCount & " rue de la Paix", .idMag = 1, .dateCreation = Now}
            dc.CarteFidels.InsertOnSubmit(c)
            dc.SubmitChanges()
            Return c.id
        End Using
    End Function

    Protected Function Card(ByVal id As Integer) As CarteFidel
        Using dc As New dcFidelDataContext(gDBConfigMgr.cxString)
            Return dc.CarteFidels.SingleOrDefault(Function(c) c.id = id)
        End Using
    End Function
End Class
