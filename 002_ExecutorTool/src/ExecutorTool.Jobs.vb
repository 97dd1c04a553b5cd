' A Windows Forms front end that drives the recipe executor, MyCareNet, TIP system and PCDH
' connector modules from buttons and text boxes, and shows their replies. Each click handler
' disables its button, reads its inputs, gets a module through one of the Get…Module functions,
' writes the result into the form and re-enables the button. Any error in a handler goes to a
' message box. Every getter first runs InitSystem, which loads the application configuration from
' command-line arguments. A "-mock=true" argument anywhere on the command line switches every
' getter to the mock implementations and makes session creation return a message instead of a
' token.
Imports be.business.connector.gfddpp.pcdh
Imports be.business.connector.gfddpp.tipsystem
Imports be.business.connector.mycarenet
Imports be.business.connector.recipe.executor
Imports be.business.connector.session
Imports be.fgov.ehealth.standards.kmehr.schema.v1
Imports System.Text

Imports be.business.connector.common
Imports be.business.connector.mycarenet.domain
Imports java.util
Imports be.business.connector.core
Imports java.text
Imports be.business.connector.core.utils
Imports be.business.connector.recipe.executor.domain
Imports be.business.connector.gfddpp.domain
Imports be.cyrevia.gfddpp.common.utils

Partial Public Class ExecutorTool
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Set once the PCDH module has been built, so GetPCDHModule returns that same instance for the
    ''' rest of the form's life.
    ''' </summary>
    Dim initPCDH = False
    ''' <summary>
    ''' Set once the TIP system module has been built. Besides enabling the cache, it tells
    ''' FormClosing whether there is a module to shut down.
    ''' </summary>
    Dim initTIPSystem = False
    Dim initRecipeModule = False
    ''' <summary>
    ''' Guards InitSystem so the configuration is loaded at most once. It stays False while the
    ''' configuration arguments are missing, so every later getter call tries the load again.
    ''' </summary>
    Dim systemInitialized = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Unlike the TIP and PCDH getters, this builds a new module on every call and overwrites
    ''' moduleRecipeInstance. The flag therefore picks the implementation per click: with ExecutorV3
    ''' checked, that click alone uses the V3 implementation.
    ''' </summary>
    Public Function GetRecipeModule(enableExecutorV3 As Boolean) As ExecutorIntegrationModule

        ' InitSystem runs before any module is constructed, so the configuration is loaded before
        ' an implementation is built.
        InitSystem()

        ' InStr is a substring test over the whole command line, so the switch works in any
        ' position but only with this exact spelling.
        If InStr(Command(), "-mock=true") <> 0 Then
            Debug.Print("******************* MOCK NET ****************")
            moduleRecipeInstance = New be.business.connector.recipe.executor.mock.ExecutorIntegrationModuleMock()
        Else
            If enableExecutorV3 Then
                moduleRecipeInstance = New ExecutorIntegrationModuleV3Impl()
            Else
                moduleRecipeInstance = New ExecutorIntegrationModuleImpl()
            End If
        End If

        Return moduleRecipeInstance
    End Function

    ''' <summary>
    ''' Rebuilds the MyCareNet module on every call, like GetRecipeModule, with enableVersion2
    ''' choosing the V2 implementation over the first one.
    ''' </summary>
    Public Function GetMyCareNetModule(enableVersion2 As Boolean) As MyCareNetIntegrationModule

        InitSystem()

        If InStr(Command(), "-mock=true") <> 0 Then
            moduleMyCareNetInstance = New be.business.connector.mycarenet.mock.MyCareNetIntegrationModuleMock()
        Else
            If enableVersion2 Then
                moduleMyCareNetInstance = New MyCareNetIntegrationModuleV2Impl()
            Else
                moduleMyCareNetInstance = New MyCareNetIntegrationModuleImpl()
            End If
        End If
        Return moduleMyCareNetInstance
    End Function


    ''' <summary>
    ''' Builds the TIP system module only on the first call and returns the cached instance
    ''' afterwards, so its state carries over between clicks and can be shut down when the form
    ''' closes.
    ''' </summary>
    Public Function GetTIPSystemModule() As TIPSystemIntegrationModule

        InitSystem()

        If initTIPSystem = False Then
            If InStr(Command(), "-mock=true") <> 0 Then
                moduleTIPSystemInstance = New be.business.connector.gfddpp.tipsystem.mock.TIPSystemIntegrationModuleMock()
            Else
                moduleTIPSystemInstance = New be.business.connector.gfddpp.tipsystem.TIPSystemIntegrationModuleImpl()
            End If
            initTIPSystem = True
        End If

        Return moduleTIPSystemInstance
    End Function

    ''' <summary>
    ''' Same first-call caching as GetTIPSystemModule, tracked by initPCDH; the real implementation
    ''' comes from a different namespace than the mock.
    ''' </summary>
    Public Function GetPCDHModule() As PCDHIntegrationModule

        InitSystem()

        If initPCDH = False Then
            If InStr(Command(), "-mock=true") <> 0 Then
                modulePCDHInstance = New be.business.connector.gfddpp.pcdh.mock.PCDHIntegrationModuleMock()
            Else
                modulePCDHInstance = New be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl()
            End If
            initPCDH = True
        End If

        Return modulePCDHInstance
    End Function


    ''' <summary>
    ''' Returns the session's SAML assertion serialized as XML, which callers put straight into a
    ''' text box. In mock mode it returns a fixed explanatory sentence instead, so that sentence
    ''' lands in the same text box.
    ''' </summary>
    Public Function createNewSession(sessionType As SessionType, inss As String, password As String) As String

        InitSystem()

        If InStr(Command(), "-mock=true") <> 0 Then
            Return "Create session not supported for mock"
        End If

        ' inss and password are passed through as given: the EID and mandate buttons pass Nothing
        ' for both, and only the fallback button supplies them.
        Dim sessionItem = SessionUtil.createSession(sessionType, PropertyHandler.getInstance().getPropertiesCopy(), inss, password)
        Return SAML10Converter.toXMLString(sessionItem.getSAMLToken().getAssertion())
    End Function

    ''' <summary>
    ''' In mock mode the configuration is initialized without files. Otherwise both a "-config=" and
    ''' a "-configValidation=" argument are needed, and only then is the system marked initialized.
    ''' </summary>
    Private Sub InitSystem()

        If systemInitialized = False Then


            If InStr(Command(), "-mock=true") <> 0 Then
                ApplicationConfig.getInstance.initialize()
                systemInitialized = True
                Exit Sub
            End If


            Dim strConfig As String = Nothing
            Dim strConfigValidation As String = Nothing

            Dim configFound As Boolean = False
            Dim configValidationFound As Boolean = False


            ' Arguments are found by splitting on single spaces, so a path containing a space is
            ' cut there and only its first piece is kept.
            For Each argument As String In Command().Split(" ")
                ' "-configValidation=" does not contain "-config=" because "V" follows "config",
                ' so these two tests never both match one argument.
                If InStr(argument, "-config=") <> 0 Then
                    configFound = True
                    ' The prefix is 8 characters, so "-config=app.properties" yields
                    ' "app.properties". This relies on the prefix being at the very start of the
                    ' argument.
                    strConfig = argument.Substring(8)
                    Debug.Print("Config file used  " & strConfig)
                End If

                If InStr(argument, "-configValidation=") <> 0 Then
                    configValidationFound = True
                    ' The prefix is 18 characters, so "-configValidation=rules.xml" yields
                    ' "rules.xml".
                    strConfigValidation = argument.Substring(18)
                    Debug.Print("Config file used  " & strConfigValidation)
                End If

                ' Scanning stops as soon as both values are set, so any arguments after that point
                ' are ignored.
                If configFound And configValidationFound Then
                    Exit For
                End If
            Next

            ' If either value is missing or empty, nothing is initialized and no error is raised
            ' here. systemInitialized stays False, so the next getter call tries again.
            If (Not String.IsNullOrEmpty(strConfig)) And (Not String.IsNullOrEmpty(strConfigValidation)) Then
                ApplicationConfig.getInstance.initialize(strConfig, strConfigValidation)
                systemInitialized = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the description of the current VB error object. Every handler's error label passes Err
    ''' here.
    ''' </summary>
    Private Sub showError(errorInfo As ErrObject)
        Call MessageBox.Show(errorInfo.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub


    ''' <summary>
    ''' All click handlers share this pattern: the button is disabled during the call, and both the
    ''' success path and the error label re-enable it, so a failure never leaves it dead. Exit Sub
    ''' keeps the success path from falling into the error label.
    ''' </summary>
    Private Sub MarkAsDeliveredButton_Click(sender As Object, e As EventArgs) Handles MarkAsDeliveredButton.Click
        On Error GoTo Exception
        MarkAsDeliveredButton.Enabled = False
        ' The RID typed in the get-prescription box is reused, so delivered, undelivered, archived
        ' and revoke all act on the prescription currently in that box.
        Call GetRecipeModule(ExecutorV3.Checked).markAsDelivered(GetPrescriptionRID.Text)
        Call MessageBox.Show("Prescription successfully marked as delivered!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        MarkAsDeliveredButton.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        MarkAsDeliveredButton.Enabled = True

    End Sub

    Private Sub MarkAsUndeliveredButton_Click(sender As Object, e As EventArgs) Handles MarkAsUndeliveredButton.Click
        On Error GoTo Exception
        MarkAsUndeliveredButton.Enabled = False
        ' Same flow as marking delivered, with the same RID box and the same ExecutorV3 checkbox
        ' choosing the implementation.
        Call GetRecipeModule(ExecutorV3.Checked).markAsUndelivered(GetPrescriptionRID.Text)
        Call MessageBox.Show("Prescription successfully marked as undelivered!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        MarkAsUndeliveredButton.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        MarkAsUndeliveredButton.Enabled = True
    End Sub

    Private Sub MarkAsArchivedButton_Click(sender As Object, e As EventArgs) Handles MarkAsArchivedButton.Click
        On Error GoTo Exception
        MarkAsArchivedButton.Enabled = False
        Call GetRecipeModule(ExecutorV3.Checked).markAsArchived(GetPrescriptionRID.Text)
        Call MessageBox.Show("Prescription successfully marked as archived!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        MarkAsArchivedButton.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        MarkAsArchivedButton.Enabled = True
    End Sub

    Private Sub RevokeButton_Click(sender As Object, e As EventArgs) Handles RevokeButton.Click
        On Error GoTo Exception
        RevokeButton.Enabled = False
        ' InputBox returns an empty string when cancelled: then nothing is revoked.
        Dim reason As String = InputBox("Revoke Reason:")
        If reason = "" Then
            RevokeButton.Enabled = True
            Exit Sub
        End If
        ' The module is built only after a non-empty reason has been entered, so cancelling the
        ' prompt never runs InitSystem from this button.
        Call GetRecipeModule(ExecutorV3.Checked).revokePrescription(GetPrescriptionRID.Text, reason)
        Call MessageBox.Show("Prescription " + GetPrescriptionRID.Text + " successfully revoked!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        RevokeButton.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        RevokeButton.Enabled = True

    End Sub

    Private Sub CreateFeedbackBtn_Click(sender As Object, e As EventArgs) Handles CreateFeedbackBtn.Click
        On Error GoTo Exception
        CreateFeedbackBtn.Enabled = False
        ' The feedback text is sent as its UTF-8 bytes.
        Dim messageBytes As Byte() = New UTF8Encoding().GetBytes(CreateFeedbackContent.Text)
        ' Long.Parse raises an error for an empty or non-numeric prescriber id, which jumps to the
        ' error label before anything is sent. This tab selects the implementation with
        ' ExecutorV3_1 rather than ExecutorV3.
        Call GetRecipeModule(ExecutorV3_1.Checked).createFeedback(Long.Parse(CreateFeedbackPrescriber.Text), CreateFeedbackRID.Text, messageBytes)
        Call MessageBox.Show("Feedback created!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        CreateFeedbackBtn.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        CreateFeedbackBtn.Enabled = True

    End Sub

    Private Sub ListNotificationsButton_Click(sender As Object, e As EventArgs) Handles ListNotificationsButton.Click
        On Error GoTo Exception
        ListNotificationsButton.Enabled = False
        ' The module receives the negation of the unread checkbox, so ticking that box passes
        ' False.
        Dim notifications As List = GetRecipeModule(ExecutorV3_2.Checked).listNotifications(Not ListNotificationsUnreadCheckBox.Checked)
        ' The box is cleared first so each click replaces the previous listing. An empty list
        ' makes the loop run from 0 to -1, which leaves the box empty.
        ListNotificationsResult.Text = ""
        Dim i As Integer
        ' notifications is a java.util.List, walked by index with size() and get(i).
        For i = 0 To notifications.size() - 1
            Dim item As ListNotificationsItem = notifications.get(i)
            ListNotificationsResult.Text += "=================================================" & vbCrLf
            ListNotificationsResult.Text += "Sent by : " & item.getSentBy.ToString() & vbCrLf
            ' Only the calendar day is shown in yyyy-MM-dd form; the time of sending is dropped.
            ListNotificationsResult.Text += "Sent date : " & (New SimpleDateFormat("yyyy-MM-dd")).format(item.getSentDate()) & vbCrLf
            ListNotificationsResult.Text += "-------------------------------------------------" & vbCrLf
            ' The notification body arrives as bytes and is turned into text with
            ' IOUtils.strConvert before display.
            ListNotificationsResult.Text += IOUtils.strConvert(item.getContent()) & vbCrLf
            ListNotificationsResult.Text += "-------------------------------------------------" & vbCrLf
        Next
        ListNotificationsButton.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        ListNotificationsButton.Enabled = True

    End Sub

    Private Sub btnGetInsurability_Click(sender As Object, e As EventArgs) Handles btnGetInsurability.Click
        On Error GoTo Exception
        btnGetInsurability.Enabled = False
        ' Thirteen text boxes are passed as raw strings in this order, with no parsing or checking
        ' here; version2 picks the V2 implementation.
        Dim myResultInsurability As Insurability = GetMyCareNetModule(version2.Checked).getInsurabilityForPharmacist(insUsername.Text, insPassword.Text, insPharmacyHolder.Text, insPharmacistSSIN.Text, insPharmacyNihii.Text, insDate.Text, insType.Text, insPatient.Text, txtMutuality.Text, txtRegNrWithMu.Text, insPakgName.Text, insReference.Text, insUserReference.Text)
        ' A Nothing result is reported as "No Insurability!" rather than as an error, and the
        ' previous XML and message id stay on screen.
        If myResultInsurability Is Nothing Then
            Call MessageBox.Show("No Insurability!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            InsurabilityXml.Text = myResultInsurability.getXml()
            lblMessageId.Text = myResultInsurability.getMessageId()
        End If
        btnGetInsurability.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnGetInsurability.Enabled = True

    End Sub

    Private Sub btnMandatePersonal_Click(sender As Object, e As EventArgs) Handles btnMandatePersonal.Click
        On Error GoTo Exception
        btnMandatePersonal.Enabled = False
        ' A mandate session is requested without an inss or password; the resulting XML goes to
        ' the mandate response box.
        rtbMandateResponse.Text = createNewSession(SessionType.MANDATE_SESSION, Nothing, Nothing)
        btnMandatePersonal.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnMandatePersonal.Enabled = True
    End Sub

    Private Sub btnSystemKeystoreSave_Click(sender As Object, e As EventArgs) Handles btnSystemKeystoreSave.Click
        On Error GoTo Exception
        btnSystemKeystoreSave.Enabled = False
        ' The keystore settings are written directly to the configuration singleton. No module is
        ' built and InitSystem is not run by this click.
        ApplicationConfig.getInstance.setSystemKeystoreProperties(txtSystemKeystorePass.Text, txtSystemKeystoreFile.Text, txtSystemkeystoreDir.Text, txtSystemkeystoreKboRiziv.Text)
        MessageBox.Show("System keystore information has been saved.")
        btnSystemKeystoreSave.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnSystemKeystoreSave.Enabled = True
    End Sub

    Private Sub btnOldSystemkeystoreSave_Click(sender As Object, e As EventArgs) Handles btnOldSystemkeystoreSave.Click
        On Error GoTo Exception
        btnOldSystemkeystoreSave.Enabled = False
        ' Same as the system keystore save, but for the previous keystore's four settings.
        ApplicationConfig.getInstance.setOldSystemKeystoreProperties(txtOldSystemKeystorePass.Text, txtOldSystemKeystoreFile.Text, txtOldSystemkeystoreDir.Text, txtOldSystemkeystoreKboRiziv.Text)
        MessageBox.Show("Previous System keystore information has been saved.")
        btnOldSystemkeystoreSave.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnOldSystemkeystoreSave.Enabled = True
    End Sub

    Private Sub btnCreateSession_Click(sender As Object, e As EventArgs) Handles btnCreateSession.Click
        On Error GoTo Exception
        btnCreateSession.Enabled = False
        ' The EID and fallback buttons both write their token into txtSamlToken, so it always
        ' holds the token of the most recent successful session.
        txtSamlToken.Text = createNewSession(SessionType.EID_SESSION, Nothing, Nothing)
        btnCreateSession.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnCreateSession.Enabled = True
    End Sub

    Private Sub btnFallbackSession_Click(sender As Object, e As EventArgs) Handles btnFallbackSession.Click
        On Error GoTo Exception
        btnFallbackSession.Enabled = False
        ' If the dialog closes with anything other than OK, no session is created and the token
        ' box keeps its old text.
        If PasswordPrompt.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtSamlToken.Text = createNewSession(SessionType.FALLBACK_SESSION, PasswordPrompt.niss.Text, PasswordPrompt.password.Text)
        End If
        btnFallbackSession.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnFallbackSession.Enabled = True
    End Sub

    Private Sub btnGfdDppRegisterData_Click(sender As Object, e As EventArgs) Handles btnGfdDppRegisterData.Click
        On Error GoTo Exception
        btnGfdDppRegisterData.Enabled = False

        ' The three radio buttons map patient consent to ThreeStateBoolean TRUE, FALSE or NULL.
        ' Each is tested on its own, so with none checked no request is sent and the response box
        ' keeps its earlier content.
        If rbtRegisterPatientConsentYes.Checked Then
            ' The single message text is converted to bytes with IOUtils.toByte before it is sent.
            txtRegisterResponse.Text = GetTIPSystemModule().registerData(IOUtils.toByte(txtRegisterSingleMessage.Text), txtRegisterTip.Text, chkRegisterRequestPatientSignature.Checked, ThreeStateBoolean.TRUE)
        End If
        If rbtRegisterDataPatientConsentNo.Checked Then
            txtRegisterResponse.Text = GetTIPSystemModule().registerData(IOUtils.toByte(txtRegisterSingleMessage.Text), txtRegisterTip.Text, chkRegisterRequestPatientSignature.Checked, ThreeStateBoolean.FALSE)
        End If
        If rbtRegisterDataUnknown.Checked Then
            txtRegisterResponse.Text = GetTIPSystemModule().registerData(IOUtils.toByte(txtRegisterSingleMessage.Text), txtRegisterTip.Text, chkRegisterRequestPatientSignature.Checked, ThreeStateBoolean.NULL)
        End If
        btnGfdDppRegisterData.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnGfdDppRegisterData.Enabled = True
    End Sub

    Private Sub btnGetDataTypes_Click(sender As Object, e As EventArgs) Handles btnGetDataTypes.Click
        On Error GoTo Exception
        btnGetDataTypes.Enabled = False

        ' Same three-way mapping as register data, here for the therapeutic relationship, with the
        ' patient id type and id passed as typed.
        If rbtGetDataTypesTherapeuticalRelationShipYes.Checked Then
            txtGetDataTypesResponse.Text = GetPCDHModule().getDataTypes(txtGetDataTypesPatientIdType.Text, txtGetDataTypesPatientId.Text, chkGetDataTypesRequestPatientSignature.Checked, ThreeStateBoolean.TRUE)
        End If
        If rbtGetDataTypesTherapeuticalRelationShipNo.Checked Then
            txtGetDataTypesResponse.Text = GetPCDHModule().getDataTypes(txtGetDataTypesPatientIdType.Text, txtGetDataTypesPatientId.Text, chkGetDataTypesRequestPatientSignature.Checked, ThreeStateBoolean.FALSE)
        End If
        If rbtGetDataTypesTherapeuticalRelationShipUnknown.Checked Then
            txtGetDataTypesResponse.Text = GetPCDHModule().getDataTypes(txtGetDataTypesPatientIdType.Text, txtGetDataTypesPatientId.Text, chkGetDataTypesRequestPatientSignature.Checked, ThreeStateBoolean.NULL)
        End If
        btnGetDataTypes.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnGetDataTypes.Enabled = True
    End Sub

    Private Sub btnGetStatusMessages_Click(sender As Object, e As EventArgs) Handles btnGetStatusMessages.Click
        On Error GoTo Exception
        btnGetStatusMessages.Enabled = False
        ' This call carries no consent or relationship value; only the sguid and dguid strings are
        ' sent.
        txtGetStatusMessagesResponse.Text = GetTIPSystemModule().getStatusMessages(txtGetStatusMessagesSguid.Text, txtGetStatusMessagesDguid.Text)
        btnGetStatusMessages.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnGetStatusMessages.Enabled = True
    End Sub

    Private Sub btnGetData_Click(sender As Object, e As EventArgs) Handles btnGetData.Click
        On Error GoTo Exception
        btnGetData.Enabled = False

        If rbtGetDataTherapeuticalRelationShipYes.Checked Then
            ' Besides the patient and data-type fields, the request carries the date range text,
            ' the exclude-own-data flag and the local data text converted to bytes.
            txtGetDataResponse.Text = GetPCDHModule().getData(txtGetDataPatientIdType.Text, txtGetDataPatientId.Text, txtGetDataDataType.Text, txtGetDataDateRange.Text, chkExcludeOwnData.Checked, IOUtils.toByte(txtGetDataLocalData.Text), chkGetDataRequestPatientSignature.Checked, ThreeStateBoolean.TRUE)
        End If

        If rbtGetDataTherapeuticalRelationShipNo.Checked Then
            txtGetDataResponse.Text = GetPCDHModule().getData(txtGetDataPatientIdType.Text, txtGetDataPatientId.Text, txtGetDataDataType.Text, txtGetDataDateRange.Text, chkExcludeOwnData.Checked, IOUtils.toByte(txtGetDataLocalData.Text), chkGetDataRequestPatientSignature.Checked, ThreeStateBoolean.FALSE)
        End If

        If rbtGetDataTherapeuticalRelationShipUnknown.Checked Then
            txtGetDataResponse.Text = GetPCDHModule().getData(txtGetDataPatientIdType.Text, txtGetDataPatientId.Text, txtGetDataDataType.Text, txtGetDataDateRange.Text, chkExcludeOwnData.Checked, IOUtils.toByte(txtGetDataLocalData.Text), chkGetDataRequestPatientSignature.Checked, ThreeStateBoolean.NULL)
        End If
        btnGetData.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnGetData.Enabled = True
    End Sub

    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        On Error GoTo Exception
        cmdUpdate.Enabled = False

        ' The consent for an update is read from the register section's radio buttons, while the
        ' message, TIP and signature flag come from the update controls.
        If rbtRegisterPatientConsentYes.Checked Then
            txtUpdateDataResponse.Text = GetTIPSystemModule().updateData(IOUtils.toByte(txtUpdateSingleMessage.Text), txtUpdateTip.Text, chkUpdateRequestPatientSignature.Checked, ThreeStateBoolean.TRUE)
        End If
        If rbtRegisterDataPatientConsentNo.Checked Then
            txtUpdateDataResponse.Text = GetTIPSystemModule().updateData(IOUtils.toByte(txtUpdateSingleMessage.Text), txtUpdateTip.Text, chkUpdateRequestPatientSignature.Checked, ThreeStateBoolean.FALSE)
        End If
        If rbtRegisterDataUnknown.Checked Then
            txtUpdateDataResponse.Text = GetTIPSystemModule().updateData(IOUtils.toByte(txtUpdateSingleMessage.Text), txtUpdateTip.Text, chkUpdateRequestPatientSignature.Checked, ThreeStateBoolean.NULL)
        End If
        cmdUpdate.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        cmdUpdate.Enabled = True
    End Sub

    Private Sub btnGfdDppRevoke_Click(sender As Object, e As EventArgs) Handles btnGfdDppRevoke.Click
        On Error GoTo Exception
        btnGfdDppRevoke.Enabled = False
        If rbtRevokePatientConsentYes.Checked Then
            ' The revoke result is not kept; success is signalled only by the confirmation box
            ' shown after the branches.
            GetTIPSystemModule().revokeData(IOUtils.toByte(txtRevokeSingleMessage.Text), txtRevokeTip.Text, chkRevokeRequestPatientSignature.Checked, ThreeStateBoolean.TRUE)
        End If
        If rbtRevokePatientConsentNo.Checked Then
            GetTIPSystemModule().revokeData(IOUtils.toByte(txtRevokeSingleMessage.Text), txtRevokeTip.Text, chkRevokeRequestPatientSignature.Checked, ThreeStateBoolean.FALSE)
        End If
        If rbtRevokePatientConsentUnknown.Checked Then
            GetTIPSystemModule().revokeData(IOUtils.toByte(txtRevokeSingleMessage.Text), txtRevokeTip.Text, chkRevokeRequestPatientSignature.Checked, ThreeStateBoolean.NULL)
        End If
        Call MessageBox.Show("Data has been revoked!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        btnGfdDppRevoke.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnGfdDppRevoke.Enabled = True
    End Sub

    Private Sub btnGetPharmacyDetails_Click(sender As Object, e As EventArgs) Handles btnGetPharmacyDetails.Click
        On Error GoTo Exception
        btnGetPharmacyDetails.Enabled = False

        If rbtGetPharmacyDetailsTherapeuticalRelationShipYes.Checked Then
            ' Each branch sends the same patient, DGUID and motivation fields and differs only in
            ' the therapeutic relationship value.
            txtGetPharmacyDetailsResponse.Text = GetPCDHModule().getPharmacyDetails(txtGetPharmacyDetailsPatientIdType.Text, txtGetPharmacyDetailsPatientId.Text, txtGetPharmacyDetailsDGuid.Text, txtGetPharmacyDetailsMotivationType.Text, txtGetPharmacyDetailsMotivation.Text, chkGetPharmacyDetailsRequestPatientSignature.Checked, ThreeStateBoolean.TRUE)
        End If

        If rbtGetPharmacyDetailsTherapeuticalRelationShipNo.Checked Then
            txtGetPharmacyDetailsResponse.Text = GetPCDHModule().getPharmacyDetails(txtGetPharmacyDetailsPatientIdType.Text, txtGetPharmacyDetailsPatientId.Text, txtGetPharmacyDetailsDGuid.Text, txtGetPharmacyDetailsMotivationType.Text, txtGetPharmacyDetailsMotivation.Text, chkGetPharmacyDetailsRequestPatientSignature.Checked, ThreeStateBoolean.FALSE)
        End If

        If rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.Checked Then
            txtGetPharmacyDetailsResponse.Text = GetPCDHModule().getPharmacyDetails(txtGetPharmacyDetailsPatientIdType.Text, txtGetPharmacyDetailsPatientId.Text, txtGetPharmacyDetailsDGuid.Text, txtGetPharmacyDetailsMotivationType.Text, txtGetPharmacyDetailsMotivation.Text, chkGetPharmacyDetailsRequestPatientSignature.Checked, ThreeStateBoolean.NULL)
        End If
        btnGetPharmacyDetails.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        btnGetPharmacyDetails.Enabled = True
    End Sub

    Private Sub GetPrescriptionButton_Click(sender As Object, e As EventArgs) Handles GetPrescriptionButton.Click
        On Error GoTo Exception
        GetPrescriptionButton.Enabled = False
        ' The fetched prescription fills the display fields and also pre-fills the feedback tab.
        Dim myResultPrescription As GetPrescriptionForExecutorResult = GetRecipeModule(ExecutorV3.Checked).getPrescription(GetPrescriptionRID.Text)
        ' The creation date is shown as the default text of the Java date returned by getTime().
        GetPrescriptionDate.Text = myResultPrescription.getCreationDate().getTime().toString()
        GetPrescriptionPrescriber.Text = myResultPrescription.getPrescriberId()
        GetPrescriptionPatient.Text = myResultPrescription.getPatientId()
        ' The prescription content arrives as bytes and is converted to text for display.
        GetprescriptionContent.Text = IOUtils.strConvert(myResultPrescription.getPrescription())
        If IsDBNull(myResultPrescription.getInsurabilityResponse()) Then
            Call MessageBox.Show("No Insurability!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            txtInsurabilityOrchestration.Text = myResultPrescription.getInsurabilityResponse()
        End If
        ' The checkbox only displays whether feedback is allowed; CreateFeedbackBtn does not read
        ' it.
        feedbackCheckbox.Checked = myResultPrescription.isFeedbackAllowed()
        ' Copying the RID and prescriber id here lets feedback be sent for the prescription just
        ' fetched without retyping them.
        CreateFeedbackRID.Text = GetPrescriptionRID.Text
        CreateFeedbackPrescriber.Text = myResultPrescription.getPrescriberId().ToString
        GetPrescriptionButton.Enabled = True
        Exit Sub
Exception:
        Call showError(Err)
        GetPrescriptionButton.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs on every activation of the form, not just the first. It makes InitSystem run early, so
    ''' configuration errors appear at once, and rebuilds the recipe module with the non-V3 or mock
    ''' implementation.
    ''' </summary>
    Private Sub ExecutorTool_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        On Error GoTo Exception
        ' The returned module is discarded; the call matters only for its effects on
        ' initialization and moduleRecipeInstance.
        GetRecipeModule(False)
        Exit Sub
Exception:
        Call showError(Err)
    End Sub

    Private Sub ExecutorTool_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The flag is checked so that closing the form never builds a TIP module just to shut it
        ' down.
        If initTIPSystem = True Then
            GetTIPSystemModule().shutdownGracefully()
        End If
    End Sub

    Private Sub btnConsult_click(sender As Object, e As EventArgs) Handles btnConsult.Click
        On Error GoTo Exception
        ' Any error raised during the test consultation is reported through showError like the
        ' other handlers.
        performTestConsultation()
        Exit Sub
Exception:
        Call showError(Err)
    End Sub

    ''' <summary>
    ''' Needs a Java Class object for the unmarshaller, so getClass is called on a throwaway
    ''' instance.
    ''' </summary>
    Private Function parseFolderType(folderXml As String) As FolderType
        ' On an error the message box is shown and control reaches End Function, so the function
        ' returns Nothing and callers need to handle that.
        On Error GoTo Exception

        Dim folder As New FolderType
        ' DirectCast raises an error if the unmarshalled object is not a FolderType; that error
        ' also goes to the label below.
        Return DirectCast(JaxContextCentralizer.getInstance.toObject(folder.getClass(), IOUtils.toByte(folderXml)), FolderType)

Exception:
        Call showError(Err)
    End Function

End Class
