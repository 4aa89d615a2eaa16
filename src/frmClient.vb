' Creates or edits a loyalty card record (CarteFidel) in a modal dialog. One ShowDialog overload
' prepares a new card for a chosen store. The other loads an existing card by id through a LINQ to
' SQL data context that the form keeps for its lifetime. On load, the form binds its input
' controls to that entity and fills the unbound controls (title, birth date, fixed rate, opt-in
' boxes) by hand. OK, Enter in the last field and F8 all run ValidateForm, which checks the fields
' the global options make mandatory, copies the unbound controls back onto the entity, submits it
' and sets DialogResult. Mail and mobile are checked in their Validating events, optionally
' through external handlers whose mode decides whether a failure blocks the form.
Imports Syvoza.slBase
Imports Syvoza.slBase.defs
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs
Imports Syvoza.slConnect
Imports Syvoza.slConnect.defs
Imports Syvoza.slTools
Imports System.Data.Linq

Public Class frmClient
    Inherits slBase.frmBaseDlg

    ''' <summary>
    ''' Set only while IsValidDateNaiss runs, so that tbNaissInvisible_ValueChanged does not write
    ''' the packed value back into the day and month boxes it was just built from.
    ''' </summary>
    Dim validation As Boolean = False
    ''' <summary>
    ''' The entity being edited. Its id is 0 for a card not yet saved, which is how idClient &gt; 0
    ''' marks an edit throughout the form.
    ''' </summary>
    Private currentFidel As CarteFidel
    ''' <summary>
    ''' Bold copy of the observations font, used in Load to mark the labels of fields the options
    ''' make mandatory.
    ''' </summary>
    Private boldFont As Font
    ''' <summary>
    ''' One data context for the form's life. The card loaded in ShowDialog(Integer) stays tracked
    ''' by it, so bound edits are written by the SubmitChanges in ValidateForm.
    ''' </summary>
    Dim db As New dcFidelDataContext(slConnect.defs.gDBConfigMgr.cxString)

    ''' <summary>
    ''' Snapshot of the mobile and opt-out flags, taken in Load for an edited card, against which
    ''' ValidateForm detects real changes. For a new card they stay Nothing and False.
    ''' </summary>
    Private _initialMobile As String
    Private _isMailOptOut As Boolean
    Private _isSMSOptOut As Boolean

    Public ReadOnly Property idClient() As Integer
        Get
            Return currentFidel.id
        End Get
    End Property

    Public Sub New()

        ' Cet appel est nécessaire pour le concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        With cbIntitule
            .ValueMember = "ID"
            .DisplayMember = "Value"
            .DataSource = slCommun.defs.listIntitules
        End With

        ' TauxFidelFixes is a "|"-separated list of rates such as "5%|10%"; with none the panel is
        ' hidden. Item 0 "<Aucun>" means no fixed rate, and Load and ValidateForm test
        ' pnlTauxFixe.Visible before touching the list.
        If gGlobalOptions.TauxFidelFixes.Length = 0 Then
            pnlTauxFixe.Visible = False
        Else
            cbTauxFixe.Items.Add("<Aucun>")
            cbTauxFixe.Items.AddRange(gGlobalOptions.TauxFidelFixes.Split("|"c))
        End If

        boldFont = New Font(tbObs.Font, FontStyle.Bold)

        ' The validate button stays visible only if the mail handler or the mobile handler is set
        ' and in Manual mode; the Auto modes run from the Validating events instead.
        If defs.MailValidationHandler Is Nothing OrElse defs.mailValidationMode <> defs.MailAndMobileValidation.Manual Then
            If defs.MobileValidationHandler Is Nothing OrElse defs.mobileValidationMode <> defs.MailAndMobileValidation.Manual Then
                btValidateMail.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares a new card: creation date now, print option Print1, and the store of this
    ''' workstation if it is a till, otherwise one chosen by the user. Cancelling that choice leaves
    ''' without showing the form, returning the default DialogResult.None.
    ''' </summary>
    Overloads Function ShowDialog() As DialogResult
        Dim newIdMag As Integer

        currentFidel = New CarteFidel
        With currentFidel
            .dateCreation = Now
            .printOpt = EtiqPrintOpt.Print1
        End With

        lblInvalidMobile.Visible = False

        If MyPoste.IsCaisse Then
            newIdMag = MyPoste.IdMag
        Else
            If Not gMagSelector.SelectOneElem(String.Empty, newIdMag) Then
                Exit Function
            End If
        End If
        currentFidel.idMag = newIdMag

        Me.Text = My.Resources.TitleCreationCarteFidelite

        lblNumFidel.Text = ""

        lblDateCrea.Value = Now.ToShortDateString
        ' Printing and details need a saved card, so both are hidden during creation.
        btPrint.Visible = False
        btDetails.Visible = False

        If pnlTauxFixe.Visible Then
            cbTauxFixe.SelectedIndex = 0
        End If

        Return MyBase.ShowDialog()

    End Function

    ''' <summary>
    ''' Loads the card to edit; First throws if no card has this id.
    ''' </summary>
    Overloads Function ShowDialog(ByVal idFidelite As Integer) As DialogResult
        Me.Text = My.Resources.TitleModificationCarteFidelite

        currentFidel = (From f In db.CarteFidels _
                 Where f.id = idFidelite).First

        Return MyBase.ShowDialog
    End Function

    ''' <summary>
    ''' Bindings come first, then, for an edit only, the unbound controls are set from the entity.
    ''' </summary>
    Private Sub frmClient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetIcon(My.Resources.Fidel_16)
        BindControls()
        If idClient > 0 Then
            cbIntitule.SelectedValue = CInt(currentFidel.intitule)
            ' Setting the packed day-and-month value raises tbNaissInvisible_ValueChanged with
            ' validation False, which splits it into tbJourNaiss and tbMoisNaiss.
            tbNaissInvisible.Value = currentFidel.moisNaiss
            tbAnneeNaiss.Value = currentFidel.anneeNaiss

            lblInvalidMobile.Visible = currentFidel.isWrongMobile

            _initialMobile = currentFidel.mobile

            _isMailOptOut = currentFidel.isMailOptOut
            _isSMSOptOut = currentFidel.isOptOut

            ' The boxes show opt-in while the entity stores opt-out, hence the negation.
            chkOptinMail.Checked = Not _isMailOptOut
            chkOptInSMS.Checked = Not _isSMSOptOut


            If pnlTauxFixe.Visible Then
                Dim txFixeIndex As Integer = 0
                Dim txFixeValue As Double = 0
                ' Nothing and 0 both select "<Aucun>". FindIndex starts at 1 so that "<Aucun>" is
                ' never passed to CDec.
                If currentFidel.txFixe Is Nothing Then
                    txFixeIndex = 0
                Else
                    txFixeValue = CDbl(currentFidel.txFixe)
                    If txFixeValue = 0 Then
                        txFixeIndex = 0
                    Else
                        ' The stored fraction is looked up by the value of each rate, read as
                        ' ValidateForm reads it. No match falls back to "<Aucun>".
                        txFixeIndex = cbTauxFixe.Items.Cast(Of String).ToList.FindIndex(1, Function(s) CDec(s.Replace("%", "").Trim) / 100 = currentFidel.txFixe.Value)
                        If txFixeIndex < 0 Then
                            txFixeIndex = 0
                        End If
                    End If
                End If

                cbTauxFixe.SelectedIndex = txFixeIndex
            End If
        End If

        ' Each bold label matches a check ValidateForm makes under the same option.
        If gGlobalOptions.FidelForceAdr Then
            lblAdr.Font = boldFont
            lblCP.Font = boldFont
        End If
        If gGlobalOptions.FidelForceMobile Or gGlobalOptions.FidelForceMailOrMobile Then
            lblMobile.Font = boldFont
        End If

        If gGlobalOptions.FidelForceMail Or gGlobalOptions.FidelForceMailOrMobile Then
            lblMail.Font = boldFont
        End If

        ' The callback becomes btDetails' Click handler, which F2 also reaches through
        ' PerformClick.
        If defs.FidelDetailCallback Is Nothing Then
            btDetails.Visible = False
        Else
            AddHandler btDetails.Click, defs.FidelDetailCallback
        End If

    End Sub

    ''' <summary>
    ''' Two-way bindings straight onto the entity. ValidateForm treats DBNull.Value in the
    ''' Value-bound controls as empty (name, address, postal code), and tests the Text-bound ones by
    ''' length.
    ''' </summary>
    Private Sub BindControls()

        tbNom.DataBindings.Add(New Binding("Value", currentFidel, "nom"))
        tbPrenom.DataBindings.Add(New Binding("Text", currentFidel, "prenom"))
        tbTel.DataBindings.Add(New Binding("Text", currentFidel, "tel"))
        tbTelMobile.DataBindings.Add(New Binding("Text", currentFidel, "mobile"))
        tbAdresse.DataBindings.Add(New Binding("Value", currentFidel, "adr"))
        tbAdresse2.DataBindings.Add(New Binding("Value", currentFidel, "adr2"))
        tbCodePostal.DataBindings.Add(New Binding("Value", currentFidel, "cp"))
        tbVille.DataBindings.Add(New Binding("Value", currentFidel, "ville"))


        tbPays.DataBindings.Add(New Binding("Text", currentFidel, "pays"))
        tbObs.DataBindings.Add(New Binding("Text", currentFidel, "observations"))
        tbEmail.DataBindings.Add(New Binding("Text", currentFidel, "email"))
        tbNumInterne.DataBindings.Add(New Binding("Text", currentFidel, "numInterne"))
        lblDateCrea.DataBindings.Add(New Binding("Value", currentFidel, "dateCreation"))
        lblNumFidel.DataBindings.Add(New Binding("Text", currentFidel, "id"))

    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure with DialogResult None. Once all
    ''' pass, it writes the unbound values, submits, and sets OK, which closes the modal form.
    ''' </summary>
    Protected Overridable Sub ValidateForm()
        Dim resetAdr As Boolean = False
        Dim txFixePercent As Decimal
        txFixePercent = 0

        If gModuleExtFidel IsNot Nothing AndAlso gModuleExtFidel.IsInternalNumMandatory AndAlso tbNumInterne.Text.Length = 0 Then
            SyvozaMessage.Show("Le numéro de carte est obligatoire.", My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            ' btOK closes the dialog only through the OK set at the end of this sub. None keeps it
            ' open so the user can correct the fields.
            Me.DialogResult = DialogResult.None
            Return
        End If

        ' Every forced-field option also requires the name.
        If gGlobalOptions.FidelForceAdr Then
            If tbNom.Value Is DBNull.Value OrElse tbAdresse.Value Is DBNull.Value OrElse tbCodePostal.Value Is DBNull.Value Then
                SyvozaMessage.Show(My.Resources.ErrorLesChampsMarquesEnGrasSontObligatoires, My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = DialogResult.None
                Return
            End If
        End If

        If gGlobalOptions.FidelForceMobile Then
            If tbNom.Value Is DBNull.Value OrElse tbTelMobile.Text.Length = 0 Then
                SyvozaMessage.Show(My.Resources.ErrorLesChampsMarquesEnGrasSontObligatoires, My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = DialogResult.None
                Return
            End If
        End If

        If gGlobalOptions.FidelForceMail Then
            If tbNom.Value Is DBNull.Value OrElse tbEmail.Text.Length = 0 Then
                SyvozaMessage.Show(My.Resources.ErrorLesChampsMarquesEnGrasSontObligatoires, My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = DialogResult.None
                Return
            End If
        End If

        ' Fails only when mail and mobile are both empty; a mail with no mobile passes.
        If gGlobalOptions.FidelForceMailOrMobile Then
            If tbNom.Value Is DBNull.Value OrElse (tbEmail.Text.Length = 0 AndAlso tbTelMobile.Text.Length = 0) Then
                SyvozaMessage.Show(My.Resources.ErrorLesChampsMarquesEnGrasSontObligatoires, My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = DialogResult.None
                Return
            End If
        End If

        ' IsValidDateNaiss also refreshes tbNaissInvisible, which is read below to set moisNaiss.
        If Not IsValidDateNaiss() Then
            Me.DialogResult = DialogResult.None
            Return
        End If

        ' An empty address is filled in. An edited card gets "Non renseigné (id)" at once. A new
        ' card has no id yet, so a clock-derived number (0 to 59999) is stored first, e.g. at
        ' 12.345 s it is 345 + 12 × 1000 = 12345. resetAdr then asks for the label to be written
        ' after the first submit.
        If tbAdresse.Value Is DBNull.Value OrElse CStr(tbAdresse.Value).Length = 0 Then
            If idClient > 0 Then
                tbAdresse.Value = String.Format("Non renseigné ({0})", idClient)
            Else
                tbAdresse.Value = CStr(Now.Millisecond + Now.Second * 1000)
                resetAdr = True
            End If
            tbAdresse.ValidateText()
        End If

        ' Index 0 is "<Aucun>" and keeps 0. Otherwise the chosen text, e.g. "10%", becomes 10 /
        ' 100 = 0.1, the fraction that Load looks up.
        If pnlTauxFixe.Visible AndAlso cbTauxFixe.SelectedIndex > 0 Then
            txFixePercent = CDec(cbTauxFixe.Text.Replace("%", "").Trim) / 100
        End If


        ' A new card is queued for insert before its remaining fields are set; the data context
        ' reads them at SubmitChanges.
        If idClient = 0 Then
            db.CarteFidels.InsertOnSubmit(currentFidel)
        End If

        currentFidel.intitule = CShort(cbIntitule.SelectedValue)
        currentFidel.txFixe = txFixePercent
        currentFidel.dateModif = Now

        ' DBNull becomes Nothing on the entity. moisNaiss receives the packed day + month × 100
        ' value, not the month alone.
        If tbNaissInvisible.Value Is DBNull.Value Then
            currentFidel.moisNaiss = Nothing
        Else
            currentFidel.moisNaiss = CShort(tbNaissInvisible.Value)
        End If
        If tbAnneeNaiss.Value Is DBNull.Value Then
            currentFidel.anneeNaiss = Nothing
        Else
            currentFidel.anneeNaiss = CShort(tbAnneeNaiss.Value)
        End If

        ' An opt-out flag and its date change only when the box differs from the loaded state, so
        ' an untouched box keeps its old date. For a new card the baseline is False, so an
        ' unchecked box records the opt-out with today's date.
        If _isMailOptOut <> Not chkOptinMail.Checked Then
            currentFidel.dateModifOptOutMail = Now
            currentFidel.isMailOptOut = Not chkOptinMail.Checked
        End If

        If _isSMSOptOut <> Not chkOptInSMS.Checked Then
            currentFidel.dateModifOptOutSMS = Now
            currentFidel.isOptOut = Not chkOptInSMS.Checked
        End If

        ' This runs after the SMS box, so a changed mobile on an edited card forces SMS opt-out
        ' whatever the box says, and clears the wrong-mobile flag. A new card has no initial
        ' mobile and skips this.
        If Not String.IsNullOrEmpty(_initialMobile) AndAlso _initialMobile <> currentFidel.mobile Then
            currentFidel.isOptOut = True
            currentFidel.isWrongMobile = False
        End If

        Try
            db.SubmitChanges()
            ' With a clock-based address, a second submit replaces it with the label built from
            ' idClient as it stands after the first submit.
            If resetAdr Then
                currentFidel.adr = String.Format("Non renseigné ({0})", idClient)
                db.SubmitChanges()
            End If
        Catch ex As Exception
            ' A failure naming IX_CarteFidel is reported as a customer already in the base; any
            ' other error shows the exception message.
            If cTools.ExceptionContains(ex, "IX_CarteFidel") Then
                SyvozaMessage.Show(My.Resources.ErrorCeClientExisteDejaDansLaBaseLaCarteNePeutPasEtreCreee, My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                SyvozaMessage.Show(String.Format(My.Resources.ErrorErreurDeCreationDuClient0, ex.Message), My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' The temporary number is not kept: the next OK takes a new one.
            If resetAdr Then tbAdresse.Value = DBNull.Value
            Me.DialogResult = DialogResult.None
            Return
        End Try

        ' The external module saves after the card is committed. Its failure only shows a message,
        ' and the dialog still closes with OK.
        If gModuleExtFidel IsNot Nothing AndAlso Not gModuleExtFidel.SaveExtFidelInfo(Me.idClient, Nothing) Then
            SyvozaMessage.Show("Erreur lors de la sauvegarde de la carte", gModuleExtFidel.lastError, gModuleExtFidel.ModuleName)
        End If

        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Checks the day, the month and, when given, the year by building a Date. New Date throws for
    ''' a day the month lacks, e.g. 31 April, and the Catch turns that into the invalid-date
    ''' message. On success the packed value is day + month × 100, e.g. 14 March gives 14 + 300 =
    ''' 314.
    ''' </summary>
    Private Function IsValidDateNaiss() As Boolean

        validation = True

        Try
            ' A missing day or month clears the birth date; the year box is left as it is.
            If tbMoisNaiss.Value Is DBNull.Value OrElse tbJourNaiss.Value Is DBNull.Value Then
                tbNaissInvisible.Value = DBNull.Value
            Else
                Dim dateNaiss As Date

                If tbAnneeNaiss.Value Is DBNull.Value Then
                    ' With no year, the date is checked in 1984, a leap year, so 29 February is
                    ' accepted.
                    dateNaiss = New Date(1984, CInt(tbMoisNaiss.Value), CInt(tbJourNaiss.Value))
                Else
                    ' Years under 1000 are refused, e.g. 84.
                    If CInt(tbAnneeNaiss.Value) < 1000 Then
                        SyvozaMessage.Show(My.Resources.ErrorLAnneeDeNaissanceDoitEtreSur4Chiffres, My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.ActiveControl = tbAnneeNaiss
                        tbAnneeNaiss.SelectAll()
                        Return False
                    End If

                    dateNaiss = New Date(CInt(tbAnneeNaiss.Value), CInt(tbMoisNaiss.Value), CInt(tbJourNaiss.Value))
                End If
                tbNaissInvisible.Value = CInt(tbJourNaiss.Value) + CInt(tbMoisNaiss.Value) * 100
            End If
            Return True
        Catch ex As Exception
            SyvozaMessage.Show(My.Resources.ErrorLaDateDeNaissanceEstInvalide, My.Resources.TxtCarteDeFidelite, SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.ActiveControl = tbJourNaiss
            tbJourNaiss.SelectAll()
            Return False
        Finally
            ' Clears the flag on every exit, including the early Return False.
            validation = False
        End Try

    End Function

    ''' <summary>
    ''' Clears the previous error and re-enables OK first, accepts an empty box, then requires a
    ''' syntactically valid address. With a handler, Disabled and Manual accept; AutoError returns
    ''' the handler's verdict; AutoWarning runs the handler only to show its result, then accepts.
    ''' </summary>
    Private Function ValidateMail() As Boolean

        err.SetError(tbEmail, "")
        btOK.Enabled = True

        If tbEmail.Text.Length = 0 Then Return True

        If Not cTools.IsEmail(tbEmail.Text) Then
            err.SetError(tbEmail, My.Resources.ErrorAdresseEmailInvalide)
            Return False
        End If

        If Not defs.MailValidationHandler Is Nothing Then
            Select Case defs.mailValidationMode
                Case defs.MailAndMobileValidation.Disabled, defs.MailAndMobileValidation.Manual
                    Return True

                Case defs.MailAndMobileValidation.AutoError
                    If ValidateMailWithExtension() Then
                        Return True
                    End If

                    Return False

                Case defs.MailAndMobileValidation.AutoWarning
                    ValidateMailWithExtension()
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same rules as ValidateMail for the mobile, without a local format check.
    ''' </summary>
    Private Function ValidateMobile() As Boolean

        err.SetError(tbTelMobile, "")
        btOK.Enabled = True

        If tbTelMobile.Text.Length = 0 Then Return True

        If Not defs.MobileValidationHandler Is Nothing Then
            Select Case defs.mobileValidationMode
                Case defs.MailAndMobileValidation.Disabled, defs.MailAndMobileValidation.Manual
                    Return True

                Case defs.MailAndMobileValidation.AutoError
                    If ValidateMobileWithExtension() Then
                        Return True
                    End If

                    Return False

                Case defs.MailAndMobileValidation.AutoWarning
                    ValidateMobileWithExtension()
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' The handler returns 0 for valid, 1 for invalid or 2 for doubtful, filling in the message and
    ''' status. For 2 the user decides whether to keep the address, and any other code leaves
    ''' mailIsValid False. A valid result shows pbMailValidation; an invalid one puts the message on
    ''' the error provider. The status is stored on the entity in every case, to be saved with the
    ''' card.
    ''' </summary>
    Private Function ValidateMailWithExtension() As Boolean

        Dim validationErrMsg As String = ""
        Dim mailIsValid As Boolean
        Dim validationStatus As String = ""

        pbMailValidation.Visible = False
        err.SetError(tbEmail, "")
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Select Case defs.MailValidationHandler(tbEmail.Text, validationErrMsg, validationStatus)
            Case 0
                mailIsValid = True

            Case 1
                mailIsValid = False

            Case 2
                ' The cursor is reset before the question so the wait cursor does not stay over
                ' the message box.
                Windows.Forms.Cursor.Current = Cursors.Default
                Dim dlgRes As DialogResult = SyvozaMessage.Show("La validation du mail a retourné le message suivant:", validationErrMsg, "Voulez-vous conserver cette adresse ?", "Validation de mail", SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If dlgRes = DialogResult.Yes Then
                    mailIsValid = True
                Else
                    mailIsValid = False
                End If
        End Select

        If mailIsValid Then
            pbMailValidation.Visible = True
        Else
            err.SetError(tbEmail, validationErrMsg)
        End If

        Windows.Forms.Cursor.Current = Cursors.Default

        currentFidel.mailValidationStatus = validationStatus

        Return mailIsValid
    End Function

    ''' <summary>
    ''' Mobile counterpart of ValidateMailWithExtension, with the same 0/1/2 codes acting on
    ''' pbMobileValidation, the error provider and mobileValidationStatus.
    ''' </summary>
    Private Function ValidateMobileWithExtension() As Boolean

        Dim validationErrMsg As String = ""
        Dim mobileIsValid As Boolean
        Dim validationStatus As String = ""

        pbMobileValidation.Visible = False
        err.SetError(tbTelMobile, "")
        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Select Case defs.MobileValidationHandler(tbTelMobile.Text, validationErrMsg, validationStatus)
            Case 0
                mobileIsValid = True

            Case 1
                mobileIsValid = False

            Case 2
                Windows.Forms.Cursor.Current = Cursors.Default
                Dim dlgRes As DialogResult = SyvozaMessage.Show("La validation du mobile a retourné le message suivant:", validationErrMsg, "Voulez-vous conserver ce numéro ?", "Validation de numéro mobile", SyvozaMessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If dlgRes = DialogResult.Yes Then
                    mobileIsValid = True
                Else
                    mobileIsValid = False
                End If
        End Select

        If mobileIsValid Then
            pbMobileValidation.Visible = True
        Else
            err.SetError(tbTelMobile, validationErrMsg)
        End If

        Windows.Forms.Cursor.Current = Cursors.Default

        currentFidel.mobileValidationStatus = validationStatus

        Return mobileIsValid
    End Function

#Region "Feuilles dépendantes"

#End Region


#Region "Form"

    ''' <summary>
    ''' Enter acts as Tab for controls whose tab index lies from cbIntitule up to, but not
    ''' including, tbObs. Enter in tbObs moves focus to OK, which lets the field being left validate
    ''' first, then saves.
    ''' </summary>
    Private Sub frmClient_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        If e.KeyChar = vbCr Then
            If Me.ActiveControl.TabIndex >= cbIntitule.TabIndex And Me.ActiveControl.TabIndex < tbObs.TabIndex Then
                SendKeys.Send(vbTab)
                e.Handled = True
            End If
            If Me.ActiveControl Is tbObs Then
                Me.ActiveControl = btOK
                ValidateForm()
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' F8 saves like OK; F2 opens the details only when a callback exists.
    ''' </summary>
    Private Sub frmClient_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F8 Then
            Me.ActiveControl = btOK
            ' A field that refuses its value disables OK; F8, like OK, then saves nothing.
            If btOK.Enabled Then ValidateForm()
            e.Handled = True
        ElseIf e.KeyCode = Keys.F2 AndAlso Not defs.FidelDetailCallback Is Nothing Then
            btDetails.PerformClick()
        End If

    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ValidateForm()
    End Sub
    ''' <summary>
    ''' Queues a label print of the saved card with option Print1.
    ''' </summary>
    Private Sub btPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btPrint.Click
        utils.AddFidelPrint(currentFidel.id, EtiqPrintOpt.Print1)
    End Sub

    ''' <summary>
    ''' Unpacks the stored value, e.g. 314 gives day 314 Mod 100 = 14 and month 314 \ 100 = 3.
    ''' </summary>
    Private Sub tbNaissInvisible_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbNaissInvisible.ValueChanged
        If Not validation Then
            tbJourNaiss.Value = CInt(tbNaissInvisible.Value) Mod 100
            tbMoisNaiss.Value = CInt(tbNaissInvisible.Value) \ 100
        End If
    End Sub

    ''' <summary>
    ''' Fills in the city when the postal code lookup finds one; otherwise the typed city stays.
    ''' </summary>
    Private Sub tbCodePostal_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCodePostal.Validated
        Dim city As String = slCommun.Utils.GetCity(tbCodePostal.Text)
        If Not city Is Nothing Then
            tbVille.Text = city
        End If
    End Sub

    Private Sub btValidateMail_Click(sender As Object, e As EventArgs) Handles btValidateMail.Click
        ' The button is shown for a mail or a mobile handler in Manual mode: each handler given runs.
        If defs.MailValidationHandler IsNot Nothing Then ValidateMailWithExtension()
        If defs.MobileValidationHandler IsNot Nothing AndAlso defs.mobileValidationMode = defs.MailAndMobileValidation.Manual Then ValidateMobileWithExtension()
    End Sub

    ''' <summary>
    ''' A rejected mobile cancels validation, keeping focus in the box, and disables OK until
    ''' ValidateMobile next runs and re-enables it.
    ''' </summary>
    Private Sub tbTelMobile_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles tbTelMobile.Validating
        If Not ValidateMobile() Then
            btOK.Enabled = False
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Same as the mobile: a rejected mail keeps focus and disables OK.
    ''' </summary>
    Private Sub tbEmail_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles tbEmail.Validating
        If Not ValidateMail() Then
            btOK.Enabled = False
            e.Cancel = True
        End If
    End Sub

#End Region
End Class
