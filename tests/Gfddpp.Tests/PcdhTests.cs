// The PCDH module's jobs through the module as the form creates it: mock answers, and in configuration mode what TIP registered.
using System.Globalization;
using System.IO;
using System.Linq;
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
using org.apache.log4j;
using Xunit;

/// <summary>
/// Each test switches mode through ModuleSetup.Mock or ModuleSetup.Config before it creates
/// modules, and the later parts of a test depend on that order.
/// </summary>
public class PcdhTests
{
	/// <summary>A dispensation registered through TIP and sent by the offline queue; its GUIDs.</summary>
	private static Events Registered(string patient, string product)
	{
		// A new TIP module registers a dispensation for the patient and product, and
		// ModuleSetup.Ids turns the XML answer into Events.
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		Events ids = ModuleSetup.Ids(tip.registerData(ModuleSetup.Dispensation(patient, product), "", false, ThreeStateBoolean.NULL));
		// The order matters: register, then Send, then shut the TIP module down. The returned
		// GUIDs let later lookups, such as getPharmacyDetails, name the registered data.
		ModuleSetup.Send();
		tip.shutdownGracefully();
		return ids;
	}

	[Fact]
	public void GetDataTypesNamesTheRegisteredTypesAndRefusesAnEmptyPatientId()
	{
		ModuleSetup.Mock();
		PCDHIntegrationModule mock = new PCDHIntegrationModuleMock();
		// The mock's list of data types has to include "85000".
		Assert.Contains("85000", mock.getDataTypes("INSS", "85000000129", false, ThreeStateBoolean.NULL));

		ModuleSetup.Config();
		PCDHIntegrationModule pcdh = new PCDHIntegrationModuleImpl();
		string patient = ModuleSetup.Patient();
		// A fresh patient has no medicationhistory type until a dispensation is registered for
		// them, as the next two lines show.
		Assert.DoesNotContain("medicationhistory", pcdh.getDataTypes("INSS", patient, false, ThreeStateBoolean.NULL));
		Registered(patient, "Paracetamol");
		Assert.Contains("medicationhistory", pcdh.getDataTypes("INSS", patient, false, ThreeStateBoolean.FALSE));
		// An empty patient id is refused with the localised error.validation.patientid label as
		// the message.
		IntegrationModuleException refused = Assert.Throws<IntegrationModuleException>(() => pcdh.getDataTypes("INSS", "", false, ThreeStateBoolean.NULL));
		Assert.Equal(be.business.connector.core.utils.I18nHelper.getLabel("error.validation.patientid"), refused.Message);
	}

	[Fact]
	public void GetDataAnswersTheRegisteredProductsWithAndWithoutLocalData()
	{
		ModuleSetup.Mock();
		string patient = ModuleSetup.Patient();
		// The mock's FULL medication history answer contains its fixed product and the requested
		// patient id.
		string answer = new PCDHIntegrationModuleMock().getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL);
		Assert.Contains("Paracetamol 500 mg tablets", answer);
		Assert.Contains(patient, answer);

		ModuleSetup.Config();
		PCDHIntegrationModule pcdh = new PCDHIntegrationModuleImpl();
		Registered(patient, "Amoxicillin");
		StringWriter log = new StringWriter();
		// Log output is captured at DEBUG level; the finally block restores the writer and the
		// root level so later tests log as before.
		Logger.Writer = log;
		Logger.getRootLogger().setLevel(Level.DEBUG);
		try
		{
			Assert.Contains("Amoxicillin", pcdh.getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL));
		}
		finally
		{
			Logger.Writer = null;
			Logger.getRootLogger().setLevel(null);
		}
		// Debug logging writes neither the unsealed products nor the unsealed response.
		Assert.DoesNotContain("Amoxicillin", log.ToString());
		Assert.DoesNotContain("<singleMessage", log.ToString());
		// With the fifth argument set to true, the answer leaves out the product that was
		// registered through TIP.
		Assert.DoesNotContain("Amoxicillin", pcdh.getData("INSS", patient, "medicationhistory", "FULL", true, null, false, ThreeStateBoolean.NULL));
		// Local data is the mock answer with its product renamed; the consolidated answer has to
		// contain both the registered product and the local one.
		byte[] local = Encoding.UTF8.GetBytes(answer.Replace("Paracetamol 500 mg tablets", "Local cough syrup"));
		string consolidated = pcdh.getData("INSS", patient, "medicationhistory", "FULL", false, local, false, ThreeStateBoolean.NULL);
		Assert.Contains("Amoxicillin", consolidated);
		Assert.Contains("Local cough syrup", consolidated);

		// A product key that KGSS no longer has: its fetch fails in a worker thread, and getData says so.
		string other = ModuleSetup.Patient();
		Registered(other, "Ibuprofen");
		// Deletes the most recently written .key file in the keystore's kgss folder, which is the
		// key that the Ibuprofen registration just stored.
		new DirectoryInfo(Path.Combine(ModuleSetup.Property("KEYSTORE_DIR"), "kgss")).GetFiles("*.key").OrderBy(f => f.LastWriteTimeUtc).Last().Delete();
		Assert.Throws<IntegrationModuleException>(() => pcdh.getData("INSS", other, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL));
	}

	[Fact]
	public void GetPharmacyDetailsNamesThePharmacyThatRegisteredTheDGuid()
	{
		ModuleSetup.Config();
		string patient = ModuleSetup.Patient();
		Events ids = Registered(patient, "Paracetamol");
		PCDHIntegrationModule pcdh = new PCDHIntegrationModuleImpl();
		// The pharmacy named for the registered dguid must equal the configured KEYSTORE_RIZIV_KBO
		// value; an empty dguid is refused.
		Assert.Equal(ModuleSetup.Property("KEYSTORE_RIZIV_KBO"), pcdh.getPharmacyDetails("INSS", patient, ModuleSetup.DGuid(ids), "EMERGENCY", "Patient unconscious", false, ThreeStateBoolean.NULL));
		Assert.Throws<IntegrationModuleException>(() => pcdh.getPharmacyDetails("INSS", patient, "", "EMERGENCY", "Patient unconscious", false, ThreeStateBoolean.NULL));
		// PCDH's refusal is reported, by its code, also where none of its messages is in the user's language.
		CultureInfo culture = CultureInfo.CurrentCulture;
		// The culture is set to it-IT and restored in finally; an unknown dguid must still report
		// the code PCDH_404 in its message.
		CultureInfo.CurrentCulture = new CultureInfo("it-IT");
		try
		{
			Assert.Contains("PCDH_404", Assert.Throws<IntegrationModuleException>(() => pcdh.getPharmacyDetails("INSS", patient, "no-such-dguid", "EMERGENCY", "Patient unconscious", false, ThreeStateBoolean.NULL)).Message);
		}
		finally
		{
			CultureInfo.CurrentCulture = culture;
		}
	}

	[Fact]
	public void MedicationSchemeTimestampsFollowTheStoredVersions()
	{
		ModuleSetup.Mock();
		RetrieveTimestampsResponse mock = new PCDHIntegrationModuleMock().getMedicationSchemeTimestamps(new RetrieveTimestampsRequest("81112623980"));
		// The mock's first subject reports version 3.
		Assert.Equal(3, ((SubjectTimestamp)mock.getSubjects().get(0)).getVersion());

		ModuleSetup.Config();
		string subject = ModuleSetup.Patient();
		// One registration of medication scheme entries for a fresh subject gives version 1, and
		// the client message id is echoed back.
		new TIPSystemIntegrationModuleImpl(false).registerMedicationSchemeEntries(ModuleSetup.Entries(subject, ModuleSetup.Kmehr));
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
		ModuleSetup.Mock();
		FetchDataEntriesResponse mock = new PCDHIntegrationModuleMock().getMedicationSchemeEntries(new FetchDataEntriesRequest("81112623980", true));
		// The mock's entries answer reports version 3.
		Assert.Equal(3, mock.getVersion());

		ModuleSetup.Config();
		string subject = ModuleSetup.Patient();
		new TIPSystemIntegrationModuleImpl(false).registerMedicationSchemeEntries(ModuleSetup.Entries(subject, ModuleSetup.Kmehr));
		FetchDataEntriesResponse response = new PCDHIntegrationModuleImpl().getMedicationSchemeEntries(new FetchDataEntriesRequest(subject, true));
		DataEntry entry = (DataEntry)((Node)response.getNodes().get(0)).getDataEntries().get(0);
		// The business data of the first entry comes back as the same KMEHR text that was
		// registered.
		Assert.Equal(ModuleSetup.Kmehr, Encoding.UTF8.GetString(entry.getBusinessData()));
		// An empty subject is answered with status code 400 in the response rather than by an
		// exception.
		Assert.Equal(400, new PCDHIntegrationModuleImpl().getMedicationSchemeEntries(new FetchDataEntriesRequest("", true)).getStatus().getCode());
	}
}
