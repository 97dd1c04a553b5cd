Imports System.IO
Imports be.business.connector.core.utils

''' <summary>
''' The GFDDPP tab's PCDH and TIP jobs through the form, on its own sample texts.
''' </summary>
Public Class GfddppJobsTests

    ''' <summary>
    ''' The queue folder is read from the property handler, so the count follows the configuration
    ''' of the last form that was opened.
    ''' </summary>
    Private Shared Function Queued() As Integer
        Return Directory.GetFiles(PropertyHandler.getInstance().getProperty("MESSAGE_QUEUE_FOLDER")).Length
    End Function

    ''' <summary>
    ''' Polls up to 40 times with 250 ms sleeps, about 10 seconds, then gives one final check.
    ''' </summary>
    Private Shared Function Eventually(check As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 40
            If check() Then Return True
            Threading.Thread.Sleep(250)
        Next
        Return check()
    End Function

    <Fact>
    Public Sub EveryButtonTakesTheSamplesInBothModes()
        ' Mock mode runs first, then a configuration session.
        For Each mock As Boolean In {True, False}
            Dim form As ExecutorTool = If(mock, Open(True), SessionOpen())
            For Each b As Button In {form.btnGfdDppRegisterData, form.cmdUpdate, form.btnGetDataTypes, form.btnGetData, form.btnGetStatusMessages,
                                     form.btnArchivePrescriptionMessages, form.btnArchivePrescriptionCommentMessages, form.btnRegisterMedicationSchemeEntries,
                                     form.btnGetMedicationSchemeTimestamps, form.btnGetMedicationSchemeEntries}
                ' The button name is prefixed on both sides, so a failure shows which button
                ' opened a dialog and what it said.
                Assert.Equal(b.Name & ": ", b.Name & ": " & Press(b))
            Next
            ' Revoke confirms through a dialog, so it is checked apart from the silent buttons.
            Assert.Contains("Data has been revoked!", Press(form.btnGfdDppRevoke))
            Assert.Contains("<sguid>", form.txtRegisterResponse.Text)
            Assert.Contains("<singleMessage>", form.txtGetDataResponse.Text)
            Assert.Contains("<code>200</code>", form.txtStoreDataEntriesResponse.Text)
            Assert.Contains("<subjectID>81112623980</subjectID>", form.txtFetchDataEntriesResponse.Text)
            form.txtGetDataPatientId.Text = ""
            ' With the patient field empty, GetData's dialog mentions the patient; the match
            ' ignores case.
            Assert.Contains("patient", Press(form.btnGetData).ToLower())
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub RegisteredDataIsSentFoundByGetDataAndClosingStopsTheQueue()
        Dim form As ExecutorTool = SessionOpen()
        ' A distinct product name lets GetData's answer be traced to this registration.
        form.txtRegisterSingleMessage.Text = form.txtRegisterSingleMessage.Text.Replace("Paracetamol 500 mg tablets", "Queued product")
        Press(form.btnGfdDppRegisterData)
        ' The harness sets a one-second queue period, so an empty queue folder shows the
        ' registration was sent.
        Assert.True(Eventually(Function() Queued() = 0))
        Press(form.btnGetData)
        Assert.Contains("Queued product", form.txtGetDataResponse.Text)
        ' The module is kept so it can still be called after the form closes.
        Dim tip As Object = form.GetTIPSystemModule()
        form.Close()
        tip.registerData(IOUtils.toByte(form.txtRegisterSingleMessage.Text), "0406753266", False, be.business.connector.gfddpp.domain.ThreeStateBoolean.NULL)
        ' After the form closes, a registered message stays queued for three seconds and longer,
        ' so exactly one file remains.
        Threading.Thread.Sleep(3000)
        Assert.Equal(1, Queued())
    End Sub
End Class
