''' <summary>
''' Checks SMS models, the preparing of a send, and the reading of gateway reports against a fresh
''' database. AddModel and AddBatch write rows directly, and AddBatch also writes the report file
''' named after the batch guid in the folder set as EsendexSentFolder: one line per message, with
''' number, status and code separated by semicolons. The batch list totals these lines per batch;
''' the detail form shows one row per line, matches it to a card and can save flags on the cards.
''' The last test opens both forms on the same file to compare their classifications, and gSMSCode,
''' cleared by DbTest, decides whether a send may be prepared.
''' </summary>
Public Class SMSTests
    Inherits DbTest

    ''' <summary>
    ''' Controls.Find with True searches every nested container; Single fails the test if the name
    ''' is missing or used twice.
    ''' </summary>
    Private Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).Single, T)
    End Function

    Private Function AddModel(ByVal nom As String, Optional ByVal inactif As Boolean = False) As Integer
        ' last_insert_rowid returns the new id in the same command; every model gets the same
        ' content, so a test tells models apart only by id.
        Return CInt(TestDb.Exec("INSERT INTO SMSModele (nom, contenu, inactif) VALUES (@p0, 'Bonjour <Prenom>', @p1); SELECT last_insert_rowid()", nom, inactif))
    End Function

    ''' <summary>A send of the model to the cards, and the messages that the gateway reports for it.</summary>
    Private Function AddBatch(ByVal cards As Integer(), ByVal ParamArray messages() As String) As Integer
        ' The guid is both idBatch and the report file name, which ties the row to its report.
        Dim guid As Guid = Guid.NewGuid
        ' Each batch gets a new model named Soldes, and both counts are the number of cards given.
        Dim id As Integer = CInt(TestDb.Exec("INSERT INTO SMSBatch (idBatch, nom, idModele, dateCreation, dateEnvoi, nombreClients, nombreSMS) VALUES (@p0, 'Soldes', @p1, @p2, @p2, @p3, @p3); SELECT last_insert_rowid()", guid.ToString, AddModel("Soldes"), Now, cards.Length))
        For Each c As Integer In cards
            TestDb.Exec("INSERT INTO SMSBatchFidel (IdBatch, idCarteFidel) VALUES (@p0, @p1)", id, c)
        Next
        ' CreateDirectory does nothing when the folder exists, so batches can share it.
        Dim folder As String = ConfigurationManager.AppSettings("EsendexSentFolder")
        IO.Directory.CreateDirectory(folder)
        ' Lines are written even with no cards, so a report can be listed for a batch that
        ' targeted none.
        IO.File.WriteAllLines(IO.Path.Combine(folder, guid.ToString & ".txt"), messages)
        Return id
    End Function

    <Fact>
    Public Sub ModelsAreAddedWithKeywordsCountedAndDeactivated()
        ' Filled inside the step and asserted after the dialog, outside the posted action.
        Dim nbrCars As String = "", nbrSMS As String = ""
        Using ui As New UiScript, frm As New frmSMSModelList
            ui.On(Of frmSMSModelList)(Sub(f)
                                          Assert.False(f.btSend.Visible)
                                          ' Add opens the edit form modally; the three edit steps
                                          ' queued next run before this click returns, so the list
                                          ' shows the saved model on the next line.
                                          f.btAddSMSModel.PerformClick()
                                          Assert.Equal({"Anniversaire"}, f.lstSMSModel.Items.Cast(Of Syvoza.slTools.ListItem).Select(Function(i) i.Value))
                                          ' Edit reopens the model and the last step deactivates
                                          ' it, so the list, which hides inactive models by
                                          ' default, is empty until they are shown.
                                          f.btEditSMSModel.PerformClick()
                                          Assert.Empty(f.lstSMSModel.Items)
                                          f.chkDisplayInactive.Checked = True
                                          Assert.Single(f.lstSMSModel.Items)
                                          f.btCancel.PerformClick()
                                      End Sub) _
              .On(Of frmSMSModelEdit)(Sub(f) f.btOK.PerformClick()).Message() _
              .Again(Of frmSMSModelEdit)(Sub(f)
                                          ' Runs only once the message about the empty form has
                                          ' been answered and the edit form is on top again.
                                          f.tbModelName.Text = "Anniversaire"
                                          f.txtSMSContent.Text = "Bonjour [interne]" & vbCrLf
                                          ' The caret sits after "Bonjour ", so the keyword is
                                          ' inserted there as "<Prenom>", before "[interne]".
                                          f.txtSMSContent.SelectionStart = 8
                                          f.lstKeywords.SelectedIndex = f.lstKeywords.FindStringExact("Prenom")
                                          f.btAddKeyword.PerformClick()
                                          nbrCars = f.lblNbrCars.Text
                                          ' 160 more characters take the content past one SMS, and
                                          ' the label then reads "(2 SMS)".
                                          f.txtSMSContent.Text &= New String("x"c, 160)
                                          nbrSMS = f.lblNbrSMS.Text
                                          f.chkModelBA.Checked = True
                                          f.btOK.PerformClick()
                                      End Sub) _
              .On(Of frmSMSModelEdit)(Sub(f)
                                          ' The voucher option saved above is shown again when the
                                          ' model is reopened.
                                          Assert.True(f.chkModelBA.Checked)
                                          f.btActivation.PerformClick()
                                          ' Once deactivated, the button offers to reactivate.
                                          Assert.Equal("Activer", f.btActivation.Text)
                                          f.btOK.PerformClick()
                                      End Sub)
            ' False opens the list without sending, which is why btSend was hidden.
            frm.ShowDialog(False)
            Assert.Equal("Vous devez entrer tous les éléments du SMS", ui.Messages.Single)
        End Using
        Assert.Equal("17", nbrCars)
        Assert.Equal("(2 SMS)", nbrSMS)
        ' The stored text keeps the keyword in angle brackets and the CRLF typed before the x's.
        Assert.Equal("Bonjour <Prenom>[interne]" & vbCrLf & New String("x"c, 160), CStr(TestDb.Exec("SELECT contenu FROM SMSModele")))
        Assert.True(CBool(TestDb.Exec("SELECT inactif FROM SMSModele")))
        ' The voucher model option was set, then cleared when that model was deactivated.
        Assert.Equal("0", CStr(TestDb.Exec("SELECT valeur FROM Options WHERE nom = 'IdModelSMSBonAchat'")))
    End Sub

    <Fact>
    Public Sub NoSendWithoutAnSmsSubscription()
        ' A model exists, so only the missing subscription can disable sending.
        AddModel("Soldes")
        Using ui As New UiScript, frm As New frmSMSModelList
            ui.On(Of frmSMSModelList)(Sub(f)
                                          Assert.True(f.lblNoAccount.Visible)
                                          Assert.False(f.btSend.Enabled)
                                          f.btCancel.PerformClick()
                                      End Sub)
            ' Even in send mode, closing with Cancel gives Cancel.
            Assert.Equal(DialogResult.Cancel, frm.ShowDialog(True))
        End Using
    End Sub

    <Fact>
    Public Sub SendIsPreparedWithModelNameAndSchedule()
        ' A subscription code is set, so the warning hides and sending is allowed.
        Syvoza.slFidele.defs.gSMSCode = "ABONNE-TEST"
        ' The inactive model is not offered; idModele checked below proves the active one was
        ' picked.
        AddModel("Ancien", inactif:=True)
        Dim soldes As Integer = AddModel("Soldes")
        Using ui As New UiScript, frm As New frmSMSModelList
            ui.On(Of frmSMSModelList)(Sub(f)
                                          Assert.False(f.lblNoAccount.Visible)
                                          Assert.Equal("Bonjour <Prenom>", f.txtSMSContent.Text)
                                          ' An empty name is refused with a message, and the
                                          ' dialog stays open for the Again step.
                                          f.tbBatchName.Text = ""
                                          f.btSend.PerformClick()
                                      End Sub).Message() _
              .Again(Of frmSMSModelList)(Sub(f)
                                          f.tbBatchName.Text = "Soldes d'hiver"
                                          f.chkDelaySend.Checked = True
                                          f.dtpDate.Value = Now.Date.AddDays(2)
                                          ' The date comes from dtpDate and the time of day from
                                          ' dtpTime: two days from now at 09:30.
                                          f.dtpTime.Value = Now.Date.AddHours(9).AddMinutes(30)
                                          f.btSend.PerformClick()
                                      End Sub)
            Assert.Equal(DialogResult.OK, frm.ShowDialog(True))
            ' Result gives the batch the dialog prepared, read after it closed with OK.
            Dim batch As SMSBatch = frm.Result()
            Assert.Equal(soldes, batch.idModele)
            Assert.Equal("Soldes d'hiver", batch.nom)
            Assert.Equal(Now.Date.AddDays(2).AddHours(9).AddMinutes(30), batch.dateEnvoi)
            Assert.Equal("Vous devez entrer un nom pour l'envoi", ui.Messages.Single)
        End Using
    End Sub

    <Fact>
    Public Sub SendsAreListedWithTheGatewayCounts()
        ' Of these five lines, 4;16 is the opt-out and 4;13 one of the two failures; the others
        ' give one success and one waiting.
        AddBatch({}, "33611111111;2;", "33622222222;0;", "33633333333;4;16", "33644444444;4;13", "33655555555;Rejected;")
        Using ui As New UiScript, frm As New frmSMSBatchList
            ui.On(Of frmSMSBatchList)(Sub(f)
                                          Ctl(Of Button)(f, "btSearch").PerformClick()
                                          Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                                          ' The only batch is in row 1.
                                          Assert.Equal("Soldes", g.Item(1, frmSMSBatchList.colDef.nom))
                                          Assert.Equal({1, 1, 1, 2}, {g.Item(1, frmSMSBatchList.colDef.nbrSuccess), g.Item(1, frmSMSBatchList.colDef.nbrAttente), g.Item(1, frmSMSBatchList.colDef.nbrOptOut), g.Item(1, frmSMSBatchList.colDef.nbrEchec)}.Select(Function(v) CInt(v)))
                                          Ctl(Of Button)(f, "btClose").PerformClick()
                                      End Sub)
            frm.ShowDialog()
        End Using
    End Sub

    <Fact>
    Public Sub SendMessagesAreMatchedToCardsAndSaved()
        ' The report gives 33612345678 for 06 12 34 56 78, so matching drops the spaces and reads
        ' the leading 0 as 33.
        Dim wrong As Integer = AddCard("Martin", "Anne", mobile:="06 12 34 56 78")
        Dim optOut As Integer = AddCard("Durand", "Paul", mobile:="0698765432")
        Dim ok As Integer = AddCard("Zola", "Emile", mobile:="0611111111")
        Dim read As Integer = AddCard("Hugo", "Victor", mobile:="0633333333")
        ' 33600000000 matches no card, so its row shows id 0; rows follow the file order.
        Dim id As Integer = AddBatch({wrong, optOut, ok, read}, "33612345678;4;13", "0698765432;4;16", "33611111111;2;", "33600000000;2;", "33633333333;3;")
        Using ui As New UiScript, frm As New frmSMSBatchDetail
            ui.On(Of frmSMSBatchDetail)(Sub(f)
                                            Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                                            ' Five report lines give rows 1 to 5.
                                            Assert.Equal(5, f.lastDataRow)
                                            Assert.Equal({wrong, optOut, ok, 0, read}, Enumerable.Range(1, 5).Select(Function(r) CInt(g.Item(r, frmSMSBatchDetail.colDef.idFidel))))
                                            ' Code 13 on the first line is shown as a wrong
                                            ' number.
                                            Assert.Equal("Numéro erroné", g.Item(1, frmSMSBatchDetail.colDef.codeErreur))
                                            ' Saving writes the flags to the cards: code 13 sets
                                            ' isWrongMobile and code 16 sets isOptOut.
                                            f.btSaveData.PerformClick()
                                            Ctl(Of Button)(f, "btClose").PerformClick()
                                        End Sub)
            frm.ShowDialog(id)
        End Using
        Assert.True(Card(wrong).isWrongMobile)
        Assert.True(Card(optOut).isOptOut AndAlso Not Card(optOut).isWrongMobile)
        Assert.False(Card(ok).isOptOut OrElse Card(ok).isWrongMobile)
        ' A message read was delivered.
        Assert.False(Card(read).isOptOut OrElse Card(read).isWrongMobile)
    End Sub

    <Fact>
    Public Sub BothSmsFormsClassifyEveryStatusAlike()
        ' Statuses 0 to 10 with an empty code, except status 4 with code 99, plus status 4 with
        ' codes 13, 16 and none: 14 lines, for example 33600000004;4;99.
        Dim messages As String() = Enumerable.Range(0, 11).Select(Function(s) "336000000" & s.ToString("00") & ";" & s & ";" & If(s = 4, "99", "")).Concat({"33600000020;4;13", "33600000021;4;16", "33600000022;4;"}).ToArray
        Dim id As Integer = AddBatch({}, messages)
        Dim detail As Integer() = Nothing, list As Integer() = Nothing
        Using ui As New UiScript, frm As New frmSMSBatchDetail
            ui.On(Of frmSMSBatchDetail)(Sub(f)
                                            Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                                            ' A cell left Nothing counts as False.
                                            Dim count As Func(Of frmSMSBatchDetail.colDef, Integer) = Function(c) Enumerable.Range(1, messages.Length).Count(Function(r) CBool(If(g.Item(r, c), False)))
                                            detail = {count(frmSMSBatchDetail.colDef.isSuccess), count(frmSMSBatchDetail.colDef.isWaiting), count(frmSMSBatchDetail.colDef.isOptOut), count(frmSMSBatchDetail.colDef.isFailed)}
                                            Ctl(Of Button)(f, "btClose").PerformClick()
                                        End Sub)
            frm.ShowDialog(id)
        End Using
        Using ui As New UiScript, frm As New frmSMSBatchList
            ui.On(Of frmSMSBatchList)(Sub(f)
                                          Ctl(Of Button)(f, "btSearch").PerformClick()
                                          Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "fgResult")
                                          list = {frmSMSBatchList.colDef.nbrSuccess, frmSMSBatchList.colDef.nbrAttente, frmSMSBatchList.colDef.nbrOptOut, frmSMSBatchList.colDef.nbrEchec}.Select(Function(c) CInt(g.Item(1, c))).ToArray
                                          Ctl(Of Button)(f, "btClose").PerformClick()
                                      End Sub)
            frm.ShowDialog()
        End Using
        ' Delivered and read; five waiting; code 16 opts out; three failures by status plus code 13. An
        ' unknown code or none is not counted by the list, and the detail marks a missing reason failed.
        Assert.Equal({2, 5, 1, 4}, list)
        ' The detail puts 2 + 5 + 1 + 6 = 14 lines, every line, in a class, while the list totals
        ' 12.
        Assert.Equal({2, 5, 1, 6}, detail)
    End Sub
End Class
