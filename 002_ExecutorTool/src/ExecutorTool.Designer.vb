Partial Class ExecutorTool
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExecutorTool))
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TabControl4 = New System.Windows.Forms.TabControl()
        Me.tabInsurabilityMandate = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.rtbMandateResponse = New System.Windows.Forms.RichTextBox()
        Me.btnMandatePersonal = New System.Windows.Forms.Button()
        Me.tabInsurability = New System.Windows.Forms.TabPage()
        Me.version2 = New System.Windows.Forms.CheckBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.lblMessageId = New System.Windows.Forms.Label()
        Me.lbl = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtRegNrWithMu = New System.Windows.Forms.TextBox()
        Me.txtMutuality = New System.Windows.Forms.TextBox()
        Me.insPharmacyNihii = New System.Windows.Forms.TextBox()
        Me.insType = New System.Windows.Forms.TextBox()
        Me.insUserReference = New System.Windows.Forms.TextBox()
        Me.insReference = New System.Windows.Forms.TextBox()
        Me.insPakgName = New System.Windows.Forms.TextBox()
        Me.insPharmacistSSIN = New System.Windows.Forms.TextBox()
        Me.insPharmacyHolder = New System.Windows.Forms.TextBox()
        Me.insDate = New System.Windows.Forms.TextBox()
        Me.insPatient = New System.Windows.Forms.TextBox()
        Me.insPassword = New System.Windows.Forms.TextBox()
        Me.insUsername = New System.Windows.Forms.TextBox()
        Me.InsurabilityXml = New System.Windows.Forms.RichTextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnGetInsurability = New System.Windows.Forms.Button()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.rbtRegisterDataUnknown = New System.Windows.Forms.RadioButton()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.rbtRegisterDataPatientConsentNo = New System.Windows.Forms.RadioButton()
        Me.rbtRegisterPatientConsentYes = New System.Windows.Forms.RadioButton()
        Me.chkRegisterRequestPatientSignature = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtRegisterTip = New System.Windows.Forms.TextBox()
        Me.btnGfdDppRegisterData = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtRegisterResponse = New System.Windows.Forms.RichTextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtRegisterSingleMessage = New System.Windows.Forms.RichTextBox()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.rbtGetDataTherapeuticalRelationShipUnknown = New System.Windows.Forms.RadioButton()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.rbtGetDataTherapeuticalRelationShipNo = New System.Windows.Forms.RadioButton()
        Me.rbtGetDataTherapeuticalRelationShipYes = New System.Windows.Forms.RadioButton()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtGetDataDateRange = New System.Windows.Forms.TextBox()
        Me.chkExcludeOwnData = New System.Windows.Forms.CheckBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtGetDataDataType = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtGetDataPatientId = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtGetDataPatientIdType = New System.Windows.Forms.TextBox()
        Me.chkGetDataRequestPatientSignature = New System.Windows.Forms.CheckBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtGetDataLocalData = New System.Windows.Forms.RichTextBox()
        Me.btnGetData = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtGetDataResponse = New System.Windows.Forms.RichTextBox()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.rbtUpdatePatientConsentUnknown = New System.Windows.Forms.RadioButton()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.rbtUpdatePatientConsentNo = New System.Windows.Forms.RadioButton()
        Me.rbtUpdatePatientConsentYes = New System.Windows.Forms.RadioButton()
        Me.chkUpdateRequestPatientSignature = New System.Windows.Forms.CheckBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtUpdateTip = New System.Windows.Forms.TextBox()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtUpdateDataResponse = New System.Windows.Forms.RichTextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtUpdateSingleMessage = New System.Windows.Forms.RichTextBox()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.rbtRevokePatientConsentUnknown = New System.Windows.Forms.RadioButton()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.rbtRevokePatientConsentNo = New System.Windows.Forms.RadioButton()
        Me.rbtRevokePatientConsentYes = New System.Windows.Forms.RadioButton()
        Me.chkRevokeRequestPatientSignature = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtRevokeTip = New System.Windows.Forms.TextBox()
        Me.btnGfdDppRevoke = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtRevokeSingleMessage = New System.Windows.Forms.RichTextBox()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown = New System.Windows.Forms.RadioButton()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo = New System.Windows.Forms.RadioButton()
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes = New System.Windows.Forms.RadioButton()
        Me.chkGetPharmacyDetailsRequestPatientSignature = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtGetPharmacyDetailsMotivation = New System.Windows.Forms.RichTextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtGetPharmacyDetailsMotivationType = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtGetPharmacyDetailsDGuid = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtGetPharmacyDetailsPatientId = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtGetPharmacyDetailsPatientIdType = New System.Windows.Forms.TextBox()
        Me.btnGetPharmacyDetails = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtGetPharmacyDetailsResponse = New System.Windows.Forms.RichTextBox()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtGetStatusMessagesSguid = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtGetStatusMessagesDguid = New System.Windows.Forms.TextBox()
        Me.btnGetStatusMessages = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtGetStatusMessagesResponse = New System.Windows.Forms.RichTextBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown = New System.Windows.Forms.RadioButton()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.rbtGetDataTypesTherapeuticalRelationShipNo = New System.Windows.Forms.RadioButton()
        Me.rbtGetDataTypesTherapeuticalRelationShipYes = New System.Windows.Forms.RadioButton()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txtGetDataTypesPatientId = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtGetDataTypesPatientIdType = New System.Windows.Forms.TextBox()
        Me.btnGetDataTypes = New System.Windows.Forms.Button()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtGetDataTypesResponse = New System.Windows.Forms.RichTextBox()
        Me.chkGetDataTypesRequestPatientSignature = New System.Windows.Forms.CheckBox()
        Me.TabPage21 = New System.Windows.Forms.TabPage()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtGetArchivePrescriptionRid = New System.Windows.Forms.TextBox()
        Me.btnArchivePrescriptionMessages = New System.Windows.Forms.Button()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtGetArchivePrescriptionResponse = New System.Windows.Forms.RichTextBox()
        Me.TabPage22 = New System.Windows.Forms.TabPage()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtArchivePrescriptionCommentComments = New System.Windows.Forms.RichTextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtArchivePrescriptionCommentRid = New System.Windows.Forms.TextBox()
        Me.btnArchivePrescriptionCommentMessages = New System.Windows.Forms.Button()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.txtAddArchivePrescriptionCommentResponse = New System.Windows.Forms.RichTextBox()
        Me.TabPage23 = New System.Windows.Forms.TabPage()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.txtStoreDataEntriesRequest = New System.Windows.Forms.RichTextBox()
        Me.btnRegisterMedicationSchemeEntries = New System.Windows.Forms.Button()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtStoreDataEntriesResponse = New System.Windows.Forms.RichTextBox()
        Me.tabGetMedicationSchemeTimestamps = New System.Windows.Forms.TabPage()
        Me.labelRetrieveTimestampsRequest = New System.Windows.Forms.Label()
        Me.txtRetrieveTimestampsRequest = New System.Windows.Forms.RichTextBox()
        Me.btnGetMedicationSchemeTimestamps = New System.Windows.Forms.Button()
        Me.labelRetrieveTimestampsResponse = New System.Windows.Forms.Label()
        Me.txtRetrieveTimestampsResponse = New System.Windows.Forms.RichTextBox()
        Me.tabGetMedicationSchemeEntries = New System.Windows.Forms.TabPage()
        Me.labelFetchDataEntriesRequest = New System.Windows.Forms.Label()
        Me.txtFetchDataEntriesRequest = New System.Windows.Forms.RichTextBox()
        Me.btnGetMedicationSchemeEntries = New System.Windows.Forms.Button()
        Me.labelFetchDataEntriesResponse = New System.Windows.Forms.Label()
        Me.txtFetchDataEntriesResponse = New System.Windows.Forms.RichTextBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.tabPage = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ExecutorV3 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.feedbackCheckbox = New System.Windows.Forms.CheckBox()
        Me.RevokeButton = New System.Windows.Forms.Button()
        Me.MarkAsArchivedButton = New System.Windows.Forms.Button()
        Me.MarkAsUndeliveredButton = New System.Windows.Forms.Button()
        Me.MarkAsDeliveredButton = New System.Windows.Forms.Button()
        Me.GetPrescriptionButton = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GetprescriptionContent = New System.Windows.Forms.RichTextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.txtInsurabilityOrchestration = New System.Windows.Forms.RichTextBox()
        Me.GetPrescriptionPatient = New System.Windows.Forms.TextBox()
        Me.GetPrescriptionPrescriber = New System.Windows.Forms.TextBox()
        Me.GetPrescriptionDate = New System.Windows.Forms.TextBox()
        Me.GetPrescriptionRID = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ExecutorV3_1 = New System.Windows.Forms.CheckBox()
        Me.CreateFeedbackBtn = New System.Windows.Forms.Button()
        Me.CreateFeedbackPrescriber = New System.Windows.Forms.TextBox()
        Me.CreateFeedbackContent = New System.Windows.Forms.RichTextBox()
        Me.CreateFeedbackRID = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CreateFeedbackButton = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.ExecutorV3_2 = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ListNotificationsResult = New System.Windows.Forms.RichTextBox()
        Me.ListNotificationsUnreadCheckBox = New System.Windows.Forms.CheckBox()
        Me.ListNotificationsButton = New System.Windows.Forms.Button()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.TabControl5 = New System.Windows.Forms.TabControl()
        Me.TabPage20 = New System.Windows.Forms.TabPage()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.btnFallbackSession = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtSamlToken = New System.Windows.Forms.RichTextBox()
        Me.btnCreateSession = New System.Windows.Forms.Button()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.grpOldSystemKeystore = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.btnOldSystemkeystoreSave = New System.Windows.Forms.Button()
        Me.txtOldSystemkeystoreKboRiziv = New System.Windows.Forms.TextBox()
        Me.txtOldSystemkeystoreDir = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtOldSystemKeystorePass = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtOldSystemKeystoreFile = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.grpSystemCerticate = New System.Windows.Forms.GroupBox()
        Me.btnSystemKeystoreSave = New System.Windows.Forms.Button()
        Me.txtSystemkeystoreKboRiziv = New System.Windows.Forms.TextBox()
        Me.lblSystemkeystoreCBERiziv = New System.Windows.Forms.Label()
        Me.txtSystemkeystoreDir = New System.Windows.Forms.TextBox()
        Me.lblSystemKeystorePass = New System.Windows.Forms.Label()
        Me.txtSystemKeystorePass = New System.Windows.Forms.TextBox()
        Me.lblSystemkeystoreDir = New System.Windows.Forms.Label()
        Me.txtSystemKeystoreFile = New System.Windows.Forms.TextBox()
        Me.lblSystemKeystore = New System.Windows.Forms.Label()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.TabControl6 = New System.Windows.Forms.TabControl()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtConsultPatientId = New System.Windows.Forms.TextBox()
        Me.txtConsultResponse = New System.Windows.Forms.RichTextBox()
        Me.txtConsultRequest = New System.Windows.Forms.RichTextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.btnConsult = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.RichtxtArchivePrescriptionCommentSGUID = New System.Windows.Forms.RichTextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.RichtxtArchivePrescriptionCommentDGUID = New System.Windows.Forms.RichTextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.RichtxtArchivePrescriptionCommentRid = New System.Windows.Forms.RichTextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.RichTextBox5 = New System.Windows.Forms.RichTextBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.LoginButton = New System.Windows.Forms.Button()
        Me.LoginResponse = New System.Windows.Forms.RichTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCreateFallbackSession = New System.Windows.Forms.Button()
        Me.TabPage10.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.tabInsurabilityMandate.SuspendLayout()
        Me.tabInsurability.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage21.SuspendLayout()
        Me.TabPage22.SuspendLayout()
        Me.TabPage23.SuspendLayout()
        Me.tabGetMedicationSchemeTimestamps.SuspendLayout()
        Me.tabGetMedicationSchemeEntries.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.tabPage.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage20.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.grpOldSystemKeystore.SuspendLayout()
        Me.grpSystemCerticate.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabControl6.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.TabControl4)
        Me.TabPage10.Location = New System.Drawing.Point(4, 22)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(824, 506)
        Me.TabPage10.TabIndex = 1
        Me.TabPage10.Text = "MyCareNet"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.tabInsurabilityMandate)
        Me.TabControl4.Controls.Add(Me.tabInsurability)
        Me.TabControl4.Location = New System.Drawing.Point(3, 3)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(821, 491)
        Me.TabControl4.TabIndex = 0
        '
        'tabInsurabilityMandate
        '
        Me.tabInsurabilityMandate.Controls.Add(Me.Label25)
        Me.tabInsurabilityMandate.Controls.Add(Me.rtbMandateResponse)
        Me.tabInsurabilityMandate.Controls.Add(Me.btnMandatePersonal)
        Me.tabInsurabilityMandate.Location = New System.Drawing.Point(4, 22)
        Me.tabInsurabilityMandate.Name = "tabInsurabilityMandate"
        Me.tabInsurabilityMandate.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInsurabilityMandate.Size = New System.Drawing.Size(813, 465)
        Me.tabInsurabilityMandate.TabIndex = 6
        Me.tabInsurabilityMandate.Text = "Create Mandate Session"
        Me.tabInsurabilityMandate.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(3, 32)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(69, 13)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "SAML token:"
        '
        'rtbMandateResponse
        '
        Me.rtbMandateResponse.Location = New System.Drawing.Point(0, 49)
        Me.rtbMandateResponse.Name = "rtbMandateResponse"
        Me.rtbMandateResponse.Size = New System.Drawing.Size(813, 417)
        Me.rtbMandateResponse.TabIndex = 5
        Me.rtbMandateResponse.Text = ""
        '
        'btnMandatePersonal
        '
        Me.btnMandatePersonal.Location = New System.Drawing.Point(5, 6)
        Me.btnMandatePersonal.Name = "btnMandatePersonal"
        Me.btnMandatePersonal.Size = New System.Drawing.Size(143, 23)
        Me.btnMandatePersonal.TabIndex = 4
        Me.btnMandatePersonal.Text = "Create Mandate Session"
        Me.btnMandatePersonal.UseVisualStyleBackColor = True
        '
        'tabInsurability
        '
        Me.tabInsurability.Controls.Add(Me.version2)
        Me.tabInsurability.Controls.Add(Me.Label70)
        Me.tabInsurability.Controls.Add(Me.lblMessageId)
        Me.tabInsurability.Controls.Add(Me.lbl)
        Me.tabInsurability.Controls.Add(Me.Label24)
        Me.tabInsurability.Controls.Add(Me.txtRegNrWithMu)
        Me.tabInsurability.Controls.Add(Me.txtMutuality)
        Me.tabInsurability.Controls.Add(Me.insPharmacyNihii)
        Me.tabInsurability.Controls.Add(Me.insType)
        Me.tabInsurability.Controls.Add(Me.insUserReference)
        Me.tabInsurability.Controls.Add(Me.insReference)
        Me.tabInsurability.Controls.Add(Me.insPakgName)
        Me.tabInsurability.Controls.Add(Me.insPharmacistSSIN)
        Me.tabInsurability.Controls.Add(Me.insPharmacyHolder)
        Me.tabInsurability.Controls.Add(Me.insDate)
        Me.tabInsurability.Controls.Add(Me.insPatient)
        Me.tabInsurability.Controls.Add(Me.insPassword)
        Me.tabInsurability.Controls.Add(Me.insUsername)
        Me.tabInsurability.Controls.Add(Me.InsurabilityXml)
        Me.tabInsurability.Controls.Add(Me.Label23)
        Me.tabInsurability.Controls.Add(Me.Label20)
        Me.tabInsurability.Controls.Add(Me.Label16)
        Me.tabInsurability.Controls.Add(Me.Label22)
        Me.tabInsurability.Controls.Add(Me.Label21)
        Me.tabInsurability.Controls.Add(Me.Label19)
        Me.tabInsurability.Controls.Add(Me.Label18)
        Me.tabInsurability.Controls.Add(Me.Label17)
        Me.tabInsurability.Controls.Add(Me.Label15)
        Me.tabInsurability.Controls.Add(Me.Label14)
        Me.tabInsurability.Controls.Add(Me.Label13)
        Me.tabInsurability.Controls.Add(Me.Label12)
        Me.tabInsurability.Controls.Add(Me.Label11)
        Me.tabInsurability.Controls.Add(Me.btnGetInsurability)
        Me.tabInsurability.Location = New System.Drawing.Point(4, 22)
        Me.tabInsurability.Name = "tabInsurability"
        Me.tabInsurability.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInsurability.Size = New System.Drawing.Size(813, 465)
        Me.tabInsurability.TabIndex = 5
        Me.tabInsurability.Text = "Retrieve Insurability"
        Me.tabInsurability.UseVisualStyleBackColor = True
        '
        'version2
        '
        Me.version2.AutoSize = True
        Me.version2.Location = New System.Drawing.Point(527, 94)
        Me.version2.Name = "version2"
        Me.version2.Size = New System.Drawing.Size(66, 17)
        Me.version2.TabIndex = 49
        Me.version2.Text = "version2"
        Me.version2.UseVisualStyleBackColor = True
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(524, 101)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(0, 13)
        Me.Label70.TabIndex = 48
        '
        'lblMessageId
        '
        Me.lblMessageId.AutoSize = True
        Me.lblMessageId.Location = New System.Drawing.Point(90, 440)
        Me.lblMessageId.Name = "lblMessageId"
        Me.lblMessageId.Size = New System.Drawing.Size(0, 13)
        Me.lblMessageId.TabIndex = 47
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Location = New System.Drawing.Point(10, 440)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(67, 13)
        Me.lbl.TabIndex = 46
        Me.lbl.Text = "Message id: "
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(524, 23)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(108, 13)
        Me.Label24.TabIndex = 44
        Me.Label24.Text = "RegNr. with Mutuality"
        '
        'txtRegNrWithMu
        '
        Me.txtRegNrWithMu.Location = New System.Drawing.Point(635, 20)
        Me.txtRegNrWithMu.Name = "txtRegNrWithMu"
        Me.txtRegNrWithMu.Size = New System.Drawing.Size(122, 20)
        Me.txtRegNrWithMu.TabIndex = 43
        '
        'txtMutuality
        '
        Me.txtMutuality.Location = New System.Drawing.Point(635, 43)
        Me.txtMutuality.Name = "txtMutuality"
        Me.txtMutuality.Size = New System.Drawing.Size(122, 20)
        Me.txtMutuality.TabIndex = 41
        '
        'insPharmacyNihii
        '
        Me.insPharmacyNihii.Location = New System.Drawing.Point(397, 122)
        Me.insPharmacyNihii.Name = "insPharmacyNihii"
        Me.insPharmacyNihii.Size = New System.Drawing.Size(122, 20)
        Me.insPharmacyNihii.TabIndex = 39
        Me.insPharmacyNihii.Text = "62599147"
        '
        'insType
        '
        Me.insType.Location = New System.Drawing.Point(635, 68)
        Me.insType.Name = "insType"
        Me.insType.Size = New System.Drawing.Size(122, 20)
        Me.insType.TabIndex = 37
        Me.insType.Text = "F"
        '
        'insUserReference
        '
        Me.insUserReference.Location = New System.Drawing.Point(132, 119)
        Me.insUserReference.Name = "insUserReference"
        Me.insUserReference.Size = New System.Drawing.Size(122, 20)
        Me.insUserReference.TabIndex = 35
        Me.insUserReference.Text = "81112623980"
        '
        'insReference
        '
        Me.insReference.Location = New System.Drawing.Point(133, 94)
        Me.insReference.Name = "insReference"
        Me.insReference.Size = New System.Drawing.Size(122, 20)
        Me.insReference.TabIndex = 33
        Me.insReference.Text = "12345123451234"
        '
        'insPakgName
        '
        Me.insPakgName.Location = New System.Drawing.Point(132, 72)
        Me.insPakgName.Name = "insPakgName"
        Me.insPakgName.Size = New System.Drawing.Size(122, 20)
        Me.insPakgName.TabIndex = 31
        '
        'insPharmacistSSIN
        '
        Me.insPharmacistSSIN.Location = New System.Drawing.Point(397, 68)
        Me.insPharmacistSSIN.Name = "insPharmacistSSIN"
        Me.insPharmacistSSIN.Size = New System.Drawing.Size(122, 20)
        Me.insPharmacistSSIN.TabIndex = 27
        Me.insPharmacistSSIN.Text = "81112623980"
        '
        'insPharmacyHolder
        '
        Me.insPharmacyHolder.Location = New System.Drawing.Point(397, 95)
        Me.insPharmacyHolder.Name = "insPharmacyHolder"
        Me.insPharmacyHolder.Size = New System.Drawing.Size(122, 20)
        Me.insPharmacyHolder.TabIndex = 25
        Me.insPharmacyHolder.Text = "10050881001"
        '
        'insDate
        '
        Me.insDate.Location = New System.Drawing.Point(396, 43)
        Me.insDate.Name = "insDate"
        Me.insDate.Size = New System.Drawing.Size(122, 20)
        Me.insDate.TabIndex = 22
        Me.insDate.Text = "2015-07-01"
        '
        'insPatient
        '
        Me.insPatient.Location = New System.Drawing.Point(396, 20)
        Me.insPatient.Name = "insPatient"
        Me.insPatient.Size = New System.Drawing.Size(122, 20)
        Me.insPatient.TabIndex = 19
        Me.insPatient.Text = "37041926666"
        '
        'insPassword
        '
        Me.insPassword.Location = New System.Drawing.Point(133, 46)
        Me.insPassword.Name = "insPassword"
        Me.insPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.insPassword.Size = New System.Drawing.Size(122, 20)
        Me.insPassword.TabIndex = 17
        '
        'insUsername
        '
        Me.insUsername.Location = New System.Drawing.Point(133, 20)
        Me.insUsername.Name = "insUsername"
        Me.insUsername.Size = New System.Drawing.Size(122, 20)
        Me.insUsername.TabIndex = 1
        '
        'InsurabilityXml
        '
        Me.InsurabilityXml.BackColor = System.Drawing.SystemColors.Window
        Me.InsurabilityXml.Location = New System.Drawing.Point(6, 180)
        Me.InsurabilityXml.Name = "InsurabilityXml"
        Me.InsurabilityXml.ReadOnly = True
        Me.InsurabilityXml.Size = New System.Drawing.Size(779, 249)
        Me.InsurabilityXml.TabIndex = 15
        Me.InsurabilityXml.Text = ""
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(524, 45)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(49, 13)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Mutuality"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(270, 125)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 13)
        Me.Label20.TabIndex = 40
        Me.Label20.Text = "Pharmacy Nihii"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(524, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(31, 13)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "Type"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(10, 122)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(82, 13)
        Me.Label22.TabIndex = 36
        Me.Label22.Text = "User Reference"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 98)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(57, 13)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "Reference"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(10, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(81, 13)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "Package Name"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(270, 75)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(121, 13)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "Pharmacist Holder SSIN"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(270, 98)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(116, 13)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Pharmacy Holder NIHII"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(270, 49)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(30, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Date"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 156)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Content:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(270, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Patient "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Password"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(55, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Username"
        '
        'btnGetInsurability
        '
        Me.btnGetInsurability.Location = New System.Drawing.Point(655, 435)
        Me.btnGetInsurability.Name = "btnGetInsurability"
        Me.btnGetInsurability.Size = New System.Drawing.Size(121, 23)
        Me.btnGetInsurability.TabIndex = 16
        Me.btnGetInsurability.Text = "Retrieve insurability"
        Me.btnGetInsurability.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.TabControl3)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(824, 506)
        Me.TabPage9.TabIndex = 0
        Me.TabPage9.Text = "GFDDPP"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage11)
        Me.TabControl3.Controls.Add(Me.TabPage12)
        Me.TabControl3.Controls.Add(Me.TabPage14)
        Me.TabControl3.Controls.Add(Me.TabPage15)
        Me.TabControl3.Controls.Add(Me.TabPage16)
        Me.TabControl3.Controls.Add(Me.TabPage17)
        Me.TabControl3.Controls.Add(Me.TabPage1)
        Me.TabControl3.Controls.Add(Me.TabPage21)
        Me.TabControl3.Controls.Add(Me.TabPage22)
        Me.TabControl3.Controls.Add(Me.TabPage23)
        Me.TabControl3.Controls.Add(Me.tabGetMedicationSchemeTimestamps)
        Me.TabControl3.Controls.Add(Me.tabGetMedicationSchemeEntries)
        Me.TabControl3.Location = New System.Drawing.Point(3, 3)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(818, 500)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.rbtRegisterDataUnknown)
        Me.TabPage11.Controls.Add(Me.Label62)
        Me.TabPage11.Controls.Add(Me.rbtRegisterDataPatientConsentNo)
        Me.TabPage11.Controls.Add(Me.rbtRegisterPatientConsentYes)
        Me.TabPage11.Controls.Add(Me.chkRegisterRequestPatientSignature)
        Me.TabPage11.Controls.Add(Me.Label45)
        Me.TabPage11.Controls.Add(Me.txtRegisterTip)
        Me.TabPage11.Controls.Add(Me.btnGfdDppRegisterData)
        Me.TabPage11.Controls.Add(Me.Label36)
        Me.TabPage11.Controls.Add(Me.txtRegisterResponse)
        Me.TabPage11.Controls.Add(Me.Label33)
        Me.TabPage11.Controls.Add(Me.txtRegisterSingleMessage)
        Me.TabPage11.Location = New System.Drawing.Point(4, 22)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage11.Size = New System.Drawing.Size(810, 474)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Text = "Register data"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'rbtRegisterDataUnknown
        '
        Me.rbtRegisterDataUnknown.AutoSize = True
        Me.rbtRegisterDataUnknown.Checked = True
        Me.rbtRegisterDataUnknown.Location = New System.Drawing.Point(399, 47)
        Me.rbtRegisterDataUnknown.Name = "rbtRegisterDataUnknown"
        Me.rbtRegisterDataUnknown.Size = New System.Drawing.Size(71, 17)
        Me.rbtRegisterDataUnknown.TabIndex = 16
        Me.rbtRegisterDataUnknown.TabStop = True
        Me.rbtRegisterDataUnknown.Text = "Unknown"
        Me.rbtRegisterDataUnknown.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(312, 27)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(81, 13)
        Me.Label62.TabIndex = 15
        Me.Label62.Text = "Patient consent"
        '
        'rbtRegisterDataPatientConsentNo
        '
        Me.rbtRegisterDataPatientConsentNo.AutoSize = True
        Me.rbtRegisterDataPatientConsentNo.Location = New System.Drawing.Point(399, 28)
        Me.rbtRegisterDataPatientConsentNo.Name = "rbtRegisterDataPatientConsentNo"
        Me.rbtRegisterDataPatientConsentNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtRegisterDataPatientConsentNo.TabIndex = 14
        Me.rbtRegisterDataPatientConsentNo.Text = "No"
        Me.rbtRegisterDataPatientConsentNo.UseVisualStyleBackColor = True
        '
        'rbtRegisterPatientConsentYes
        '
        Me.rbtRegisterPatientConsentYes.AutoSize = True
        Me.rbtRegisterPatientConsentYes.Location = New System.Drawing.Point(399, 10)
        Me.rbtRegisterPatientConsentYes.Name = "rbtRegisterPatientConsentYes"
        Me.rbtRegisterPatientConsentYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtRegisterPatientConsentYes.TabIndex = 13
        Me.rbtRegisterPatientConsentYes.Text = "Yes"
        Me.rbtRegisterPatientConsentYes.UseVisualStyleBackColor = True
        '
        'chkRegisterRequestPatientSignature
        '
        Me.chkRegisterRequestPatientSignature.AutoSize = True
        Me.chkRegisterRequestPatientSignature.Location = New System.Drawing.Point(159, 23)
        Me.chkRegisterRequestPatientSignature.Name = "chkRegisterRequestPatientSignature"
        Me.chkRegisterRequestPatientSignature.Size = New System.Drawing.Size(147, 17)
        Me.chkRegisterRequestPatientSignature.TabIndex = 11
        Me.chkRegisterRequestPatientSignature.Text = "Request patient signature"
        Me.chkRegisterRequestPatientSignature.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(10, 23)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(24, 13)
        Me.Label45.TabIndex = 10
        Me.Label45.Text = "TIP"
        '
        'txtRegisterTip
        '
        Me.txtRegisterTip.Location = New System.Drawing.Point(39, 20)
        Me.txtRegisterTip.Name = "txtRegisterTip"
        Me.txtRegisterTip.Size = New System.Drawing.Size(100, 20)
        Me.txtRegisterTip.TabIndex = 9
        Me.txtRegisterTip.Text = "0406753266"
        '
        'btnGfdDppRegisterData
        '
        Me.btnGfdDppRegisterData.Location = New System.Drawing.Point(509, 28)
        Me.btnGfdDppRegisterData.Name = "btnGfdDppRegisterData"
        Me.btnGfdDppRegisterData.Size = New System.Drawing.Size(86, 23)
        Me.btnGfdDppRegisterData.TabIndex = 8
        Me.btnGfdDppRegisterData.Text = "Register"
        Me.btnGfdDppRegisterData.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 258)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(58, 13)
        Me.Label36.TabIndex = 7
        Me.Label36.Text = "Response:"
        '
        'txtRegisterResponse
        '
        Me.txtRegisterResponse.Location = New System.Drawing.Point(3, 274)
        Me.txtRegisterResponse.Name = "txtRegisterResponse"
        Me.txtRegisterResponse.Size = New System.Drawing.Size(798, 179)
        Me.txtRegisterResponse.TabIndex = 6
        Me.txtRegisterResponse.Text = ""
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 60)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(84, 13)
        Me.Label33.TabIndex = 5
        Me.Label33.Text = "Single message:"
        '
        'txtRegisterSingleMessage
        '
        Me.txtRegisterSingleMessage.Location = New System.Drawing.Point(6, 76)
        Me.txtRegisterSingleMessage.Name = "txtRegisterSingleMessage"
        Me.txtRegisterSingleMessage.Size = New System.Drawing.Size(798, 179)
        Me.txtRegisterSingleMessage.TabIndex = 4
        Me.txtRegisterSingleMessage.Text = resources.GetString("txtRegisterSingleMessage.Text")
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.rbtGetDataTherapeuticalRelationShipUnknown)
        Me.TabPage12.Controls.Add(Me.Label65)
        Me.TabPage12.Controls.Add(Me.rbtGetDataTherapeuticalRelationShipNo)
        Me.TabPage12.Controls.Add(Me.rbtGetDataTherapeuticalRelationShipYes)
        Me.TabPage12.Controls.Add(Me.Label61)
        Me.TabPage12.Controls.Add(Me.txtGetDataDateRange)
        Me.TabPage12.Controls.Add(Me.chkExcludeOwnData)
        Me.TabPage12.Controls.Add(Me.Label60)
        Me.TabPage12.Controls.Add(Me.txtGetDataDataType)
        Me.TabPage12.Controls.Add(Me.Label46)
        Me.TabPage12.Controls.Add(Me.txtGetDataPatientId)
        Me.TabPage12.Controls.Add(Me.Label59)
        Me.TabPage12.Controls.Add(Me.txtGetDataPatientIdType)
        Me.TabPage12.Controls.Add(Me.chkGetDataRequestPatientSignature)
        Me.TabPage12.Controls.Add(Me.Label41)
        Me.TabPage12.Controls.Add(Me.txtGetDataLocalData)
        Me.TabPage12.Controls.Add(Me.btnGetData)
        Me.TabPage12.Controls.Add(Me.Label37)
        Me.TabPage12.Controls.Add(Me.txtGetDataResponse)
        Me.TabPage12.Location = New System.Drawing.Point(4, 22)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage12.Size = New System.Drawing.Size(810, 474)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Text = "Get data"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'rbtGetDataTherapeuticalRelationShipUnknown
        '
        Me.rbtGetDataTherapeuticalRelationShipUnknown.AutoSize = True
        Me.rbtGetDataTherapeuticalRelationShipUnknown.Checked = True
        Me.rbtGetDataTherapeuticalRelationShipUnknown.Location = New System.Drawing.Point(719, 44)
        Me.rbtGetDataTherapeuticalRelationShipUnknown.Name = "rbtGetDataTherapeuticalRelationShipUnknown"
        Me.rbtGetDataTherapeuticalRelationShipUnknown.Size = New System.Drawing.Size(71, 17)
        Me.rbtGetDataTherapeuticalRelationShipUnknown.TabIndex = 32
        Me.rbtGetDataTherapeuticalRelationShipUnknown.TabStop = True
        Me.rbtGetDataTherapeuticalRelationShipUnknown.Text = "Unknown"
        Me.rbtGetDataTherapeuticalRelationShipUnknown.UseVisualStyleBackColor = True
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(585, 27)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(128, 13)
        Me.Label65.TabIndex = 31
        Me.Label65.Text = "Therapeutical relationship"
        '
        'rbtGetDataTherapeuticalRelationShipNo
        '
        Me.rbtGetDataTherapeuticalRelationShipNo.AutoSize = True
        Me.rbtGetDataTherapeuticalRelationShipNo.Location = New System.Drawing.Point(719, 25)
        Me.rbtGetDataTherapeuticalRelationShipNo.Name = "rbtGetDataTherapeuticalRelationShipNo"
        Me.rbtGetDataTherapeuticalRelationShipNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtGetDataTherapeuticalRelationShipNo.TabIndex = 30
        Me.rbtGetDataTherapeuticalRelationShipNo.Text = "No"
        Me.rbtGetDataTherapeuticalRelationShipNo.UseVisualStyleBackColor = True
        '
        'rbtGetDataTherapeuticalRelationShipYes
        '
        Me.rbtGetDataTherapeuticalRelationShipYes.AutoSize = True
        Me.rbtGetDataTherapeuticalRelationShipYes.Location = New System.Drawing.Point(719, 7)
        Me.rbtGetDataTherapeuticalRelationShipYes.Name = "rbtGetDataTherapeuticalRelationShipYes"
        Me.rbtGetDataTherapeuticalRelationShipYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtGetDataTherapeuticalRelationShipYes.TabIndex = 29
        Me.rbtGetDataTherapeuticalRelationShipYes.Text = "Yes"
        Me.rbtGetDataTherapeuticalRelationShipYes.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(212, 40)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(60, 13)
        Me.Label61.TabIndex = 28
        Me.Label61.Text = "Date range"
        '
        'txtGetDataDateRange
        '
        Me.txtGetDataDateRange.Location = New System.Drawing.Point(292, 37)
        Me.txtGetDataDateRange.Name = "txtGetDataDateRange"
        Me.txtGetDataDateRange.Size = New System.Drawing.Size(121, 20)
        Me.txtGetDataDateRange.TabIndex = 27
        Me.txtGetDataDateRange.Text = "DEFAULT"
        '
        'chkExcludeOwnData
        '
        Me.chkExcludeOwnData.AutoSize = True
        Me.chkExcludeOwnData.Location = New System.Drawing.Point(419, 40)
        Me.chkExcludeOwnData.Name = "chkExcludeOwnData"
        Me.chkExcludeOwnData.Size = New System.Drawing.Size(111, 17)
        Me.chkExcludeOwnData.TabIndex = 26
        Me.chkExcludeOwnData.Text = "Exclude own data"
        Me.chkExcludeOwnData.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(212, 10)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(53, 13)
        Me.Label60.TabIndex = 25
        Me.Label60.Text = "Data type"
        '
        'txtGetDataDataType
        '
        Me.txtGetDataDataType.Location = New System.Drawing.Point(292, 7)
        Me.txtGetDataDataType.Name = "txtGetDataDataType"
        Me.txtGetDataDataType.Size = New System.Drawing.Size(121, 20)
        Me.txtGetDataDataType.TabIndex = 24
        Me.txtGetDataDataType.Text = "MEDICATIONHISTORY"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(6, 40)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(51, 13)
        Me.Label46.TabIndex = 23
        Me.Label46.Text = "Patient id"
        '
        'txtGetDataPatientId
        '
        Me.txtGetDataPatientId.Location = New System.Drawing.Point(86, 37)
        Me.txtGetDataPatientId.Name = "txtGetDataPatientId"
        Me.txtGetDataPatientId.Size = New System.Drawing.Size(100, 20)
        Me.txtGetDataPatientId.TabIndex = 22
        Me.txtGetDataPatientId.Text = "81112623980"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(6, 10)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(74, 13)
        Me.Label59.TabIndex = 21
        Me.Label59.Text = "Patient id type"
        '
        'txtGetDataPatientIdType
        '
        Me.txtGetDataPatientIdType.Location = New System.Drawing.Point(86, 7)
        Me.txtGetDataPatientIdType.Name = "txtGetDataPatientIdType"
        Me.txtGetDataPatientIdType.Size = New System.Drawing.Size(100, 20)
        Me.txtGetDataPatientIdType.TabIndex = 20
        Me.txtGetDataPatientIdType.Text = "INSS"
        '
        'chkGetDataRequestPatientSignature
        '
        Me.chkGetDataRequestPatientSignature.AutoSize = True
        Me.chkGetDataRequestPatientSignature.Location = New System.Drawing.Point(419, 9)
        Me.chkGetDataRequestPatientSignature.Name = "chkGetDataRequestPatientSignature"
        Me.chkGetDataRequestPatientSignature.Size = New System.Drawing.Size(147, 17)
        Me.chkGetDataRequestPatientSignature.TabIndex = 15
        Me.chkGetDataRequestPatientSignature.Text = "Request patient signature"
        Me.chkGetDataRequestPatientSignature.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(6, 89)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(60, 13)
        Me.Label41.TabIndex = 12
        Me.Label41.Text = "Local data:"
        '
        'txtGetDataLocalData
        '
        Me.txtGetDataLocalData.Location = New System.Drawing.Point(9, 105)
        Me.txtGetDataLocalData.Name = "txtGetDataLocalData"
        Me.txtGetDataLocalData.Size = New System.Drawing.Size(798, 179)
        Me.txtGetDataLocalData.TabIndex = 11
        Me.txtGetDataLocalData.Text = resources.GetString("txtGetDataLocalData.Text")
        '
        'btnGetData
        '
        Me.btnGetData.Location = New System.Drawing.Point(702, 76)
        Me.btnGetData.Name = "btnGetData"
        Me.btnGetData.Size = New System.Drawing.Size(86, 23)
        Me.btnGetData.TabIndex = 10
        Me.btnGetData.Text = "Get"
        Me.btnGetData.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 287)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(58, 13)
        Me.Label37.TabIndex = 9
        Me.Label37.Text = "Response:"
        '
        'txtGetDataResponse
        '
        Me.txtGetDataResponse.Location = New System.Drawing.Point(6, 304)
        Me.txtGetDataResponse.Name = "txtGetDataResponse"
        Me.txtGetDataResponse.Size = New System.Drawing.Size(798, 157)
        Me.txtGetDataResponse.TabIndex = 8
        Me.txtGetDataResponse.Text = ""
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.rbtUpdatePatientConsentUnknown)
        Me.TabPage14.Controls.Add(Me.Label63)
        Me.TabPage14.Controls.Add(Me.rbtUpdatePatientConsentNo)
        Me.TabPage14.Controls.Add(Me.rbtUpdatePatientConsentYes)
        Me.TabPage14.Controls.Add(Me.chkUpdateRequestPatientSignature)
        Me.TabPage14.Controls.Add(Me.Label47)
        Me.TabPage14.Controls.Add(Me.txtUpdateTip)
        Me.TabPage14.Controls.Add(Me.cmdUpdate)
        Me.TabPage14.Controls.Add(Me.Label38)
        Me.TabPage14.Controls.Add(Me.txtUpdateDataResponse)
        Me.TabPage14.Controls.Add(Me.Label39)
        Me.TabPage14.Controls.Add(Me.txtUpdateSingleMessage)
        Me.TabPage14.Location = New System.Drawing.Point(4, 22)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(810, 474)
        Me.TabPage14.TabIndex = 3
        Me.TabPage14.Text = "Update data"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'rbtUpdatePatientConsentUnknown
        '
        Me.rbtUpdatePatientConsentUnknown.AutoSize = True
        Me.rbtUpdatePatientConsentUnknown.Checked = True
        Me.rbtUpdatePatientConsentUnknown.Location = New System.Drawing.Point(401, 46)
        Me.rbtUpdatePatientConsentUnknown.Name = "rbtUpdatePatientConsentUnknown"
        Me.rbtUpdatePatientConsentUnknown.Size = New System.Drawing.Size(71, 17)
        Me.rbtUpdatePatientConsentUnknown.TabIndex = 23
        Me.rbtUpdatePatientConsentUnknown.TabStop = True
        Me.rbtUpdatePatientConsentUnknown.Text = "Unknown"
        Me.rbtUpdatePatientConsentUnknown.UseVisualStyleBackColor = True
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(314, 26)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(81, 13)
        Me.Label63.TabIndex = 22
        Me.Label63.Text = "Patient consent"
        '
        'rbtUpdatePatientConsentNo
        '
        Me.rbtUpdatePatientConsentNo.AutoSize = True
        Me.rbtUpdatePatientConsentNo.Location = New System.Drawing.Point(401, 27)
        Me.rbtUpdatePatientConsentNo.Name = "rbtUpdatePatientConsentNo"
        Me.rbtUpdatePatientConsentNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtUpdatePatientConsentNo.TabIndex = 21
        Me.rbtUpdatePatientConsentNo.Text = "No"
        Me.rbtUpdatePatientConsentNo.UseVisualStyleBackColor = True
        '
        'rbtUpdatePatientConsentYes
        '
        Me.rbtUpdatePatientConsentYes.AutoSize = True
        Me.rbtUpdatePatientConsentYes.Location = New System.Drawing.Point(401, 9)
        Me.rbtUpdatePatientConsentYes.Name = "rbtUpdatePatientConsentYes"
        Me.rbtUpdatePatientConsentYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtUpdatePatientConsentYes.TabIndex = 20
        Me.rbtUpdatePatientConsentYes.Text = "Yes"
        Me.rbtUpdatePatientConsentYes.UseVisualStyleBackColor = True
        '
        'chkUpdateRequestPatientSignature
        '
        Me.chkUpdateRequestPatientSignature.AutoSize = True
        Me.chkUpdateRequestPatientSignature.Location = New System.Drawing.Point(161, 24)
        Me.chkUpdateRequestPatientSignature.Name = "chkUpdateRequestPatientSignature"
        Me.chkUpdateRequestPatientSignature.Size = New System.Drawing.Size(147, 17)
        Me.chkUpdateRequestPatientSignature.TabIndex = 19
        Me.chkUpdateRequestPatientSignature.Text = "Request patient signature"
        Me.chkUpdateRequestPatientSignature.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(15, 25)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(24, 13)
        Me.Label47.TabIndex = 18
        Me.Label47.Text = "TIP"
        '
        'txtUpdateTip
        '
        Me.txtUpdateTip.Location = New System.Drawing.Point(44, 22)
        Me.txtUpdateTip.Name = "txtUpdateTip"
        Me.txtUpdateTip.Size = New System.Drawing.Size(100, 20)
        Me.txtUpdateTip.TabIndex = 17
        Me.txtUpdateTip.Text = "0406753266"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(499, 24)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(86, 23)
        Me.cmdUpdate.TabIndex = 13
        Me.cmdUpdate.Text = "Update"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(5, 260)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(58, 13)
        Me.Label38.TabIndex = 12
        Me.Label38.Text = "Response:"
        '
        'txtUpdateDataResponse
        '
        Me.txtUpdateDataResponse.Location = New System.Drawing.Point(5, 276)
        Me.txtUpdateDataResponse.Name = "txtUpdateDataResponse"
        Me.txtUpdateDataResponse.Size = New System.Drawing.Size(798, 179)
        Me.txtUpdateDataResponse.TabIndex = 11
        Me.txtUpdateDataResponse.Text = ""
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(8, 62)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(84, 13)
        Me.Label39.TabIndex = 10
        Me.Label39.Text = "Single message:"
        '
        'txtUpdateSingleMessage
        '
        Me.txtUpdateSingleMessage.Location = New System.Drawing.Point(8, 78)
        Me.txtUpdateSingleMessage.Name = "txtUpdateSingleMessage"
        Me.txtUpdateSingleMessage.Size = New System.Drawing.Size(798, 179)
        Me.txtUpdateSingleMessage.TabIndex = 9
        Me.txtUpdateSingleMessage.Text = resources.GetString("txtUpdateSingleMessage.Text")
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.rbtRevokePatientConsentUnknown)
        Me.TabPage15.Controls.Add(Me.Label64)
        Me.TabPage15.Controls.Add(Me.rbtRevokePatientConsentNo)
        Me.TabPage15.Controls.Add(Me.rbtRevokePatientConsentYes)
        Me.TabPage15.Controls.Add(Me.chkRevokeRequestPatientSignature)
        Me.TabPage15.Controls.Add(Me.Label48)
        Me.TabPage15.Controls.Add(Me.txtRevokeTip)
        Me.TabPage15.Controls.Add(Me.btnGfdDppRevoke)
        Me.TabPage15.Controls.Add(Me.Label44)
        Me.TabPage15.Controls.Add(Me.txtRevokeSingleMessage)
        Me.TabPage15.Location = New System.Drawing.Point(4, 22)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(810, 474)
        Me.TabPage15.TabIndex = 4
        Me.TabPage15.Text = "Revoke data"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'rbtRevokePatientConsentUnknown
        '
        Me.rbtRevokePatientConsentUnknown.AutoSize = True
        Me.rbtRevokePatientConsentUnknown.Checked = True
        Me.rbtRevokePatientConsentUnknown.Location = New System.Drawing.Point(394, 42)
        Me.rbtRevokePatientConsentUnknown.Name = "rbtRevokePatientConsentUnknown"
        Me.rbtRevokePatientConsentUnknown.Size = New System.Drawing.Size(71, 17)
        Me.rbtRevokePatientConsentUnknown.TabIndex = 27
        Me.rbtRevokePatientConsentUnknown.TabStop = True
        Me.rbtRevokePatientConsentUnknown.Text = "Unknown"
        Me.rbtRevokePatientConsentUnknown.UseVisualStyleBackColor = True
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(307, 22)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(81, 13)
        Me.Label64.TabIndex = 26
        Me.Label64.Text = "Patient consent"
        '
        'rbtRevokePatientConsentNo
        '
        Me.rbtRevokePatientConsentNo.AutoSize = True
        Me.rbtRevokePatientConsentNo.Location = New System.Drawing.Point(394, 23)
        Me.rbtRevokePatientConsentNo.Name = "rbtRevokePatientConsentNo"
        Me.rbtRevokePatientConsentNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtRevokePatientConsentNo.TabIndex = 25
        Me.rbtRevokePatientConsentNo.Text = "No"
        Me.rbtRevokePatientConsentNo.UseVisualStyleBackColor = True
        '
        'rbtRevokePatientConsentYes
        '
        Me.rbtRevokePatientConsentYes.AutoSize = True
        Me.rbtRevokePatientConsentYes.Location = New System.Drawing.Point(394, 5)
        Me.rbtRevokePatientConsentYes.Name = "rbtRevokePatientConsentYes"
        Me.rbtRevokePatientConsentYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtRevokePatientConsentYes.TabIndex = 24
        Me.rbtRevokePatientConsentYes.Text = "Yes"
        Me.rbtRevokePatientConsentYes.UseVisualStyleBackColor = True
        '
        'chkRevokeRequestPatientSignature
        '
        Me.chkRevokeRequestPatientSignature.AutoSize = True
        Me.chkRevokeRequestPatientSignature.Location = New System.Drawing.Point(156, 19)
        Me.chkRevokeRequestPatientSignature.Name = "chkRevokeRequestPatientSignature"
        Me.chkRevokeRequestPatientSignature.Size = New System.Drawing.Size(147, 17)
        Me.chkRevokeRequestPatientSignature.TabIndex = 23
        Me.chkRevokeRequestPatientSignature.Text = "Request patient signature"
        Me.chkRevokeRequestPatientSignature.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(7, 19)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(24, 13)
        Me.Label48.TabIndex = 22
        Me.Label48.Text = "TIP"
        '
        'txtRevokeTip
        '
        Me.txtRevokeTip.Location = New System.Drawing.Point(36, 16)
        Me.txtRevokeTip.Name = "txtRevokeTip"
        Me.txtRevokeTip.Size = New System.Drawing.Size(100, 20)
        Me.txtRevokeTip.TabIndex = 21
        Me.txtRevokeTip.Text = "0406753266"
        '
        'btnGfdDppRevoke
        '
        Me.btnGfdDppRevoke.Location = New System.Drawing.Point(478, 14)
        Me.btnGfdDppRevoke.Name = "btnGfdDppRevoke"
        Me.btnGfdDppRevoke.Size = New System.Drawing.Size(86, 23)
        Me.btnGfdDppRevoke.TabIndex = 16
        Me.btnGfdDppRevoke.Text = "Revoke"
        Me.btnGfdDppRevoke.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(2, 55)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(84, 13)
        Me.Label44.TabIndex = 15
        Me.Label44.Text = "Single message:"
        '
        'txtRevokeSingleMessage
        '
        Me.txtRevokeSingleMessage.Location = New System.Drawing.Point(2, 71)
        Me.txtRevokeSingleMessage.Name = "txtRevokeSingleMessage"
        Me.txtRevokeSingleMessage.Size = New System.Drawing.Size(798, 371)
        Me.txtRevokeSingleMessage.TabIndex = 14
        Me.txtRevokeSingleMessage.Text = resources.GetString("txtRevokeSingleMessage.Text")
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown)
        Me.TabPage16.Controls.Add(Me.Label66)
        Me.TabPage16.Controls.Add(Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo)
        Me.TabPage16.Controls.Add(Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes)
        Me.TabPage16.Controls.Add(Me.chkGetPharmacyDetailsRequestPatientSignature)
        Me.TabPage16.Controls.Add(Me.Label53)
        Me.TabPage16.Controls.Add(Me.txtGetPharmacyDetailsMotivation)
        Me.TabPage16.Controls.Add(Me.Label52)
        Me.TabPage16.Controls.Add(Me.txtGetPharmacyDetailsMotivationType)
        Me.TabPage16.Controls.Add(Me.Label51)
        Me.TabPage16.Controls.Add(Me.txtGetPharmacyDetailsDGuid)
        Me.TabPage16.Controls.Add(Me.Label50)
        Me.TabPage16.Controls.Add(Me.txtGetPharmacyDetailsPatientId)
        Me.TabPage16.Controls.Add(Me.Label49)
        Me.TabPage16.Controls.Add(Me.txtGetPharmacyDetailsPatientIdType)
        Me.TabPage16.Controls.Add(Me.btnGetPharmacyDetails)
        Me.TabPage16.Controls.Add(Me.Label42)
        Me.TabPage16.Controls.Add(Me.txtGetPharmacyDetailsResponse)
        Me.TabPage16.Location = New System.Drawing.Point(4, 22)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(810, 474)
        Me.TabPage16.TabIndex = 5
        Me.TabPage16.Text = "Get pharmacy details"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown
        '
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.AutoSize = True
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.Checked = True
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.Location = New System.Drawing.Point(700, 45)
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.Name = "rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown"
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.Size = New System.Drawing.Size(71, 17)
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.TabIndex = 36
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.TabStop = True
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.Text = "Unknown"
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipUnknown.UseVisualStyleBackColor = True
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(566, 28)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(128, 13)
        Me.Label66.TabIndex = 35
        Me.Label66.Text = "Therapeutical relationship"
        '
        'rbtGetPharmacyDetailsTherapeuticalRelationShipNo
        '
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo.AutoSize = True
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo.Location = New System.Drawing.Point(700, 26)
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo.Name = "rbtGetPharmacyDetailsTherapeuticalRelationShipNo"
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo.TabIndex = 34
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo.Text = "No"
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipNo.UseVisualStyleBackColor = True
        '
        'rbtGetPharmacyDetailsTherapeuticalRelationShipYes
        '
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes.AutoSize = True
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes.Location = New System.Drawing.Point(700, 8)
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes.Name = "rbtGetPharmacyDetailsTherapeuticalRelationShipYes"
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes.TabIndex = 33
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes.Text = "Yes"
        Me.rbtGetPharmacyDetailsTherapeuticalRelationShipYes.UseVisualStyleBackColor = True
        '
        'chkGetPharmacyDetailsRequestPatientSignature
        '
        Me.chkGetPharmacyDetailsRequestPatientSignature.AutoSize = True
        Me.chkGetPharmacyDetailsRequestPatientSignature.Location = New System.Drawing.Point(413, 27)
        Me.chkGetPharmacyDetailsRequestPatientSignature.Name = "chkGetPharmacyDetailsRequestPatientSignature"
        Me.chkGetPharmacyDetailsRequestPatientSignature.Size = New System.Drawing.Size(147, 17)
        Me.chkGetPharmacyDetailsRequestPatientSignature.TabIndex = 26
        Me.chkGetPharmacyDetailsRequestPatientSignature.Text = "Request patient signature"
        Me.chkGetPharmacyDetailsRequestPatientSignature.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(3, 78)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(56, 13)
        Me.Label53.TabIndex = 25
        Me.Label53.Text = "Motivation"
        '
        'txtGetPharmacyDetailsMotivation
        '
        Me.txtGetPharmacyDetailsMotivation.Location = New System.Drawing.Point(6, 105)
        Me.txtGetPharmacyDetailsMotivation.Name = "txtGetPharmacyDetailsMotivation"
        Me.txtGetPharmacyDetailsMotivation.Size = New System.Drawing.Size(798, 120)
        Me.txtGetPharmacyDetailsMotivation.TabIndex = 24
        Me.txtGetPharmacyDetailsMotivation.Text = "This is the motivation"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(210, 43)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(79, 13)
        Me.Label52.TabIndex = 23
        Me.Label52.Text = "Motivation type"
        '
        'txtGetPharmacyDetailsMotivationType
        '
        Me.txtGetPharmacyDetailsMotivationType.Location = New System.Drawing.Point(290, 40)
        Me.txtGetPharmacyDetailsMotivationType.Name = "txtGetPharmacyDetailsMotivationType"
        Me.txtGetPharmacyDetailsMotivationType.Size = New System.Drawing.Size(100, 20)
        Me.txtGetPharmacyDetailsMotivationType.TabIndex = 22
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(210, 13)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(45, 13)
        Me.Label51.TabIndex = 21
        Me.Label51.Text = "D-GUID"
        '
        'txtGetPharmacyDetailsDGuid
        '
        Me.txtGetPharmacyDetailsDGuid.Location = New System.Drawing.Point(290, 10)
        Me.txtGetPharmacyDetailsDGuid.Name = "txtGetPharmacyDetailsDGuid"
        Me.txtGetPharmacyDetailsDGuid.Size = New System.Drawing.Size(100, 20)
        Me.txtGetPharmacyDetailsDGuid.TabIndex = 20
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(19, 43)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(51, 13)
        Me.Label50.TabIndex = 19
        Me.Label50.Text = "Patient id"
        '
        'txtGetPharmacyDetailsPatientId
        '
        Me.txtGetPharmacyDetailsPatientId.Location = New System.Drawing.Point(99, 40)
        Me.txtGetPharmacyDetailsPatientId.Name = "txtGetPharmacyDetailsPatientId"
        Me.txtGetPharmacyDetailsPatientId.Size = New System.Drawing.Size(100, 20)
        Me.txtGetPharmacyDetailsPatientId.TabIndex = 18
        Me.txtGetPharmacyDetailsPatientId.Text = "81112623980"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(19, 13)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(74, 13)
        Me.Label49.TabIndex = 17
        Me.Label49.Text = "Patient id type"
        '
        'txtGetPharmacyDetailsPatientIdType
        '
        Me.txtGetPharmacyDetailsPatientIdType.Location = New System.Drawing.Point(99, 10)
        Me.txtGetPharmacyDetailsPatientIdType.Name = "txtGetPharmacyDetailsPatientIdType"
        Me.txtGetPharmacyDetailsPatientIdType.Size = New System.Drawing.Size(100, 20)
        Me.txtGetPharmacyDetailsPatientIdType.TabIndex = 16
        Me.txtGetPharmacyDetailsPatientIdType.Text = "INSS"
        '
        'btnGetPharmacyDetails
        '
        Me.btnGetPharmacyDetails.Location = New System.Drawing.Point(689, 68)
        Me.btnGetPharmacyDetails.Name = "btnGetPharmacyDetails"
        Me.btnGetPharmacyDetails.Size = New System.Drawing.Size(86, 23)
        Me.btnGetPharmacyDetails.TabIndex = 15
        Me.btnGetPharmacyDetails.Text = "Get"
        Me.btnGetPharmacyDetails.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(3, 228)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(58, 13)
        Me.Label42.TabIndex = 14
        Me.Label42.Text = "Response:"
        '
        'txtGetPharmacyDetailsResponse
        '
        Me.txtGetPharmacyDetailsResponse.Location = New System.Drawing.Point(6, 255)
        Me.txtGetPharmacyDetailsResponse.Name = "txtGetPharmacyDetailsResponse"
        Me.txtGetPharmacyDetailsResponse.Size = New System.Drawing.Size(798, 208)
        Me.txtGetPharmacyDetailsResponse.TabIndex = 13
        Me.txtGetPharmacyDetailsResponse.Text = ""
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.Label54)
        Me.TabPage17.Controls.Add(Me.txtGetStatusMessagesSguid)
        Me.TabPage17.Controls.Add(Me.Label55)
        Me.TabPage17.Controls.Add(Me.txtGetStatusMessagesDguid)
        Me.TabPage17.Controls.Add(Me.btnGetStatusMessages)
        Me.TabPage17.Controls.Add(Me.Label43)
        Me.TabPage17.Controls.Add(Me.txtGetStatusMessagesResponse)
        Me.TabPage17.Location = New System.Drawing.Point(4, 22)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(810, 474)
        Me.TabPage17.TabIndex = 6
        Me.TabPage17.Text = "Get status messages"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(17, 18)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(44, 13)
        Me.Label54.TabIndex = 27
        Me.Label54.Text = "S-GUID"
        '
        'txtGetStatusMessagesSguid
        '
        Me.txtGetStatusMessagesSguid.Location = New System.Drawing.Point(76, 15)
        Me.txtGetStatusMessagesSguid.Name = "txtGetStatusMessagesSguid"
        Me.txtGetStatusMessagesSguid.Size = New System.Drawing.Size(100, 20)
        Me.txtGetStatusMessagesSguid.TabIndex = 26
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(17, 41)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(45, 13)
        Me.Label55.TabIndex = 25
        Me.Label55.Text = "D-GUID"
        '
        'txtGetStatusMessagesDguid
        '
        Me.txtGetStatusMessagesDguid.Location = New System.Drawing.Point(75, 38)
        Me.txtGetStatusMessagesDguid.Name = "txtGetStatusMessagesDguid"
        Me.txtGetStatusMessagesDguid.Size = New System.Drawing.Size(100, 20)
        Me.txtGetStatusMessagesDguid.TabIndex = 24
        '
        'btnGetStatusMessages
        '
        Me.btnGetStatusMessages.Location = New System.Drawing.Point(218, 24)
        Me.btnGetStatusMessages.Name = "btnGetStatusMessages"
        Me.btnGetStatusMessages.Size = New System.Drawing.Size(86, 23)
        Me.btnGetStatusMessages.TabIndex = 18
        Me.btnGetStatusMessages.Text = "Get"
        Me.btnGetStatusMessages.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(3, 72)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(58, 13)
        Me.Label43.TabIndex = 17
        Me.Label43.Text = "Response:"
        '
        'txtGetStatusMessagesResponse
        '
        Me.txtGetStatusMessagesResponse.Location = New System.Drawing.Point(6, 88)
        Me.txtGetStatusMessagesResponse.Name = "txtGetStatusMessagesResponse"
        Me.txtGetStatusMessagesResponse.Size = New System.Drawing.Size(798, 369)
        Me.txtGetStatusMessagesResponse.TabIndex = 16
        Me.txtGetStatusMessagesResponse.Text = ""
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.rbtGetDataTypesTherapeuticalRelationShipUnknown)
        Me.TabPage1.Controls.Add(Me.Label67)
        Me.TabPage1.Controls.Add(Me.rbtGetDataTypesTherapeuticalRelationShipNo)
        Me.TabPage1.Controls.Add(Me.rbtGetDataTypesTherapeuticalRelationShipYes)
        Me.TabPage1.Controls.Add(Me.Label57)
        Me.TabPage1.Controls.Add(Me.txtGetDataTypesPatientId)
        Me.TabPage1.Controls.Add(Me.Label58)
        Me.TabPage1.Controls.Add(Me.txtGetDataTypesPatientIdType)
        Me.TabPage1.Controls.Add(Me.btnGetDataTypes)
        Me.TabPage1.Controls.Add(Me.Label56)
        Me.TabPage1.Controls.Add(Me.txtGetDataTypesResponse)
        Me.TabPage1.Controls.Add(Me.chkGetDataTypesRequestPatientSignature)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(810, 474)
        Me.TabPage1.TabIndex = 7
        Me.TabPage1.Text = "Get data types"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'rbtGetDataTypesTherapeuticalRelationShipUnknown
        '
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.AutoSize = True
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.Checked = True
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.Location = New System.Drawing.Point(514, 48)
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.Name = "rbtGetDataTypesTherapeuticalRelationShipUnknown"
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.Size = New System.Drawing.Size(71, 17)
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.TabIndex = 40
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.TabStop = True
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.Text = "Unknown"
        Me.rbtGetDataTypesTherapeuticalRelationShipUnknown.UseVisualStyleBackColor = True
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(380, 31)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(128, 13)
        Me.Label67.TabIndex = 39
        Me.Label67.Text = "Therapeutical relationship"
        '
        'rbtGetDataTypesTherapeuticalRelationShipNo
        '
        Me.rbtGetDataTypesTherapeuticalRelationShipNo.AutoSize = True
        Me.rbtGetDataTypesTherapeuticalRelationShipNo.Location = New System.Drawing.Point(514, 29)
        Me.rbtGetDataTypesTherapeuticalRelationShipNo.Name = "rbtGetDataTypesTherapeuticalRelationShipNo"
        Me.rbtGetDataTypesTherapeuticalRelationShipNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtGetDataTypesTherapeuticalRelationShipNo.TabIndex = 38
        Me.rbtGetDataTypesTherapeuticalRelationShipNo.Text = "No"
        Me.rbtGetDataTypesTherapeuticalRelationShipNo.UseVisualStyleBackColor = True
        '
        'rbtGetDataTypesTherapeuticalRelationShipYes
        '
        Me.rbtGetDataTypesTherapeuticalRelationShipYes.AutoSize = True
        Me.rbtGetDataTypesTherapeuticalRelationShipYes.Location = New System.Drawing.Point(514, 11)
        Me.rbtGetDataTypesTherapeuticalRelationShipYes.Name = "rbtGetDataTypesTherapeuticalRelationShipYes"
        Me.rbtGetDataTypesTherapeuticalRelationShipYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtGetDataTypesTherapeuticalRelationShipYes.TabIndex = 37
        Me.rbtGetDataTypesTherapeuticalRelationShipYes.Text = "Yes"
        Me.rbtGetDataTypesTherapeuticalRelationShipYes.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(11, 49)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(51, 13)
        Me.Label57.TabIndex = 36
        Me.Label57.Text = "Patient id"
        '
        'txtGetDataTypesPatientId
        '
        Me.txtGetDataTypesPatientId.Location = New System.Drawing.Point(91, 46)
        Me.txtGetDataTypesPatientId.Name = "txtGetDataTypesPatientId"
        Me.txtGetDataTypesPatientId.Size = New System.Drawing.Size(100, 20)
        Me.txtGetDataTypesPatientId.TabIndex = 35
        Me.txtGetDataTypesPatientId.Text = "81112623980"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(11, 19)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(74, 13)
        Me.Label58.TabIndex = 34
        Me.Label58.Text = "Patient id type"
        '
        'txtGetDataTypesPatientIdType
        '
        Me.txtGetDataTypesPatientIdType.Location = New System.Drawing.Point(91, 16)
        Me.txtGetDataTypesPatientIdType.Name = "txtGetDataTypesPatientIdType"
        Me.txtGetDataTypesPatientIdType.Size = New System.Drawing.Size(100, 20)
        Me.txtGetDataTypesPatientIdType.TabIndex = 33
        Me.txtGetDataTypesPatientIdType.Text = "INSS"
        '
        'btnGetDataTypes
        '
        Me.btnGetDataTypes.Location = New System.Drawing.Point(623, 39)
        Me.btnGetDataTypes.Name = "btnGetDataTypes"
        Me.btnGetDataTypes.Size = New System.Drawing.Size(86, 23)
        Me.btnGetDataTypes.TabIndex = 32
        Me.btnGetDataTypes.Text = "Get"
        Me.btnGetDataTypes.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(11, 83)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(58, 13)
        Me.Label56.TabIndex = 31
        Me.Label56.Text = "Response:"
        '
        'txtGetDataTypesResponse
        '
        Me.txtGetDataTypesResponse.Location = New System.Drawing.Point(8, 99)
        Me.txtGetDataTypesResponse.Name = "txtGetDataTypesResponse"
        Me.txtGetDataTypesResponse.Size = New System.Drawing.Size(798, 358)
        Me.txtGetDataTypesResponse.TabIndex = 30
        Me.txtGetDataTypesResponse.Text = ""
        '
        'chkGetDataTypesRequestPatientSignature
        '
        Me.chkGetDataTypesRequestPatientSignature.AutoSize = True
        Me.chkGetDataTypesRequestPatientSignature.Location = New System.Drawing.Point(229, 30)
        Me.chkGetDataTypesRequestPatientSignature.Name = "chkGetDataTypesRequestPatientSignature"
        Me.chkGetDataTypesRequestPatientSignature.Size = New System.Drawing.Size(147, 17)
        Me.chkGetDataTypesRequestPatientSignature.TabIndex = 28
        Me.chkGetDataTypesRequestPatientSignature.Text = "Request patient signature"
        Me.chkGetDataTypesRequestPatientSignature.UseVisualStyleBackColor = True
        '
        'TabPage21
        '
        Me.TabPage21.Controls.Add(Me.Label71)
        Me.TabPage21.Controls.Add(Me.txtGetArchivePrescriptionRid)
        Me.TabPage21.Controls.Add(Me.btnArchivePrescriptionMessages)
        Me.TabPage21.Controls.Add(Me.Label74)
        Me.TabPage21.Controls.Add(Me.txtGetArchivePrescriptionResponse)
        Me.TabPage21.Location = New System.Drawing.Point(4, 22)
        Me.TabPage21.Name = "TabPage21"
        Me.TabPage21.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage21.Size = New System.Drawing.Size(810, 474)
        Me.TabPage21.TabIndex = 8
        Me.TabPage21.Text = "Archive Prescription"
        Me.TabPage21.UseVisualStyleBackColor = True
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(18, 28)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(26, 13)
        Me.Label71.TabIndex = 34
        Me.Label71.Text = "RID"
        '
        'txtGetArchivePrescriptionRid
        '
        Me.txtGetArchivePrescriptionRid.Location = New System.Drawing.Point(77, 25)
        Me.txtGetArchivePrescriptionRid.Name = "txtGetArchivePrescriptionRid"
        Me.txtGetArchivePrescriptionRid.Size = New System.Drawing.Size(100, 20)
        Me.txtGetArchivePrescriptionRid.TabIndex = 33
        '
        'btnArchivePrescriptionMessages
        '
        Me.btnArchivePrescriptionMessages.Location = New System.Drawing.Point(220, 25)
        Me.btnArchivePrescriptionMessages.Name = "btnArchivePrescriptionMessages"
        Me.btnArchivePrescriptionMessages.Size = New System.Drawing.Size(86, 23)
        Me.btnArchivePrescriptionMessages.TabIndex = 30
        Me.btnArchivePrescriptionMessages.Text = "Archive"
        Me.btnArchivePrescriptionMessages.UseVisualStyleBackColor = True
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(5, 73)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(58, 13)
        Me.Label74.TabIndex = 29
        Me.Label74.Text = "Response:"
        '
        'txtGetArchivePrescriptionResponse
        '
        Me.txtGetArchivePrescriptionResponse.Location = New System.Drawing.Point(8, 89)
        Me.txtGetArchivePrescriptionResponse.Name = "txtGetArchivePrescriptionResponse"
        Me.txtGetArchivePrescriptionResponse.Size = New System.Drawing.Size(798, 369)
        Me.txtGetArchivePrescriptionResponse.TabIndex = 28
        Me.txtGetArchivePrescriptionResponse.Text = ""
        '
        'TabPage22
        '
        Me.TabPage22.Controls.Add(Me.Label78)
        Me.TabPage22.Controls.Add(Me.txtArchivePrescriptionCommentComments)
        Me.TabPage22.Controls.Add(Me.Label77)
        Me.TabPage22.Controls.Add(Me.txtArchivePrescriptionCommentRid)
        Me.TabPage22.Controls.Add(Me.btnArchivePrescriptionCommentMessages)
        Me.TabPage22.Controls.Add(Me.Label76)
        Me.TabPage22.Controls.Add(Me.txtAddArchivePrescriptionCommentResponse)
        Me.TabPage22.Location = New System.Drawing.Point(4, 22)
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage22.Size = New System.Drawing.Size(810, 474)
        Me.TabPage22.TabIndex = 9
        Me.TabPage22.Text = "Add archive comment"
        Me.TabPage22.UseVisualStyleBackColor = True
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(1, 39)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(59, 13)
        Me.Label78.TabIndex = 38
        Me.Label78.Text = "Comments:"
        '
        'txtArchivePrescriptionCommentComments
        '
        Me.txtArchivePrescriptionCommentComments.Location = New System.Drawing.Point(0, 55)
        Me.txtArchivePrescriptionCommentComments.Name = "txtArchivePrescriptionCommentComments"
        Me.txtArchivePrescriptionCommentComments.Size = New System.Drawing.Size(805, 168)
        Me.txtArchivePrescriptionCommentComments.TabIndex = 37
        Me.txtArchivePrescriptionCommentComments.Text = "This is an archive prescription comment"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(18, 15)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(26, 13)
        Me.Label77.TabIndex = 36
        Me.Label77.Text = "RID"
        '
        'txtArchivePrescriptionCommentRid
        '
        Me.txtArchivePrescriptionCommentRid.Location = New System.Drawing.Point(77, 6)
        Me.txtArchivePrescriptionCommentRid.Name = "txtArchivePrescriptionCommentRid"
        Me.txtArchivePrescriptionCommentRid.Size = New System.Drawing.Size(100, 20)
        Me.txtArchivePrescriptionCommentRid.TabIndex = 35
        '
        'btnArchivePrescriptionCommentMessages
        '
        Me.btnArchivePrescriptionCommentMessages.Location = New System.Drawing.Point(698, 229)
        Me.btnArchivePrescriptionCommentMessages.Name = "btnArchivePrescriptionCommentMessages"
        Me.btnArchivePrescriptionCommentMessages.Size = New System.Drawing.Size(86, 23)
        Me.btnArchivePrescriptionCommentMessages.TabIndex = 30
        Me.btnArchivePrescriptionCommentMessages.Text = "Add"
        Me.btnArchivePrescriptionCommentMessages.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(3, 255)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(58, 13)
        Me.Label76.TabIndex = 29
        Me.Label76.Text = "Response:"
        '
        'txtAddArchivePrescriptionCommentResponse
        '
        Me.txtAddArchivePrescriptionCommentResponse.Location = New System.Drawing.Point(3, 271)
        Me.txtAddArchivePrescriptionCommentResponse.Name = "txtAddArchivePrescriptionCommentResponse"
        Me.txtAddArchivePrescriptionCommentResponse.Size = New System.Drawing.Size(805, 200)
        Me.txtAddArchivePrescriptionCommentResponse.TabIndex = 28
        Me.txtAddArchivePrescriptionCommentResponse.Text = ""
        '
        'TabPage23
        '
        Me.TabPage23.Controls.Add(Me.Label75)
        Me.TabPage23.Controls.Add(Me.txtStoreDataEntriesRequest)
        Me.TabPage23.Controls.Add(Me.btnRegisterMedicationSchemeEntries)
        Me.TabPage23.Controls.Add(Me.Label73)
        Me.TabPage23.Controls.Add(Me.txtStoreDataEntriesResponse)
        Me.TabPage23.Location = New System.Drawing.Point(4, 22)
        Me.TabPage23.Name = "TabPage23"
        Me.TabPage23.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage23.Size = New System.Drawing.Size(810, 474)
        Me.TabPage23.TabIndex = 10
        Me.TabPage23.Text = "Register MedicationSchemeEntries"
        Me.TabPage23.UseVisualStyleBackColor = True
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(4, 25)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(155, 13)
        Me.Label75.TabIndex = 41
        Me.Label75.Text = "StoreDataEntriesRequest XML:"
        '
        'txtStoreDataEntriesRequest
        '
        Me.txtStoreDataEntriesRequest.Location = New System.Drawing.Point(3, 45)
        Me.txtStoreDataEntriesRequest.Name = "txtStoreDataEntriesRequest"
        Me.txtStoreDataEntriesRequest.Size = New System.Drawing.Size(805, 168)
        Me.txtStoreDataEntriesRequest.TabIndex = 40
        Me.txtStoreDataEntriesRequest.Text = resources.GetString("txtStoreDataEntriesRequest.Text")
        '
        'btnRegisterMedicationSchemeEntries
        '
        Me.btnRegisterMedicationSchemeEntries.Location = New System.Drawing.Point(701, 227)
        Me.btnRegisterMedicationSchemeEntries.Name = "btnRegisterMedicationSchemeEntries"
        Me.btnRegisterMedicationSchemeEntries.Size = New System.Drawing.Size(86, 23)
        Me.btnRegisterMedicationSchemeEntries.TabIndex = 39
        Me.btnRegisterMedicationSchemeEntries.Text = "Register"
        Me.btnRegisterMedicationSchemeEntries.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(3, 249)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(58, 13)
        Me.Label73.TabIndex = 31
        Me.Label73.Text = "Response:"
        '
        'txtStoreDataEntriesResponse
        '
        Me.txtStoreDataEntriesResponse.Location = New System.Drawing.Point(3, 265)
        Me.txtStoreDataEntriesResponse.Name = "txtStoreDataEntriesResponse"
        Me.txtStoreDataEntriesResponse.Size = New System.Drawing.Size(805, 200)
        Me.txtStoreDataEntriesResponse.TabIndex = 30
        Me.txtStoreDataEntriesResponse.Text = ""
        '
        'tabGetMedicationSchemeTimestamps
        '
        Me.tabGetMedicationSchemeTimestamps.Controls.Add(Me.labelRetrieveTimestampsRequest)
        Me.tabGetMedicationSchemeTimestamps.Controls.Add(Me.txtRetrieveTimestampsRequest)
        Me.tabGetMedicationSchemeTimestamps.Controls.Add(Me.btnGetMedicationSchemeTimestamps)
        Me.tabGetMedicationSchemeTimestamps.Controls.Add(Me.labelRetrieveTimestampsResponse)
        Me.tabGetMedicationSchemeTimestamps.Controls.Add(Me.txtRetrieveTimestampsResponse)
        Me.tabGetMedicationSchemeTimestamps.Location = New System.Drawing.Point(4, 22)
        Me.tabGetMedicationSchemeTimestamps.Name = "tabGetMedicationSchemeTimestamps"
        Me.tabGetMedicationSchemeTimestamps.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGetMedicationSchemeTimestamps.Size = New System.Drawing.Size(810, 474)
        Me.tabGetMedicationSchemeTimestamps.TabIndex = 11
        Me.tabGetMedicationSchemeTimestamps.Text = "Get MedicationSchemeTimestamps"
        Me.tabGetMedicationSchemeTimestamps.UseVisualStyleBackColor = True
        '
        'labelRetrieveTimestampsRequest
        '
        Me.labelRetrieveTimestampsRequest.AutoSize = True
        Me.labelRetrieveTimestampsRequest.Location = New System.Drawing.Point(4, 17)
        Me.labelRetrieveTimestampsRequest.Name = "labelRetrieveTimestampsRequest"
        Me.labelRetrieveTimestampsRequest.Size = New System.Drawing.Size(171, 13)
        Me.labelRetrieveTimestampsRequest.TabIndex = 46
        Me.labelRetrieveTimestampsRequest.Text = "RetrieveTimestampsRequest XML:"
        '
        'txtRetrieveTimestampsRequest
        '
        Me.txtRetrieveTimestampsRequest.Location = New System.Drawing.Point(3, 37)
        Me.txtRetrieveTimestampsRequest.Name = "txtRetrieveTimestampsRequest"
        Me.txtRetrieveTimestampsRequest.Size = New System.Drawing.Size(805, 168)
        Me.txtRetrieveTimestampsRequest.TabIndex = 45
        Me.txtRetrieveTimestampsRequest.Text = resources.GetString("txtRetrieveTimestampsRequest.Text")
        '
        'btnGetMedicationSchemeTimestamps
        '
        Me.btnGetMedicationSchemeTimestamps.Location = New System.Drawing.Point(701, 219)
        Me.btnGetMedicationSchemeTimestamps.Name = "btnGetMedicationSchemeTimestamps"
        Me.btnGetMedicationSchemeTimestamps.Size = New System.Drawing.Size(86, 23)
        Me.btnGetMedicationSchemeTimestamps.TabIndex = 44
        Me.btnGetMedicationSchemeTimestamps.Text = "Fetch"
        Me.btnGetMedicationSchemeTimestamps.UseVisualStyleBackColor = True
        '
        'labelRetrieveTimestampsResponse
        '
        Me.labelRetrieveTimestampsResponse.AutoSize = True
        Me.labelRetrieveTimestampsResponse.Location = New System.Drawing.Point(3, 241)
        Me.labelRetrieveTimestampsResponse.Name = "labelRetrieveTimestampsResponse"
        Me.labelRetrieveTimestampsResponse.Size = New System.Drawing.Size(58, 13)
        Me.labelRetrieveTimestampsResponse.TabIndex = 43
        Me.labelRetrieveTimestampsResponse.Text = "Response:"
        '
        'txtRetrieveTimestampsResponse
        '
        Me.txtRetrieveTimestampsResponse.Location = New System.Drawing.Point(3, 257)
        Me.txtRetrieveTimestampsResponse.Name = "txtRetrieveTimestampsResponse"
        Me.txtRetrieveTimestampsResponse.Size = New System.Drawing.Size(805, 200)
        Me.txtRetrieveTimestampsResponse.TabIndex = 42
        Me.txtRetrieveTimestampsResponse.Text = ""
        '
        'tabGetMedicationSchemeEntries
        '
        Me.tabGetMedicationSchemeEntries.Controls.Add(Me.labelFetchDataEntriesRequest)
        Me.tabGetMedicationSchemeEntries.Controls.Add(Me.txtFetchDataEntriesRequest)
        Me.tabGetMedicationSchemeEntries.Controls.Add(Me.btnGetMedicationSchemeEntries)
        Me.tabGetMedicationSchemeEntries.Controls.Add(Me.labelFetchDataEntriesResponse)
        Me.tabGetMedicationSchemeEntries.Controls.Add(Me.txtFetchDataEntriesResponse)
        Me.tabGetMedicationSchemeEntries.Location = New System.Drawing.Point(4, 22)
        Me.tabGetMedicationSchemeEntries.Name = "tabGetMedicationSchemeEntries"
        Me.tabGetMedicationSchemeEntries.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGetMedicationSchemeEntries.Size = New System.Drawing.Size(810, 474)
        Me.tabGetMedicationSchemeEntries.TabIndex = 12
        Me.tabGetMedicationSchemeEntries.Text = "Get MedicationSchemeEntries"
        Me.tabGetMedicationSchemeEntries.UseVisualStyleBackColor = True
        '
        'labelFetchDataEntriesRequest
        '
        Me.labelFetchDataEntriesRequest.AutoSize = True
        Me.labelFetchDataEntriesRequest.Location = New System.Drawing.Point(4, 17)
        Me.labelFetchDataEntriesRequest.Name = "labelFetchDataEntriesRequest"
        Me.labelFetchDataEntriesRequest.Size = New System.Drawing.Size(157, 13)
        Me.labelFetchDataEntriesRequest.TabIndex = 51
        Me.labelFetchDataEntriesRequest.Text = "FetchDataEntriesRequest XML:"
        '
        'txtFetchDataEntriesRequest
        '
        Me.txtFetchDataEntriesRequest.Location = New System.Drawing.Point(3, 37)
        Me.txtFetchDataEntriesRequest.Name = "txtFetchDataEntriesRequest"
        Me.txtFetchDataEntriesRequest.Size = New System.Drawing.Size(805, 168)
        Me.txtFetchDataEntriesRequest.TabIndex = 50
        Me.txtFetchDataEntriesRequest.Text = resources.GetString("txtFetchDataEntriesRequest.Text")
        '
        'btnGetMedicationSchemeEntries
        '
        Me.btnGetMedicationSchemeEntries.Location = New System.Drawing.Point(701, 219)
        Me.btnGetMedicationSchemeEntries.Name = "btnGetMedicationSchemeEntries"
        Me.btnGetMedicationSchemeEntries.Size = New System.Drawing.Size(86, 23)
        Me.btnGetMedicationSchemeEntries.TabIndex = 49
        Me.btnGetMedicationSchemeEntries.Text = "Fetch"
        Me.btnGetMedicationSchemeEntries.UseVisualStyleBackColor = True
        '
        'labelFetchDataEntriesResponse
        '
        Me.labelFetchDataEntriesResponse.AutoSize = True
        Me.labelFetchDataEntriesResponse.Location = New System.Drawing.Point(3, 241)
        Me.labelFetchDataEntriesResponse.Name = "labelFetchDataEntriesResponse"
        Me.labelFetchDataEntriesResponse.Size = New System.Drawing.Size(58, 13)
        Me.labelFetchDataEntriesResponse.TabIndex = 48
        Me.labelFetchDataEntriesResponse.Text = "Response:"
        '
        'txtFetchDataEntriesResponse
        '
        Me.txtFetchDataEntriesResponse.Location = New System.Drawing.Point(3, 257)
        Me.txtFetchDataEntriesResponse.Name = "txtFetchDataEntriesResponse"
        Me.txtFetchDataEntriesResponse.Size = New System.Drawing.Size(805, 200)
        Me.txtFetchDataEntriesResponse.TabIndex = 47
        Me.txtFetchDataEntriesResponse.Text = ""
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.tabPage)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(824, 506)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Recipe"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'tabPage
        '
        Me.tabPage.Controls.Add(Me.TabPage2)
        Me.tabPage.Controls.Add(Me.TabPage3)
        Me.tabPage.Controls.Add(Me.TabPage4)
        Me.tabPage.Location = New System.Drawing.Point(3, 3)
        Me.tabPage.Name = "tabPage"
        Me.tabPage.SelectedIndex = 0
        Me.tabPage.Size = New System.Drawing.Size(787, 490)
        Me.tabPage.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ExecutorV3)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.feedbackCheckbox)
        Me.TabPage2.Controls.Add(Me.RevokeButton)
        Me.TabPage2.Controls.Add(Me.MarkAsArchivedButton)
        Me.TabPage2.Controls.Add(Me.MarkAsUndeliveredButton)
        Me.TabPage2.Controls.Add(Me.MarkAsDeliveredButton)
        Me.TabPage2.Controls.Add(Me.GetPrescriptionButton)
        Me.TabPage2.Controls.Add(Me.TabControl1)
        Me.TabPage2.Controls.Add(Me.GetPrescriptionPatient)
        Me.TabPage2.Controls.Add(Me.GetPrescriptionPrescriber)
        Me.TabPage2.Controls.Add(Me.GetPrescriptionDate)
        Me.TabPage2.Controls.Add(Me.GetPrescriptionRID)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(779, 464)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Get Prescription"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ExecutorV3
        '
        Me.ExecutorV3.AutoSize = True
        Me.ExecutorV3.Location = New System.Drawing.Point(557, 34)
        Me.ExecutorV3.Name = "ExecutorV3"
        Me.ExecutorV3.Size = New System.Drawing.Size(81, 17)
        Me.ExecutorV3.TabIndex = 50
        Me.ExecutorV3.Text = "ExecutorV3"
        Me.ExecutorV3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Response:"
        '
        'feedbackCheckbox
        '
        Me.feedbackCheckbox.AutoSize = True
        Me.feedbackCheckbox.Enabled = False
        Me.feedbackCheckbox.Location = New System.Drawing.Point(659, 34)
        Me.feedbackCheckbox.Name = "feedbackCheckbox"
        Me.feedbackCheckbox.Size = New System.Drawing.Size(114, 17)
        Me.feedbackCheckbox.TabIndex = 16
        Me.feedbackCheckbox.Text = "Feedback Allowed"
        Me.feedbackCheckbox.UseVisualStyleBackColor = True
        '
        'RevokeButton
        '
        Me.RevokeButton.Location = New System.Drawing.Point(287, 437)
        Me.RevokeButton.Name = "RevokeButton"
        Me.RevokeButton.Size = New System.Drawing.Size(119, 23)
        Me.RevokeButton.TabIndex = 15
        Me.RevokeButton.Text = "Revoke"
        Me.RevokeButton.UseVisualStyleBackColor = True
        '
        'MarkAsArchivedButton
        '
        Me.MarkAsArchivedButton.Location = New System.Drawing.Point(662, 437)
        Me.MarkAsArchivedButton.Name = "MarkAsArchivedButton"
        Me.MarkAsArchivedButton.Size = New System.Drawing.Size(117, 23)
        Me.MarkAsArchivedButton.TabIndex = 14
        Me.MarkAsArchivedButton.Text = "Mark As Archived"
        Me.MarkAsArchivedButton.UseVisualStyleBackColor = True
        '
        'MarkAsUndeliveredButton
        '
        Me.MarkAsUndeliveredButton.Location = New System.Drawing.Point(538, 437)
        Me.MarkAsUndeliveredButton.Name = "MarkAsUndeliveredButton"
        Me.MarkAsUndeliveredButton.Size = New System.Drawing.Size(118, 23)
        Me.MarkAsUndeliveredButton.TabIndex = 13
        Me.MarkAsUndeliveredButton.Text = "Mark As Undelivered"
        Me.MarkAsUndeliveredButton.UseVisualStyleBackColor = True
        '
        'MarkAsDeliveredButton
        '
        Me.MarkAsDeliveredButton.Location = New System.Drawing.Point(413, 437)
        Me.MarkAsDeliveredButton.Name = "MarkAsDeliveredButton"
        Me.MarkAsDeliveredButton.Size = New System.Drawing.Size(119, 23)
        Me.MarkAsDeliveredButton.TabIndex = 12
        Me.MarkAsDeliveredButton.Text = "Mark As Delivered"
        Me.MarkAsDeliveredButton.UseVisualStyleBackColor = True
        '
        'GetPrescriptionButton
        '
        Me.GetPrescriptionButton.Location = New System.Drawing.Point(170, -1)
        Me.GetPrescriptionButton.Name = "GetPrescriptionButton"
        Me.GetPrescriptionButton.Size = New System.Drawing.Size(75, 23)
        Me.GetPrescriptionButton.TabIndex = 11
        Me.GetPrescriptionButton.Text = "Get"
        Me.GetPrescriptionButton.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(10, 79)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(769, 352)
        Me.TabControl1.TabIndex = 17
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GetprescriptionContent)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(761, 326)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Prescription"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GetprescriptionContent
        '
        Me.GetprescriptionContent.Location = New System.Drawing.Point(3, 3)
        Me.GetprescriptionContent.Name = "GetprescriptionContent"
        Me.GetprescriptionContent.Size = New System.Drawing.Size(762, 323)
        Me.GetprescriptionContent.TabIndex = 3
        Me.GetprescriptionContent.Text = ""
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.txtInsurabilityOrchestration)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(761, 326)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Insurability"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'txtInsurabilityOrchestration
        '
        Me.txtInsurabilityOrchestration.Location = New System.Drawing.Point(3, 3)
        Me.txtInsurabilityOrchestration.Name = "txtInsurabilityOrchestration"
        Me.txtInsurabilityOrchestration.Size = New System.Drawing.Size(758, 323)
        Me.txtInsurabilityOrchestration.TabIndex = 4
        Me.txtInsurabilityOrchestration.Text = ""
        '
        'GetPrescriptionPatient
        '
        Me.GetPrescriptionPatient.Location = New System.Drawing.Point(427, 31)
        Me.GetPrescriptionPatient.Name = "GetPrescriptionPatient"
        Me.GetPrescriptionPatient.ReadOnly = True
        Me.GetPrescriptionPatient.Size = New System.Drawing.Size(100, 20)
        Me.GetPrescriptionPatient.TabIndex = 10
        '
        'GetPrescriptionPrescriber
        '
        Me.GetPrescriptionPrescriber.Location = New System.Drawing.Point(249, 31)
        Me.GetPrescriptionPrescriber.Name = "GetPrescriptionPrescriber"
        Me.GetPrescriptionPrescriber.ReadOnly = True
        Me.GetPrescriptionPrescriber.Size = New System.Drawing.Size(100, 20)
        Me.GetPrescriptionPrescriber.TabIndex = 8
        '
        'GetPrescriptionDate
        '
        Me.GetPrescriptionDate.Location = New System.Drawing.Point(52, 31)
        Me.GetPrescriptionDate.Name = "GetPrescriptionDate"
        Me.GetPrescriptionDate.ReadOnly = True
        Me.GetPrescriptionDate.Size = New System.Drawing.Size(100, 20)
        Me.GetPrescriptionDate.TabIndex = 6
        '
        'GetPrescriptionRID
        '
        Me.GetPrescriptionRID.Location = New System.Drawing.Point(52, 0)
        Me.GetPrescriptionRID.Name = "GetPrescriptionRID"
        Me.GetPrescriptionRID.Size = New System.Drawing.Size(100, 20)
        Me.GetPrescriptionRID.TabIndex = 1
        Me.GetPrescriptionRID.Text = "BEPPA1B2C3D4"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(385, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Patient"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(191, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Prescriber"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Date"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "RID"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ExecutorV3_1)
        Me.TabPage3.Controls.Add(Me.CreateFeedbackBtn)
        Me.TabPage3.Controls.Add(Me.CreateFeedbackPrescriber)
        Me.TabPage3.Controls.Add(Me.CreateFeedbackContent)
        Me.TabPage3.Controls.Add(Me.CreateFeedbackRID)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.CreateFeedbackButton)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(779, 464)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Create Feedback"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ExecutorV3_1
        '
        Me.ExecutorV3_1.AutoSize = True
        Me.ExecutorV3_1.Location = New System.Drawing.Point(395, 6)
        Me.ExecutorV3_1.Name = "ExecutorV3_1"
        Me.ExecutorV3_1.Size = New System.Drawing.Size(81, 17)
        Me.ExecutorV3_1.TabIndex = 51
        Me.ExecutorV3_1.Text = "ExecutorV3"
        Me.ExecutorV3_1.UseVisualStyleBackColor = True
        '
        'CreateFeedbackBtn
        '
        Me.CreateFeedbackBtn.Location = New System.Drawing.Point(517, 4)
        Me.CreateFeedbackBtn.Name = "CreateFeedbackBtn"
        Me.CreateFeedbackBtn.Size = New System.Drawing.Size(117, 23)
        Me.CreateFeedbackBtn.TabIndex = 19
        Me.CreateFeedbackBtn.Text = "Create"
        Me.CreateFeedbackBtn.UseVisualStyleBackColor = True
        '
        'CreateFeedbackPrescriber
        '
        Me.CreateFeedbackPrescriber.Location = New System.Drawing.Point(265, 5)
        Me.CreateFeedbackPrescriber.Name = "CreateFeedbackPrescriber"
        Me.CreateFeedbackPrescriber.Size = New System.Drawing.Size(100, 20)
        Me.CreateFeedbackPrescriber.TabIndex = 18
        Me.CreateFeedbackPrescriber.Text = "10998810001"
        '
        'CreateFeedbackContent
        '
        Me.CreateFeedbackContent.Location = New System.Drawing.Point(0, 55)
        Me.CreateFeedbackContent.Name = "CreateFeedbackContent"
        Me.CreateFeedbackContent.Size = New System.Drawing.Size(779, 409)
        Me.CreateFeedbackContent.TabIndex = 15
        Me.CreateFeedbackContent.Text = resources.GetString("CreateFeedbackContent.Text")
        '
        'CreateFeedbackRID
        '
        Me.CreateFeedbackRID.Location = New System.Drawing.Point(50, 4)
        Me.CreateFeedbackRID.Name = "CreateFeedbackRID"
        Me.CreateFeedbackRID.Size = New System.Drawing.Size(100, 20)
        Me.CreateFeedbackRID.TabIndex = 13
        Me.CreateFeedbackRID.Text = "BEPPA1B2C3D4"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(203, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Prescriber"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 37)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Content:"
        '
        'CreateFeedbackButton
        '
        Me.CreateFeedbackButton.Location = New System.Drawing.Point(701, 515)
        Me.CreateFeedbackButton.Name = "CreateFeedbackButton"
        Me.CreateFeedbackButton.Size = New System.Drawing.Size(75, 23)
        Me.CreateFeedbackButton.TabIndex = 14
        Me.CreateFeedbackButton.Text = "Create"
        Me.CreateFeedbackButton.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "RID"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ExecutorV3_2)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.ListNotificationsResult)
        Me.TabPage4.Controls.Add(Me.ListNotificationsUnreadCheckBox)
        Me.TabPage4.Controls.Add(Me.ListNotificationsButton)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(779, 464)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "List Notifications"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ExecutorV3_2
        '
        Me.ExecutorV3_2.AutoSize = True
        Me.ExecutorV3_2.Location = New System.Drawing.Point(124, 4)
        Me.ExecutorV3_2.Name = "ExecutorV3_2"
        Me.ExecutorV3_2.Size = New System.Drawing.Size(81, 17)
        Me.ExecutorV3_2.TabIndex = 51
        Me.ExecutorV3_2.Text = "ExecutorV3"
        Me.ExecutorV3_2.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Notification List:"
        '
        'ListNotificationsResult
        '
        Me.ListNotificationsResult.BackColor = System.Drawing.SystemColors.Window
        Me.ListNotificationsResult.Location = New System.Drawing.Point(0, 47)
        Me.ListNotificationsResult.Name = "ListNotificationsResult"
        Me.ListNotificationsResult.ReadOnly = True
        Me.ListNotificationsResult.Size = New System.Drawing.Size(779, 414)
        Me.ListNotificationsResult.TabIndex = 14
        Me.ListNotificationsResult.Text = ""
        '
        'ListNotificationsUnreadCheckBox
        '
        Me.ListNotificationsUnreadCheckBox.AutoSize = True
        Me.ListNotificationsUnreadCheckBox.Location = New System.Drawing.Point(10, 4)
        Me.ListNotificationsUnreadCheckBox.Name = "ListNotificationsUnreadCheckBox"
        Me.ListNotificationsUnreadCheckBox.Size = New System.Drawing.Size(85, 17)
        Me.ListNotificationsUnreadCheckBox.TabIndex = 13
        Me.ListNotificationsUnreadCheckBox.Text = "Unread Only"
        Me.ListNotificationsUnreadCheckBox.UseVisualStyleBackColor = True
        '
        'ListNotificationsButton
        '
        Me.ListNotificationsButton.Location = New System.Drawing.Point(248, 0)
        Me.ListNotificationsButton.Name = "ListNotificationsButton"
        Me.ListNotificationsButton.Size = New System.Drawing.Size(75, 23)
        Me.ListNotificationsButton.TabIndex = 12
        Me.ListNotificationsButton.Text = "List"
        Me.ListNotificationsButton.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage18)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Controls.Add(Me.TabPage10)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage13)
        Me.TabControl2.Location = New System.Drawing.Point(16, 12)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(832, 532)
        Me.TabControl2.TabIndex = 1
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.TabControl5)
        Me.TabPage18.Location = New System.Drawing.Point(4, 22)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(824, 506)
        Me.TabPage18.TabIndex = 8
        Me.TabPage18.Text = "General"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage20)
        Me.TabControl5.Location = New System.Drawing.Point(3, 0)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(821, 510)
        Me.TabControl5.TabIndex = 0
        '
        'TabPage20
        '
        Me.TabPage20.Controls.Add(Me.Label40)
        Me.TabPage20.Controls.Add(Me.btnFallbackSession)
        Me.TabPage20.Controls.Add(Me.Label35)
        Me.TabPage20.Controls.Add(Me.txtSamlToken)
        Me.TabPage20.Controls.Add(Me.btnCreateSession)
        Me.TabPage20.Location = New System.Drawing.Point(4, 22)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage20.Size = New System.Drawing.Size(813, 484)
        Me.TabPage20.TabIndex = 3
        Me.TabPage20.Text = "Create Session"
        Me.TabPage20.UseVisualStyleBackColor = True
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(3, 56)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(69, 13)
        Me.Label40.TabIndex = 19
        Me.Label40.Text = "SAML token:"
        '
        'btnFallbackSession
        '
        Me.btnFallbackSession.Location = New System.Drawing.Point(133, 6)
        Me.btnFallbackSession.Name = "btnFallbackSession"
        Me.btnFallbackSession.Size = New System.Drawing.Size(142, 23)
        Me.btnFallbackSession.TabIndex = 3
        Me.btnFallbackSession.Text = "Create Fallback Session"
        Me.btnFallbackSession.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(3, 32)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(0, 13)
        Me.Label35.TabIndex = 2
        '
        'txtSamlToken
        '
        Me.txtSamlToken.Location = New System.Drawing.Point(0, 72)
        Me.txtSamlToken.Name = "txtSamlToken"
        Me.txtSamlToken.Size = New System.Drawing.Size(814, 396)
        Me.txtSamlToken.TabIndex = 1
        Me.txtSamlToken.Text = ""
        '
        'btnCreateSession
        '
        Me.btnCreateSession.Location = New System.Drawing.Point(0, 6)
        Me.btnCreateSession.Name = "btnCreateSession"
        Me.btnCreateSession.Size = New System.Drawing.Size(127, 23)
        Me.btnCreateSession.TabIndex = 0
        Me.btnCreateSession.Text = "Create Session"
        Me.btnCreateSession.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.grpOldSystemKeystore)
        Me.TabPage7.Controls.Add(Me.grpSystemCerticate)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(824, 506)
        Me.TabPage7.TabIndex = 7
        Me.TabPage7.Text = "Configuration"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'grpOldSystemKeystore
        '
        Me.grpOldSystemKeystore.Controls.Add(Me.Label30)
        Me.grpOldSystemKeystore.Controls.Add(Me.btnOldSystemkeystoreSave)
        Me.grpOldSystemKeystore.Controls.Add(Me.txtOldSystemkeystoreKboRiziv)
        Me.grpOldSystemKeystore.Controls.Add(Me.txtOldSystemkeystoreDir)
        Me.grpOldSystemKeystore.Controls.Add(Me.Label27)
        Me.grpOldSystemKeystore.Controls.Add(Me.txtOldSystemKeystorePass)
        Me.grpOldSystemKeystore.Controls.Add(Me.Label28)
        Me.grpOldSystemKeystore.Controls.Add(Me.txtOldSystemKeystoreFile)
        Me.grpOldSystemKeystore.Controls.Add(Me.Label29)
        Me.grpOldSystemKeystore.Location = New System.Drawing.Point(34, 234)
        Me.grpOldSystemKeystore.Name = "grpOldSystemKeystore"
        Me.grpOldSystemKeystore.Size = New System.Drawing.Size(687, 186)
        Me.grpOldSystemKeystore.TabIndex = 4
        Me.grpOldSystemKeystore.TabStop = False
        Me.grpOldSystemKeystore.Text = "Previous system certificate"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(15, 125)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(260, 13)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "NIHII-PHARMACY (PROP_KEYSTORE_RIZIV_KBO)"
        '
        'btnOldSystemkeystoreSave
        '
        Me.btnOldSystemkeystoreSave.Location = New System.Drawing.Point(529, 144)
        Me.btnOldSystemkeystoreSave.Name = "btnOldSystemkeystoreSave"
        Me.btnOldSystemkeystoreSave.Size = New System.Drawing.Size(75, 23)
        Me.btnOldSystemkeystoreSave.TabIndex = 9
        Me.btnOldSystemkeystoreSave.Text = "Save"
        Me.btnOldSystemkeystoreSave.UseVisualStyleBackColor = True
        '
        'txtOldSystemkeystoreKboRiziv
        '
        Me.txtOldSystemkeystoreKboRiziv.Location = New System.Drawing.Point(338, 118)
        Me.txtOldSystemkeystoreKboRiziv.Name = "txtOldSystemkeystoreKboRiziv"
        Me.txtOldSystemkeystoreKboRiziv.Size = New System.Drawing.Size(266, 20)
        Me.txtOldSystemkeystoreKboRiziv.TabIndex = 7
        '
        'txtOldSystemkeystoreDir
        '
        Me.txtOldSystemkeystoreDir.Location = New System.Drawing.Point(338, 88)
        Me.txtOldSystemkeystoreDir.Name = "txtOldSystemkeystoreDir"
        Me.txtOldSystemkeystoreDir.Size = New System.Drawing.Size(266, 20)
        Me.txtOldSystemkeystoreDir.TabIndex = 5
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(15, 62)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(232, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Keystore password (KEYSTORE_PASSWORD)"
        '
        'txtOldSystemKeystorePass
        '
        Me.txtOldSystemKeystorePass.Location = New System.Drawing.Point(338, 62)
        Me.txtOldSystemKeystorePass.Name = "txtOldSystemKeystorePass"
        Me.txtOldSystemKeystorePass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOldSystemKeystorePass.Size = New System.Drawing.Size(266, 20)
        Me.txtOldSystemKeystorePass.TabIndex = 3
        Me.txtOldSystemKeystorePass.Text = "Password1"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(15, 91)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(268, 13)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Keystore directory (KEYSTORE_AUTH_P12_FOLDER)"
        '
        'txtOldSystemKeystoreFile
        '
        Me.txtOldSystemKeystoreFile.Location = New System.Drawing.Point(338, 36)
        Me.txtOldSystemKeystoreFile.Name = "txtOldSystemKeystoreFile"
        Me.txtOldSystemKeystoreFile.Size = New System.Drawing.Size(266, 20)
        Me.txtOldSystemKeystoreFile.TabIndex = 1
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(15, 36)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(183, 13)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Keystore file path (KEYSTORE_FILE)"
        '
        'grpSystemCerticate
        '
        Me.grpSystemCerticate.Controls.Add(Me.btnSystemKeystoreSave)
        Me.grpSystemCerticate.Controls.Add(Me.txtSystemkeystoreKboRiziv)
        Me.grpSystemCerticate.Controls.Add(Me.lblSystemkeystoreCBERiziv)
        Me.grpSystemCerticate.Controls.Add(Me.txtSystemkeystoreDir)
        Me.grpSystemCerticate.Controls.Add(Me.lblSystemKeystorePass)
        Me.grpSystemCerticate.Controls.Add(Me.txtSystemKeystorePass)
        Me.grpSystemCerticate.Controls.Add(Me.lblSystemkeystoreDir)
        Me.grpSystemCerticate.Controls.Add(Me.txtSystemKeystoreFile)
        Me.grpSystemCerticate.Controls.Add(Me.lblSystemKeystore)
        Me.grpSystemCerticate.Location = New System.Drawing.Point(34, 27)
        Me.grpSystemCerticate.Name = "grpSystemCerticate"
        Me.grpSystemCerticate.Size = New System.Drawing.Size(687, 182)
        Me.grpSystemCerticate.TabIndex = 3
        Me.grpSystemCerticate.TabStop = False
        Me.grpSystemCerticate.Text = "System certificate"
        '
        'btnSystemKeystoreSave
        '
        Me.btnSystemKeystoreSave.Location = New System.Drawing.Point(529, 144)
        Me.btnSystemKeystoreSave.Name = "btnSystemKeystoreSave"
        Me.btnSystemKeystoreSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSystemKeystoreSave.TabIndex = 8
        Me.btnSystemKeystoreSave.Text = "Save"
        Me.btnSystemKeystoreSave.UseVisualStyleBackColor = True
        '
        'txtSystemkeystoreKboRiziv
        '
        Me.txtSystemkeystoreKboRiziv.Location = New System.Drawing.Point(338, 118)
        Me.txtSystemkeystoreKboRiziv.Name = "txtSystemkeystoreKboRiziv"
        Me.txtSystemkeystoreKboRiziv.Size = New System.Drawing.Size(266, 20)
        Me.txtSystemkeystoreKboRiziv.TabIndex = 7
        '
        'lblSystemkeystoreCBERiziv
        '
        Me.lblSystemkeystoreCBERiziv.AutoSize = True
        Me.lblSystemkeystoreCBERiziv.Location = New System.Drawing.Point(15, 118)
        Me.lblSystemkeystoreCBERiziv.Name = "lblSystemkeystoreCBERiziv"
        Me.lblSystemkeystoreCBERiziv.Size = New System.Drawing.Size(260, 13)
        Me.lblSystemkeystoreCBERiziv.TabIndex = 6
        Me.lblSystemkeystoreCBERiziv.Text = "NIHII-PHARMACY (PROP_KEYSTORE_RIZIV_KBO)"
        '
        'txtSystemkeystoreDir
        '
        Me.txtSystemkeystoreDir.Location = New System.Drawing.Point(338, 88)
        Me.txtSystemkeystoreDir.Name = "txtSystemkeystoreDir"
        Me.txtSystemkeystoreDir.Size = New System.Drawing.Size(266, 20)
        Me.txtSystemkeystoreDir.TabIndex = 5
        '
        'lblSystemKeystorePass
        '
        Me.lblSystemKeystorePass.AutoSize = True
        Me.lblSystemKeystorePass.Location = New System.Drawing.Point(15, 62)
        Me.lblSystemKeystorePass.Name = "lblSystemKeystorePass"
        Me.lblSystemKeystorePass.Size = New System.Drawing.Size(232, 13)
        Me.lblSystemKeystorePass.TabIndex = 4
        Me.lblSystemKeystorePass.Text = "Keystore password (KEYSTORE_PASSWORD)"
        '
        'txtSystemKeystorePass
        '
        Me.txtSystemKeystorePass.Location = New System.Drawing.Point(338, 62)
        Me.txtSystemKeystorePass.Name = "txtSystemKeystorePass"
        Me.txtSystemKeystorePass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSystemKeystorePass.Size = New System.Drawing.Size(266, 20)
        Me.txtSystemKeystorePass.TabIndex = 3
        Me.txtSystemKeystorePass.Text = "Password1"
        '
        'lblSystemkeystoreDir
        '
        Me.lblSystemkeystoreDir.AutoSize = True
        Me.lblSystemkeystoreDir.Location = New System.Drawing.Point(15, 91)
        Me.lblSystemkeystoreDir.Name = "lblSystemkeystoreDir"
        Me.lblSystemkeystoreDir.Size = New System.Drawing.Size(268, 13)
        Me.lblSystemkeystoreDir.TabIndex = 2
        Me.lblSystemkeystoreDir.Text = "Keystore directory (KEYSTORE_AUTH_P12_FOLDER)"
        '
        'txtSystemKeystoreFile
        '
        Me.txtSystemKeystoreFile.Location = New System.Drawing.Point(338, 36)
        Me.txtSystemKeystoreFile.Name = "txtSystemKeystoreFile"
        Me.txtSystemKeystoreFile.Size = New System.Drawing.Size(266, 20)
        Me.txtSystemKeystoreFile.TabIndex = 1
        '
        'lblSystemKeystore
        '
        Me.lblSystemKeystore.AutoSize = True
        Me.lblSystemKeystore.Location = New System.Drawing.Point(15, 36)
        Me.lblSystemKeystore.Name = "lblSystemKeystore"
        Me.lblSystemKeystore.Size = New System.Drawing.Size(183, 13)
        Me.lblSystemKeystore.TabIndex = 0
        Me.lblSystemKeystore.Text = "Keystore file path (KEYSTORE_FILE)"
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.TabControl6)
        Me.TabPage13.Location = New System.Drawing.Point(4, 22)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage13.Size = New System.Drawing.Size(824, 506)
        Me.TabPage13.TabIndex = 9
        Me.TabPage13.Text = "Chapter IV"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'TabControl6
        '
        Me.TabControl6.Controls.Add(Me.TabPage19)
        Me.TabControl6.Location = New System.Drawing.Point(18, 19)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(783, 468)
        Me.TabControl6.TabIndex = 3
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.Label72)
        Me.TabPage19.Controls.Add(Me.txtConsultPatientId)
        Me.TabPage19.Controls.Add(Me.txtConsultResponse)
        Me.TabPage19.Controls.Add(Me.txtConsultRequest)
        Me.TabPage19.Controls.Add(Me.Label69)
        Me.TabPage19.Controls.Add(Me.Label68)
        Me.TabPage19.Controls.Add(Me.btnConsult)
        Me.TabPage19.Location = New System.Drawing.Point(4, 22)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage19.Size = New System.Drawing.Size(775, 442)
        Me.TabPage19.TabIndex = 0
        Me.TabPage19.Text = "Consult"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(23, 17)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(51, 13)
        Me.Label72.TabIndex = 7
        Me.Label72.Text = "Patient id"
        '
        'txtConsultPatientId
        '
        Me.txtConsultPatientId.Location = New System.Drawing.Point(80, 14)
        Me.txtConsultPatientId.Name = "txtConsultPatientId"
        Me.txtConsultPatientId.Size = New System.Drawing.Size(100, 20)
        Me.txtConsultPatientId.TabIndex = 6
        Me.txtConsultPatientId.Text = "81032034303"
        '
        'txtConsultResponse
        '
        Me.txtConsultResponse.Location = New System.Drawing.Point(23, 255)
        Me.txtConsultResponse.Name = "txtConsultResponse"
        Me.txtConsultResponse.Size = New System.Drawing.Size(718, 161)
        Me.txtConsultResponse.TabIndex = 4
        Me.txtConsultResponse.Text = ""
        '
        'txtConsultRequest
        '
        Me.txtConsultRequest.Location = New System.Drawing.Point(23, 70)
        Me.txtConsultRequest.Name = "txtConsultRequest"
        Me.txtConsultRequest.Size = New System.Drawing.Size(718, 139)
        Me.txtConsultRequest.TabIndex = 2
        Me.txtConsultRequest.Text = resources.GetString("txtConsultRequest.Text")
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(23, 229)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(55, 13)
        Me.Label69.TabIndex = 5
        Me.Label69.Text = "Response"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(23, 44)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(82, 13)
        Me.Label68.TabIndex = 3
        Me.Label68.Text = "Kmehr message"
        '
        'btnConsult
        '
        Me.btnConsult.Location = New System.Drawing.Point(206, 11)
        Me.btnConsult.Name = "btnConsult"
        Me.btnConsult.Size = New System.Drawing.Size(69, 25)
        Me.btnConsult.TabIndex = 0
        Me.btnConsult.Text = "Consult"
        Me.btnConsult.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(150, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(142, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Create Fallback Session"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(3, 32)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(87, 13)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "Login Response:"
        '
        'RichtxtArchivePrescriptionCommentSGUID
        '
        Me.RichtxtArchivePrescriptionCommentSGUID.Location = New System.Drawing.Point(0, 51)
        Me.RichtxtArchivePrescriptionCommentSGUID.Name = "RichtxtArchivePrescriptionCommentSGUID"
        Me.RichtxtArchivePrescriptionCommentSGUID.Size = New System.Drawing.Size(779, 417)
        Me.RichtxtArchivePrescriptionCommentSGUID.TabIndex = 1
        Me.RichtxtArchivePrescriptionCommentSGUID.Text = ""
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(127, 23)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Create Session"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(150, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(142, 23)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Create Fallback Session"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(3, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(87, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Login Response:"
        '
        'RichtxtArchivePrescriptionCommentDGUID
        '
        Me.RichtxtArchivePrescriptionCommentDGUID.Location = New System.Drawing.Point(0, 51)
        Me.RichtxtArchivePrescriptionCommentDGUID.Name = "RichtxtArchivePrescriptionCommentDGUID"
        Me.RichtxtArchivePrescriptionCommentDGUID.Size = New System.Drawing.Size(779, 417)
        Me.RichtxtArchivePrescriptionCommentDGUID.TabIndex = 1
        Me.RichtxtArchivePrescriptionCommentDGUID.Text = ""
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(0, 0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(127, 23)
        Me.Button4.TabIndex = 0
        Me.Button4.Text = "Create Session"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(150, 0)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(142, 23)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "Create Fallback Session"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 32)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(87, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Login Response:"
        '
        'RichtxtArchivePrescriptionCommentRid
        '
        Me.RichtxtArchivePrescriptionCommentRid.Location = New System.Drawing.Point(0, 51)
        Me.RichtxtArchivePrescriptionCommentRid.Name = "RichtxtArchivePrescriptionCommentRid"
        Me.RichtxtArchivePrescriptionCommentRid.Size = New System.Drawing.Size(779, 417)
        Me.RichtxtArchivePrescriptionCommentRid.TabIndex = 1
        Me.RichtxtArchivePrescriptionCommentRid.Text = ""
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(0, 0)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(127, 23)
        Me.Button6.TabIndex = 0
        Me.Button6.Text = "Create Session"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(150, 0)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(142, 23)
        Me.Button9.TabIndex = 3
        Me.Button9.Text = "Create Fallback Session"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(3, 32)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(87, 13)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "Login Response:"
        '
        'RichTextBox5
        '
        Me.RichTextBox5.Location = New System.Drawing.Point(0, 51)
        Me.RichTextBox5.Name = "RichTextBox5"
        Me.RichTextBox5.Size = New System.Drawing.Size(779, 417)
        Me.RichTextBox5.TabIndex = 1
        Me.RichTextBox5.Text = ""
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(0, 0)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(127, 23)
        Me.Button10.TabIndex = 0
        Me.Button10.Text = "Create Session"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'LoginButton
        '
        Me.LoginButton.Location = New System.Drawing.Point(0, 0)
        Me.LoginButton.Name = "LoginButton"
        Me.LoginButton.Size = New System.Drawing.Size(127, 23)
        Me.LoginButton.TabIndex = 0
        Me.LoginButton.Text = "Create Session"
        Me.LoginButton.UseVisualStyleBackColor = True
        '
        'LoginResponse
        '
        Me.LoginResponse.Location = New System.Drawing.Point(0, 51)
        Me.LoginResponse.Name = "LoginResponse"
        Me.LoginResponse.Size = New System.Drawing.Size(779, 417)
        Me.LoginResponse.TabIndex = 1
        Me.LoginResponse.Text = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 2
        '
        'btnCreateFallbackSession
        '
        Me.btnCreateFallbackSession.Location = New System.Drawing.Point(150, 0)
        Me.btnCreateFallbackSession.Name = "btnCreateFallbackSession"
        Me.btnCreateFallbackSession.Size = New System.Drawing.Size(142, 23)
        Me.btnCreateFallbackSession.TabIndex = 3
        Me.btnCreateFallbackSession.Text = "Create Fallback Session"
        Me.btnCreateFallbackSession.UseVisualStyleBackColor = True
        '
        'ExecutorTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(860, 557)
        Me.Controls.Add(Me.TabControl2)
        Me.MaximizeBox = False
        Me.Name = "ExecutorTool"
        Me.Text = "Executor Tool"
        Me.TabPage10.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.tabInsurabilityMandate.ResumeLayout(False)
        Me.tabInsurabilityMandate.PerformLayout()
        Me.tabInsurability.ResumeLayout(False)
        Me.tabInsurability.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage11.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage12.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage14.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage15.PerformLayout()
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage16.PerformLayout()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage21.ResumeLayout(False)
        Me.TabPage21.PerformLayout()
        Me.TabPage22.ResumeLayout(False)
        Me.TabPage22.PerformLayout()
        Me.TabPage23.ResumeLayout(False)
        Me.TabPage23.PerformLayout()
        Me.tabGetMedicationSchemeTimestamps.ResumeLayout(False)
        Me.tabGetMedicationSchemeTimestamps.PerformLayout()
        Me.tabGetMedicationSchemeEntries.ResumeLayout(False)
        Me.tabGetMedicationSchemeEntries.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.tabPage.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage18.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage20.ResumeLayout(False)
        Me.TabPage20.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.grpOldSystemKeystore.ResumeLayout(False)
        Me.grpOldSystemKeystore.PerformLayout()
        Me.grpSystemCerticate.ResumeLayout(False)
        Me.grpSystemCerticate.PerformLayout()
        Me.TabPage13.ResumeLayout(False)
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage19.ResumeLayout(False)
        Me.TabPage19.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
