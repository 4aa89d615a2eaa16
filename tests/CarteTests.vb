''' <summary>
''' Drives the card edit dialog frmClient with UiScript steps, then reads the saved row. Edit opens
''' the dialog for a new card when id is 0 or for an existing one otherwise, runs the queued steps,
''' and returns the script so tests can check the messages shown. The tests cover how fields are
''' stored: birth day and month as one number, a rate picked from the options list, and opt-in boxes
''' saved as opt-out flags with change dates. They also cover refused saves that keep the dialog
''' open for further Again steps, option-driven mandatory fields, and the mobile and email
''' validation hooks.
''' </summary>
Public Class CarteTests
    Inherits DbTest

    Private Function Edit(ByVal act As Action(Of frmClient), Optional ByVal id As Integer = 0) As UiScript
        Return Edit(New UiScript().On(act), id)
    End Function

    ''' <summary>Opens the card dialog, driven by the steps of ui.</summary>
    Private Function Edit(ByVal ui As UiScript, Optional ByVal id As Integer = 0) As UiScript
        ' ShowDialog blocks until a scripted step closes the form; the script is disposed only
        ' after the dialog is gone.
        Using frm As New frmClient
            If id = 0 Then frm.ShowDialog() Else frm.ShowDialog(id)
        End Using
        ui.Dispose()
        Return ui
    End Function

    ' Fixed rates as the options list them.
    Private ReadOnly Rates As String = "5 %|10 %"

    <Fact>
    Public Sub NewCardIsSavedWithItsFieldsRateOptInsAndPlaceholderAddress()
        gGlobalOptions.TauxFidelFixes = Rates
        Dim id As Integer
        Edit(Sub(f)
                 f.cbIntitule.SelectedValue = 2
                 f.tbNom.Text = "Martin"
                 f.tbPrenom.Text = "Anne"
                 f.tbTelMobile.Text = "0612345678"
                 f.tbEmail.Text = "anne@exemple.fr"
                 f.tbJourNaiss.Text = "14"
                 f.tbMoisNaiss.Text = "3"
                 f.tbAnneeNaiss.Text = "1980"
                 f.cbTauxFixe.SelectedIndex = 2
                 ' Unchecking the SMS box saves an opt-out with its change date; checking the mail
                 ' box leaves mail opted in with no date.
                 f.chkOptInSMS.Checked = False
                 f.chkOptinMail.Checked = True
                 f.ValidateChildren()
                 f.btOK.PerformClick()
                 Assert.Equal(DialogResult.OK, f.DialogResult)
                 id = f.idClient
             End Sub)
        Dim c As CarteFidel = Card(id)
        Assert.Equal({"Martin", "Anne", "0612345678", "anne@exemple.fr"}, {c.nom, c.prenom, c.mobile, c.email})
        Assert.Equal(2S, c.intitule)
        ' Day and month are stored as month × 100 + day: 14 March gives 314.
        Assert.Equal(314S, c.moisNaiss)
        Assert.Equal(1980S, c.anneeNaiss)
        Assert.Equal(0.1D, c.txFixe)
        Assert.True(c.isOptOut)
        Assert.True(c.dateModifOptOutSMS.HasValue)
        Assert.False(c.isMailOptOut OrElse c.dateModifOptOutMail.HasValue)
        Assert.Equal(1, c.idMag)
        ' An empty address is saved as a placeholder containing the card's id.
        Assert.Equal(String.Format("Non renseigné ({0})", id), c.adr)
    End Sub

    <Fact>
    Public Sub EditReloadsSavesAndAChangedMobileForcesTheSmsOptOut()
        gGlobalOptions.TauxFidelFixes = Rates
        Dim id As Integer = AddCard("Durand", "Paul", mobile:="0611111111", txFixe:=0.05D)
        ' 1225 is 25 December, and the wrong-mobile flag makes the warning label show.
        TestDb.Exec("UPDATE CarteFidel SET moisNaiss = 1225, isWrongMobile = 1 WHERE id = @p0", id)
        TestDb.Exec("INSERT INTO CodePostal (cp, ville) VALUES ('69001', 'LYON')")
        Edit(Sub(f)
                 Assert.Equal({"Durand", "25", "12", "5 %"}, {f.tbNom.Text, f.tbJourNaiss.Text, f.tbMoisNaiss.Text, f.cbTauxFixe.Text})
                 Assert.True(f.lblInvalidMobile.Visible)
                 ' Printing from the dialog is what sets the print option checked at the end.
                 f.btPrint.PerformClick()
                 ' Focus has to leave the postcode box for the city to be looked up in the
                 ' CodePostal row inserted above.
                 f.tbCodePostal.Focus()
                 f.tbCodePostal.Text = "69001"
                 f.tbTelMobile.Focus()
                 Assert.Equal("LYON", f.tbVille.Text)
                 ' A changed mobile clears the wrong-mobile flag and forces the SMS opt-out, but
                 ' records no SMS change date.
                 f.tbTelMobile.Text = "0622222222"
                 ' Unchecking mail saves a mail opt-out together with its date.
                 f.chkOptinMail.Checked = False
                 f.ValidateChildren()
                 f.btOK.PerformClick()
             End Sub, id)
        Dim c As CarteFidel = Card(id)
        Assert.Equal({"0622222222", "69001", "LYON"}, {c.mobile, c.cp, c.ville})
        Assert.True(c.isOptOut)
        Assert.False(c.isWrongMobile)
        Assert.True(c.isMailOptOut AndAlso c.dateModifOptOutMail.HasValue)
        Assert.False(c.dateModifOptOutSMS.HasValue)
        Assert.Equal(1225S, c.moisNaiss)
        Assert.Equal(0.05D, c.txFixe)
        Assert.Equal(CInt(Syvoza.slCommun.EtiqPrintOpt.Print1), c.printOpt)
    End Sub

    <Fact>
    Public Sub RefusedSaveKeepsTheDialogAndItsInputUntilOkSaves()
        Dim ui As New UiScript
        ui.On(Of frmClient)(Sub(f)
                                f.tbPrenom.Text = "Anne"
                                f.ValidateChildren()
                                ' Saving without a last name fails with the creation-error
                                ' message, and the dialog stays open.
                                f.btOK.PerformClick()
                            End Sub).Message()
        ui.Again(Of frmClient)(Sub(f)
                                   ' The first name typed before the refusal is still there, and
                                   ' the address is still empty.
                                   Assert.Equal({"Anne", ""}, {f.tbPrenom.Text, f.tbAdresse.Text})
                                   f.tbNom.Text = "Martin"
                                   f.ValidateChildren()
                                   f.btOK.PerformClick()
                               End Sub)
        Edit(ui)
        Assert.StartsWith(String.Format(Syvoza.slFidele.My.Resources.ErrorErreurDeCreationDuClient0, ""), ui.Messages.Single)
        ' The card saved after the retry gets id 1 and the placeholder address for that id.
        Assert.Equal({"Martin", "Anne", "Non renseigné (1)"}, {Card(1).nom, Card(1).prenom, Card(1).adr})
    End Sub

    <Fact>
    Public Sub BirthDateIsCheckedBeforeSaving()
        Dim ui As New UiScript
        ui.On(Of frmClient)(Sub(f)
                                f.tbNom.Text = "Martin"
                                f.tbJourNaiss.Text = "30"
                                f.tbMoisNaiss.Text = "2"
                                f.ValidateChildren()
                                ' 30 February is refused as an invalid date.
                                f.btOK.PerformClick()
                            End Sub).Message()
        ui.Again(Of frmClient)(Sub(f)
                                   f.tbJourNaiss.Text = "29"
                                   ' A three-digit year is refused; the day of 29 is not reported.
                                   f.tbAnneeNaiss.Text = "999"
                                   f.ValidateChildren()
                                   f.btOK.PerformClick()
                               End Sub).Message()
        ui.Again(Of frmClient)(Sub(f)
                                   f.tbAnneeNaiss.Text = ""
                                   f.ValidateChildren()
                                   ' With no year, 29 February is accepted and stored as 229.
                                   f.btOK.PerformClick()
                               End Sub)
        Edit(ui)
        Assert.Equal({Syvoza.slFidele.My.Resources.ErrorLaDateDeNaissanceEstInvalide, Syvoza.slFidele.My.Resources.ErrorLAnneeDeNaissanceDoitEtreSur4Chiffres}, ui.Messages)
        Assert.Equal(229S, Card(1).moisNaiss)
        Assert.False(Card(1).anneeNaiss.HasValue)
    End Sub

    <Fact>
    Public Sub MandatoryFieldsFollowTheOptions()
        Dim ui As New UiScript
        ui.On(Of frmClient)(Sub(f)
                                f.tbNom.Text = "Martin"
                                f.ValidateChildren()
                            End Sub)
        ' Each step turns one option on, presses OK and turns it off again. With only a last name
        ' typed, all four options refuse the save, giving four identical messages.
        For Each force As Action(Of Boolean) In {Sub(v) gGlobalOptions.FidelForceAdr = v, Sub(v) gGlobalOptions.FidelForceMobile = v, Sub(v) gGlobalOptions.FidelForceMail = v, Sub(v) gGlobalOptions.FidelForceMailOrMobile = v}
            ui.Again(Of frmClient)(Sub(f)
                                       force(True)
                                       f.btOK.PerformClick()
                                       force(False)
                                   End Sub).Message()
        Next
        ui.Again(Of frmClient)(Sub(f)
                                   ' Either an email or a mobile satisfies this option, so the
                                   ' email alone lets the card save.
                                   gGlobalOptions.FidelForceMailOrMobile = True
                                   f.tbEmail.Text = "anne@exemple.fr"
                                   f.ValidateChildren()
                                   f.btOK.PerformClick()
                               End Sub)
        Edit(ui)
        Assert.Equal(Enumerable.Repeat(Syvoza.slFidele.My.Resources.ErrorLesChampsMarquesEnGrasSontObligatoires, 4), ui.Messages)
        Assert.Equal("anne@exemple.fr", Card(1).email)
    End Sub

    <Fact>
    Public Sub EmailAndMobileAreValidatedWhenLeft()
        Syvoza.slFidele.defs.mobileValidationMode = Syvoza.slFidele.defs.MailAndMobileValidation.AutoError
        ' The handler reports an error for 0600000000 only, and in AutoError mode its message goes
        ' into the error provider beside the field. Its status output is what the card stores.
        Syvoza.slFidele.defs.MobileValidationHandler = Function(text As String, ByRef message As String, ByRef status As String)
                                                           message = "Numéro inconnu"
                                                           status = "KO"
                                                           Return If(text = "0600000000", 1, 0)
                                                       End Function
        Edit(Sub(f)
                 f.tbNom.Text = "Martin"
                 f.tbEmail.Focus()
                 f.tbEmail.Text = "pas-un-mail"
                 ' F8 saves only once the field being left accepts its value.
                 GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.F8)})
                 Assert.Equal(DialogResult.None, f.DialogResult)
                 f.tbTelMobile.Text = "0600000000"
                 f.ValidateChildren()
                 Assert.Equal(Syvoza.slFidele.My.Resources.ErrorAdresseEmailInvalide, f.err.GetError(f.tbEmail))
                 Assert.Equal("Numéro inconnu", f.err.GetError(f.tbTelMobile))
                 ' OK stays disabled while either field shows an error.
                 Assert.False(f.btOK.Enabled)
                 f.tbEmail.Text = "anne@exemple.fr"
                 f.tbTelMobile.Text = "0612345678"
                 f.ValidateChildren()
                 Assert.Equal("", f.err.GetError(f.tbTelMobile))
                 Assert.True(f.btOK.Enabled)
                 f.btOK.PerformClick()
             End Sub)
        ' The status saved is the one from the handler's last call, the accepted number.
        Assert.Equal("KO", Card(1).mobileValidationStatus)
    End Sub

    <Fact>
    Public Sub TheValidateButtonChecksTheMobileInManualMode()
        ' In Manual mode the handler runs only from the validate button, which also shows the
        ' validation picture.
        Syvoza.slFidele.defs.mobileValidationMode = Syvoza.slFidele.defs.MailAndMobileValidation.Manual
        Syvoza.slFidele.defs.MobileValidationHandler = Function(text As String, ByRef message As String, ByRef status As String)
                                                           status = "OK " & text
                                                           Return 0
                                                       End Function
        Edit(Sub(f)
                 f.tbNom.Text = "Martin"
                 f.tbTelMobile.Text = "0612345678"
                 f.ValidateChildren()
                 f.btValidateMail.PerformClick()
                 Assert.True(f.pbMobileValidation.Visible)
                 f.btOK.PerformClick()
             End Sub)
        ' The status combines the handler's prefix with the number it was given.
        Assert.Equal("OK 0612345678", Card(1).mobileValidationStatus)
    End Sub
End Class
