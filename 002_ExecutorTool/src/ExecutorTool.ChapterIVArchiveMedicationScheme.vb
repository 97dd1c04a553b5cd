' Wires the form's test buttons to Chapter IV agreement consultation, prescription archiving and
' medication scheme services. Most handlers follow one path: read an id or an XML request from a
' text box, unmarshal it with JaxContextCentralizer, call a module, and marshal the response back
' into a text box. Each button handler disables its own button during the synchronous call and
' re-enables it on both the success and the error path. The consultation path parses a KMEHR
' folder, stamps it with the pharmacy author, the current date and the patient INSS, then builds,
' sends and timestamp-checks the request.
Imports be.cyrevia.gfddpp.common.utils
Imports be.business.connector.core.utils
Imports be.fgov.ehealth.standards.kmehr.id.v1
Imports be.fgov.ehealth.standards.kmehr.schema.v1
Imports be.ehealth.businessconnector.chapterIV.builders
Imports be.ehealth.businessconnector.chapterIV.domain
Imports be.ehealth.businessconnector.chapterIV.utils
Imports be.ehealth.businessconnector.chapterIV.session
Imports be.ehealth.business.kmehrcommons

Partial Public Class ExecutorTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: the folder is updated before the start date is read and before the
    ''' request is built, so the outgoing request carries the configured author and the typed
    ''' patient INSS.
    ''' </summary>
    Private Sub performTestConsultation()
        ' Any failure in the chain jumps to Fout and is shown through showError, so the response
        ' box keeps whatever it held at that moment.
        On Error GoTo Fout
        Dim responseBuilder As ResponseBuilder = BuilderFactory.getBuilderFactoryForSession.getResponseBuilder
        Dim chapterIvService As ChapterIVService = ChapterIVSessionServiceFactory.getChapterIVService
        Dim folderType As FolderType = parseFolderType(txtConsultRequest.Text)
        Dim patientInss As String = txtConsultPatientId.Text
        folderType = updateFolderWithAuthorAndCurrentDate(folderType, patientInss)
        Dim startDate As org.joda.time.DateTime = FolderTypeUtils.retrieveConsultationStartDateOrAgreementStartDate(folderType)
        Dim chapterIVReferences As ChapterIVReferences = New ChapterIVReferences(True)
        Dim consultationBuilder As ConsultationBuilder = BuilderFactory.getBuilderFactoryForSession.getConsultationBuilder
        Dim chapterIVBuilderResponse As ChapterIVBuilderResponse = consultationBuilder.build(folderType, True, chapterIVReferences, startDate)
        Dim consultChap4MedicalAdvisorAgreementResponse = chapterIvService.consultChap4MedicalAdvisorAgreement(chapterIVBuilderResponse.getConsultChap4MedicalAdvisorAgreementRequest)
        ' Timestamp validation happens before anything is displayed, so a response that fails the
        ' check ends in the error handler instead of being shown.
        Dim chapterIVKmehrResponseWithTimeStampInfo = responseBuilder.validateTimestampAndretrieveChapterIVKmehrResponseWithTimeStampInfo(consultChap4MedicalAdvisorAgreementResponse)
        ' Clearing first means the box is empty rather than stale if marshalling the response
        ' fails.
        txtConsultResponse.Text = ""
        ' The response's runtime class is what gets marshalled to XML.
        txtConsultResponse.Text = JaxContextCentralizer.getInstance.toXml(chapterIVKmehrResponseWithTimeStampInfo.getKmehrresponse().getClass(), chapterIVKmehrResponseWithTimeStampInfo.getKmehrresponse())
        Exit Sub
Fout:
        showError(Err)
    End Sub

    ''' <summary>
    ''' Mutates the given folder in place and returns the same instance, so callers may ignore the
    ''' return value or reassign it.
    ''' </summary>
    Public Function updateFolderWithAuthorAndCurrentDate(folder As FolderType, patientInss As String) As FolderType
        If IsDBNull(folder) Then
        Else
            ' Each transaction gets a fresh AuthorType with one professional party built from the
            ' pharmacy-holder SSIN, NIHII and KMEHR quality properties, replacing any author
            ' already present; a folder with three transactions gets three separate author
            ' objects.
            For i As Integer = 0 To folder.getTransactions().size() - 1
                Dim transaction As TransactionType = folder.getTransactions().get(i)
                Dim author As AuthorType = New AuthorType()
                author.getHcparties().add(HcPartyUtil.createProfessionalParty(PropertyHandler.getInstance.getProperty("pharmacy-holder.ssin"), PropertyHandler.getInstance.getProperty("pharmacy-holder.nihii"), PropertyHandler.getInstance.getProperty("main.kmehr.quality")))
                transaction.setAuthor(author)
                ' Date and time come from two separate DateTime instances taken at the current
                ' moment, so the two values can differ slightly.
                transaction.setDate(New org.joda.time.DateTime())
                transaction.setTime(New org.joda.time.DateTime())
            Next
            ' Every patient identifier gets the same INSS value, whatever identifier kind it
            ' originally held; for example, a patient with two ids ends with both set to the typed
            ' INSS.
            For i As Integer = 0 To folder.getPatient().getIds().size() - 1
                Dim patientId As IDPATIENT = folder.getPatient().getIds().get(i)
                patientId.setValue(patientInss)
            Next
        End If

        Return folder
    End Function

    Private Sub btnArchivePrescriptionMessages_Click(sender As Object, e As EventArgs) Handles btnArchivePrescriptionMessages.Click
        On Error GoTo Fout
        ' Disabling the button blocks a second click while the archive call runs on the UI thread;
        ' both exit paths turn it back on.
        Me.btnArchivePrescriptionMessages.Enabled = False
        txtGetArchivePrescriptionResponse.Text = GetTIPSystemModule.archivePrescription(txtGetArchivePrescriptionRid.Text)
        btnArchivePrescriptionMessages.Enabled = True
        Exit Sub
Fout:
        ' The error path also re-enables the button so the form stays usable after a failed call.
        showError(Err)
        btnArchivePrescriptionMessages.Enabled = True
    End Sub

    Private Sub btnArchivePrescriptionCommentMessages_Click(sender As Object, e As EventArgs) Handles btnArchivePrescriptionCommentMessages.Click
        On Error GoTo Fout
        Me.btnArchivePrescriptionCommentMessages.Enabled = False
        ' The RID and the free-text comment are passed as typed, with no trimming or validation in
        ' this handler.
        txtAddArchivePrescriptionCommentResponse.Text = GetTIPSystemModule.archivePrescriptionComment(txtArchivePrescriptionCommentRid.Text, txtArchivePrescriptionCommentComments.Text)
        btnArchivePrescriptionCommentMessages.Enabled = True
        Exit Sub
Fout:
        showError(Err)
        btnArchivePrescriptionCommentMessages.Enabled = True
    End Sub

    Private Sub btnRegisterMedicationSchemeEntries_Click(sender As Object, e As EventArgs) Handles btnRegisterMedicationSchemeEntries.Click
        On Error GoTo Fout
        Me.btnRegisterMedicationSchemeEntries.Enabled = False
        Dim request As be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesRequest = New be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesRequest()
        ' The freshly constructed request only supplies its runtime class to the unmarshaller and
        ' is then replaced by the object parsed from the text box; malformed XML raises an error
        ' and jumps to Fout.
        request = JaxContextCentralizer.getInstance.toObject(request.getClass(), txtStoreDataEntriesRequest.Text)
        Dim response As be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesResponse = GetTIPSystemModule.registerMedicationSchemeEntries(request)
        txtStoreDataEntriesResponse.Text = JaxContextCentralizer.getInstance.toXml(response.getClass(), response)
        btnRegisterMedicationSchemeEntries.Enabled = True
        Exit Sub
Fout:
        showError(Err)
        btnRegisterMedicationSchemeEntries.Enabled = True
    End Sub

    Private Sub btnGetMedicationSchemeTimestamps_Click(sender As Object, e As EventArgs) Handles btnGetMedicationSchemeTimestamps.Click
        On Error GoTo Fout
        Me.btnGetMedicationSchemeTimestamps.Enabled = False
        Dim request As be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsRequest = New be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsRequest()
        request = JaxContextCentralizer.getInstance.toObject(request.getClass(), txtRetrieveTimestampsRequest.Text)
        ' Timestamps are fetched through the PCDH module, while storing entries goes through the
        ' TIP system module.
        Dim response As be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsResponse = GetPCDHModule.getMedicationSchemeTimestamps(request)
        txtRetrieveTimestampsResponse.Text = JaxContextCentralizer.getInstance.toXml(response.getClass(), response)
        btnGetMedicationSchemeTimestamps.Enabled = True
        Exit Sub
Fout:
        showError(Err)
        btnGetMedicationSchemeTimestamps.Enabled = True
    End Sub

    Private Sub btnGetMedicationSchemeEntries_Click(sender As Object, e As EventArgs) Handles btnGetMedicationSchemeEntries.Click
        On Error GoTo Fout
        Me.btnGetMedicationSchemeEntries.Enabled = False
        Dim request As be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesRequest = New be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesRequest()
        request = JaxContextCentralizer.getInstance.toObject(request.getClass(), txtFetchDataEntriesRequest.Text)
        ' The response is marshalled using its own runtime class, mirroring how the request was
        ' unmarshalled.
        Dim response As be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesResponse = GetPCDHModule.getMedicationSchemeEntries(request)
        txtFetchDataEntriesResponse.Text = JaxContextCentralizer.getInstance.toXml(response.getClass(), response)
        btnGetMedicationSchemeEntries.Enabled = True
        Exit Sub
Fout:
        showError(Err)
        btnGetMedicationSchemeEntries.Enabled = True
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is disposed even if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
