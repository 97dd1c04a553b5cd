// The PCDH module's jobs through the module as the form creates it: mock answers, and in configuration mode what TIP registered.
using System.Text;
using be.business.connector.core.exceptions;
using be.business.connector.gfddpp.domain;
using be.business.connector.gfddpp.domain.medicationscheme;
using be.business.connector.gfddpp.domain.medicationscheme.protocol;
using be.business.connector.gfddpp.pcdh;
using be.business.connector.gfddpp.pcdh.mock;
using be.business.connector.gfddpp.tipsystem;
using be.business.connector.PcdhIntegration;
using be.cyrevia.gfddpp.rtrn.registerdata;
using Xunit;

public class PcdhTests
{
	/// <summary>A dispensation registered through TIP and sent by the offline queue; its GUIDs.</summary>
	private static Events Registered(string patient, string product)
	{
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		Events ids = H7.Ids(tip.registerData(H7.Dispensation(patient, product), "", false, ThreeStateBoolean.NULL));
		H7.Send();
		tip.shutdownGracefully();
		return ids;
	}

	[Fact]
	public void GetDataTypesNamesTheRegisteredTypesAndRefusesAnEmptyPatientId()
	{
		H7.Mock();
		PCDHIntegrationModule mock = new PCDHIntegrationModuleMock();
		Assert.Contains("85000", mock.getDataTypes("INSS", "85000000129", false, ThreeStateBoolean.NULL));

		H7.Config();
		PCDHIntegrationModule pcdh = new PCDHIntegrationModuleImpl();
		string patient = H7.Patient();
		Assert.DoesNotContain("medicationhistory", pcdh.getDataTypes("INSS", patient, false, ThreeStateBoolean.NULL));
		Registered(patient, "Paracetamol");
		Assert.Contains("medicationhistory", pcdh.getDataTypes("INSS", patient, false, ThreeStateBoolean.FALSE));
		IntegrationModuleException refused = Assert.Throws<IntegrationModuleException>(() => pcdh.getDataTypes("INSS", "", false, ThreeStateBoolean.NULL));
		Assert.Equal(be.business.connector.core.utils.I18nHelper.getLabel("error.validation.patientid"), refused.Message);
	}

	[Fact]
	public void GetDataAnswersTheRegisteredProductsWithAndWithoutLocalData()
	{
		H7.Mock();
		string patient = H7.Patient();
		string answer = new PCDHIntegrationModuleMock().getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL);
		Assert.Contains("Paracetamol 500 mg tablets", answer);
		Assert.Contains(patient, answer);

		H7.Config();
		PCDHIntegrationModule pcdh = new PCDHIntegrationModuleImpl();
		Registered(patient, "Amoxicillin");
		Assert.Contains("Amoxicillin", pcdh.getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL));
		Assert.DoesNotContain("Amoxicillin", pcdh.getData("INSS", patient, "medicationhistory", "FULL", true, null, false, ThreeStateBoolean.NULL));
		byte[] local = Encoding.UTF8.GetBytes(answer.Replace("Paracetamol 500 mg tablets", "Local cough syrup"));
		string consolidated = pcdh.getData("INSS", patient, "medicationhistory", "FULL", false, local, false, ThreeStateBoolean.NULL);
		Assert.Contains("Amoxicillin", consolidated);
		Assert.Contains("Local cough syrup", consolidated);
	}

	[Fact]
	public void GetPharmacyDetailsNamesThePharmacyThatRegisteredTheDGuid()
	{
		H7.Config();
		string patient = H7.Patient();
		Events ids = Registered(patient, "Paracetamol");
		PCDHIntegrationModule pcdh = new PCDHIntegrationModuleImpl();
		Assert.Equal(H7.Folder("KEYSTORE_RIZIV_KBO"), pcdh.getPharmacyDetails("INSS", patient, H7.DGuid(ids), "EMERGENCY", "Patient unconscious", false, ThreeStateBoolean.NULL));
		Assert.Throws<IntegrationModuleException>(() => pcdh.getPharmacyDetails("INSS", patient, "", "EMERGENCY", "Patient unconscious", false, ThreeStateBoolean.NULL));
	}

	[Fact]
	public void MedicationSchemeTimestampsFollowTheStoredVersions()
	{
		H7.Mock();
		RetrieveTimestampsResponse mock = new PCDHIntegrationModuleMock().getMedicationSchemeTimestamps(new RetrieveTimestampsRequest("81112623980"));
		Assert.Equal(3, ((SubjectTimestamp)mock.getSubjects().get(0)).getVersion());

		H7.Config();
		string subject = H7.Patient();
		new TIPSystemIntegrationModuleImpl(false).registerMedicationSchemeEntries(H7.Entries(subject, H7.Kmehr));
		RetrieveTimestampsRequest request = new RetrieveTimestampsRequest(subject);
		request.setClientMessageID("c-1");
		RetrieveTimestampsResponse response = new PCDHIntegrationModuleImpl().getMedicationSchemeTimestamps(request);
		Assert.Equal("c-1", response.getClientMessageID());
		Assert.Equal(subject, ((SubjectTimestamp)response.getSubjects().get(0)).getSubjectID());
		Assert.Equal(1, ((SubjectTimestamp)response.getSubjects().get(0)).getVersion());
	}

	[Fact]
	public void MedicationSchemeEntriesGiveBackTheStoredBusinessData()
	{
		H7.Mock();
		FetchDataEntriesResponse mock = new PCDHIntegrationModuleMock().getMedicationSchemeEntries(new FetchDataEntriesRequest("81112623980", true));
		Assert.Equal(3, mock.getVersion());

		H7.Config();
		string subject = H7.Patient();
		new TIPSystemIntegrationModuleImpl(false).registerMedicationSchemeEntries(H7.Entries(subject, H7.Kmehr));
		FetchDataEntriesResponse response = new PCDHIntegrationModuleImpl().getMedicationSchemeEntries(new FetchDataEntriesRequest(subject, true));
		DataEntry entry = (DataEntry)((Node)response.getNodes().get(0)).getDataEntries().get(0);
		Assert.Equal(H7.Kmehr, Encoding.UTF8.GetString(entry.getBusinessData()));
		Assert.Equal(400, new PCDHIntegrationModuleImpl().getMedicationSchemeEntries(new FetchDataEntriesRequest("", true)).getStatus().getCode());
	}
}
