Imports be.business.connector.core.utils
''' <summary>
''' Recipe, MyCareNet, session and chapter IV jobs through the form. Config mode runs on a configuration whose
''' data directory is a temporary folder; mock mode runs on the shipped defaults.
''' </summary>
Public Class ConnectorJobsTests

    <Fact>
    Public Sub GetPrescriptionFillsTheFormAndRefusesAnUnknownRid()
        ' Open(True) starts mock mode on the shipped defaults and also deletes the recipe state
        ' folder, so this RID starts from its shipped prescription with no status or feedback.
        Dim form As ExecutorTool = Open(True)
        form.GetPrescriptionRID.Text = "BEPPA1B2C3D4"
        ' Press returns the texts of the dialogs the click opened, joined by " | "; an empty
        ' string means the Get showed no dialog at all.
        Assert.Equal("", Press(form.GetPrescriptionButton))
        Assert.Contains("2024", form.GetPrescriptionDate.Text)
        Assert.Equal("10998810001", form.GetPrescriptionPrescriber.Text)
        Assert.Equal("72070539942", form.GetPrescriptionPatient.Text)
        Assert.Contains("Amoxicilline", form.GetprescriptionContent.Text)
        ' The Get also fills the insurability orchestration box, keyed on the same SSIN that was
        ' shown as the prescription's patient.
        Assert.Contains("<Ssin>72070539942</Ssin>", form.txtInsurabilityOrchestration.Text)
        Assert.True(form.feedbackCheckbox.Checked)
        form.GetPrescriptionRID.Text = "BEPPNOSUCH00"
        ' The same button on an RID absent from the shipped data must answer with a dialog naming
        ' the unknown RID.
        Assert.Contains("Unknown prescription RID", Press(form.GetPrescriptionButton))
        form.Close()
    End Sub

    <Fact>
    Public Sub StatusButtonsAndRevokeChangeWhatTheNextGetShows()
        ' SessionOpen runs in configuration mode and has already created a session without any
        ' dialog, so each status change below is stored in the temporary data directory.
        Dim form As ExecutorTool = SessionOpen()
        form.GetPrescriptionRID.Text = "BEPPA1B2C3D4"
        Assert.Contains("marked as delivered", Press(form.MarkAsDeliveredButton))
        ' Once the RID is delivered, Get reports the status in a dialog instead of passing
        ' silently.
        Assert.Contains("status DELIVERED", Press(form.GetPrescriptionButton))
        Assert.Contains("marked as undelivered", Press(form.MarkAsUndeliveredButton))
        ' Marking it undelivered restores the state in which Get shows no dialog.
        Assert.Equal("", Press(form.GetPrescriptionButton))
        ' A second undelivered mark in a row is refused.
        Assert.Contains("cannot become NOT_DELIVERED", Press(form.MarkAsUndeliveredButton))
        ' The RID is delivered again before archiving; this press's dialog is not checked.
        Press(form.MarkAsDeliveredButton)
        Assert.Contains("marked as archived", Press(form.MarkAsArchivedButton))
        Assert.Contains("status ARCHIVED", Press(form.GetPrescriptionButton))
        ' Typing fills the first text box of the reason prompt; an archived prescription refuses
        ' revocation whatever reason is given.
        Assert.Contains("cannot become REVOKED", Press(form.RevokeButton, Typing("too late")))
        ' A second shipped RID, untouched by the steps above, is used for the revoke checks.
        form.GetPrescriptionRID.Text = "BEPPX9Y8Z7W6"
        ' A cancelled reason prompt (an empty answer) revokes nothing.
        Assert.DoesNotContain("successfully revoked", Press(form.RevokeButton, Typing("")))
        Assert.Contains("successfully revoked", Press(form.RevokeButton, Typing("wrong dose")))
        Assert.Contains("status REVOKED", Press(form.GetPrescriptionButton))
        form.Close()
    End Sub

    <Fact>
    Public Sub FeedbackIsAcceptedWhereAllowedAndRefusedElsewhere()
        Dim form As ExecutorTool = SessionOpen()
        form.CreateFeedbackRID.Text = "BEPPA1B2C3D4"
        form.CreateFeedbackPrescriber.Text = "10998810001"
        form.CreateFeedbackContent.Text = "Delivered with a generic."
        ' The first RID and prescriber accept feedback, and a dialog confirms it.
        Assert.Contains("Feedback created!", Press(form.CreateFeedbackBtn))
        form.CreateFeedbackRID.Text = "BEPPX9Y8Z7W6"
        form.CreateFeedbackPrescriber.Text = "19006951001"
        ' The second RID, with its own prescriber, is refused with a dialog.
        Assert.Contains("allows no feedback", Press(form.CreateFeedbackBtn))
        form.Close()
    End Sub

    <Fact>
    Public Sub ListNotificationsFollowsTheUnreadBox()
        Dim form As ExecutorTool = Open(True)
        form.ListNotificationsUnreadCheckBox.Checked = True
        ' The unread listing is read into a variable before the next press overwrites the result
        ' box.
        Press(form.ListNotificationsButton)
        Dim unread As String = form.ListNotificationsResult.Text
        form.ListNotificationsUnreadCheckBox.Checked = False
        Press(form.ListNotificationsButton)
        ' Each notification starts with "Sent by : ", and n separators split the text into n+1
        ' parts, so "a Sent by : b Sent by : c" gives 3 parts, which is 2 notifications: 2 unread
        ' here and 3 in all below.
        Assert.Equal(2, unread.Split({"Sent by : "}, StringSplitOptions.None).Length - 1)
        Assert.Equal(3, form.ListNotificationsResult.Text.Split({"Sent by : "}, StringSplitOptions.None).Length - 1)
        Assert.Contains("Sent date : 2024-03-04", unread)
        Assert.Contains("penicillin allergy", unread)
        Assert.DoesNotContain("Thank you for the feedback", unread)
        form.Close()
    End Sub

    <Fact>
    Public Sub InsurabilityIsComputedPerPatientAndNeedsOne()
        Dim form As ExecutorTool = Open(True)
        form.insPatient.Text = "37041926666"
        Assert.Equal("", Press(form.btnGetInsurability))
        ' The XML and message id are saved because the second query overwrites both boxes.
        Dim first As String = form.InsurabilityXml.Text, firstId As String = form.lblMessageId.Text
        form.insPatient.Text = "81032034303"
        Press(form.btnGetInsurability)
        Assert.Contains("<Ssin>37041926666</Ssin>", first)
        Assert.Contains("<Ssin>81032034303</Ssin>", form.InsurabilityXml.Text)
        Assert.StartsWith("MCN-", form.lblMessageId.Text)
        ' Each request gets a new message id, and every id starts with "MCN-".
        Assert.NotEqual(firstId, form.lblMessageId.Text)
        form.insPatient.Text = ""
        ' An empty patient field is refused with a dialog.
        Assert.Contains("Patient identification missing", Press(form.btnGetInsurability))
        form.Close()
    End Sub

    <Fact>
    Public Sub SessionButtonsShowAnAssertion()
        Dim mock As ExecutorTool = Open(True)
        Press(mock.btnCreateSession)
        ' In mock mode, create session writes this fixed text into the token box instead of an
        ' assertion.
        Assert.Equal("Create session not supported for mock", mock.txtSamlToken.Text)
        mock.Close()
        Dim form As ExecutorTool = SessionOpen()
        ' The session that SessionOpen created carries these two attribute values from the
        ' configuration.
        Assert.Contains("<saml:AttributeValue>81112623980</saml:AttributeValue>", form.txtSamlToken.Text)
        Assert.Contains("<saml:AttributeValue>62599147</saml:AttributeValue>", form.txtSamlToken.Text)
        ' The handler fills the NISS and password only when the dialog is a PasswordPrompt;
        ' Answering confirms every modal dialog with OK either way.
        Press(form.btnFallbackSession, Sub(f As Form)
                                           Dim prompt As PasswordPrompt = TryCast(f, PasswordPrompt)
                                           If prompt IsNot Nothing Then
                                               prompt.niss.Text = "81032034303"
                                               prompt.password.Text = "secret"
                                           End If
                                       End Sub)
        ' The fallback token carries the NISS that was typed into the prompt.
        Assert.Contains("<saml:AttributeValue>81032034303</saml:AttributeValue>", form.txtSamlToken.Text)
        Assert.Equal("", Press(form.btnMandatePersonal))
        Assert.Contains("saml:Assertion", form.rtbMandateResponse.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub ChapterIVConsultationAnswersForTheTypedFolderAndPatient()
        ' Config mode runs first, then mock mode, and both must behave alike.
        For Each mock As Boolean In {False, True}
            Dim form As ExecutorTool = If(mock, Open(True), SessionOpen())
            ' The form's own sample request is kept so it can be restored after the malformed one.
            Dim sample As String = form.txtConsultRequest.Text
            ' Bare unclosed tags must produce a dialog and leave the response box empty.
            form.txtConsultRequest.Text = "<folderType><patient>"
            Assert.NotEqual("", Press(form.btnConsult))
            Assert.Equal("", form.txtConsultResponse.Text)
            form.txtConsultRequest.Text = sample
            Assert.Equal("", Press(form.btnConsult))
            Dim first As String = form.txtConsultResponse.Text
            Assert.Contains("<value>" & form.txtConsultPatientId.Text & "</value>", first)
            ' This number appears in both answers, though no field here types it.
            Assert.Contains("<value>10050881001</value>", first)
            form.txtConsultPatientId.Text = "72070539942"
            ' Replacing 4640000 with 2850000 in the request must change the answer and be echoed
            ' in it, while the patient now comes from the typed field.
            form.txtConsultRequest.Text = sample.Replace("4640000", "2850000")
            Assert.Equal("", Press(form.btnConsult))
            Assert.NotEqual(first, form.txtConsultResponse.Text)
            Assert.Contains("<value>72070539942</value>", form.txtConsultResponse.Text)
            Assert.Contains("<value>2850000</value>", form.txtConsultResponse.Text)
            Assert.Contains("<value>10050881001</value>", form.txtConsultResponse.Text)
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub KeystoreSavesTakeEffectOnTheNextSession()
        Dim form As ExecutorTool = SessionOpen()
        ' Saving with the fields still empty only asks for them to be filled in.
        Assert.Contains("Fill in", Press(form.btnSystemKeystoreSave))
        form.txtSystemKeystorePass.Text = "Secret1"
        form.txtSystemKeystoreFile.Text = "other.keystore"
        ' The new keystore directory is a fresh temporary path ending in "/".
        form.txtSystemkeystoreDir.Text = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")) & "/"
        form.txtSystemkeystoreKboRiziv.Text = "62599246"
        Assert.Contains("System keystore information has been saved.", Press(form.btnSystemKeystoreSave))
        Press(form.btnCreateSession)
        ' The next session picks up the newly saved number.
        Assert.Contains("<saml:AttributeValue>62599246</saml:AttributeValue>", form.txtSamlToken.Text)
        form.txtOldSystemKeystorePass.Text = "Password1"
        form.txtOldSystemKeystoreFile.Text = "system.keystore"
        ' The previous-keystore fields are set back to the configuration's own keystore directory
        ' and password.
        form.txtOldSystemkeystoreDir.Text = PropertyHandler.getInstance().getProperty("KEYSTORE_DIR")
        form.txtOldSystemkeystoreKboRiziv.Text = "62599147"
        Assert.Contains("Previous System keystore information has been saved.", Press(form.btnOldSystemkeystoreSave))
        form.Close()
    End Sub
End Class
