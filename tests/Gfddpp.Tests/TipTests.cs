// The TIP module's jobs through the module as the form creates it, in mock mode and in configuration mode.
using System;
using System.IO;
using System.Text;
using be.business.connector.common;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using be.business.connector.gfddpp.domain;
using be.business.connector.gfddpp.domain.medicationscheme;
using be.business.connector.gfddpp.domain.medicationscheme.protocol;
using be.business.connector.gfddpp.tipsystem;
using be.business.connector.gfddpp.tipsystem.mock;
using be.business.connector.gfddpp.tipsystem.offline.queue;
using be.business.connector.gfddpp.tipsystem.status.offline.queue;
using be.business.connector.gfddpp.utils;
using be.cyrevia.gfddpp.common.utils;
using be.cyrevia.gfddpp.rtrn.registerdata;
using be.ehealth.technicalconnector.session;
using Xunit;

/// <summary>The shipped configuration in a temp copy (its own data folder), the two start modes and sample messages.</summary>
internal static class ModuleSetup
{
	/// <summary>
	/// Built once, on first use: walks up from the test binaries to the first folder holding
	/// 002_ExecutorTool/config, then copies its .properties files and everything under a mock
	/// folder into a new temp folder named with a GUID, so each run writes its data and queues into
	/// a copy of its own. If no parent holds that folder, d turns null and the loop throws.
	/// </summary>
	private static readonly Lazy<string> dir = new Lazy<string>(() =>
	{
		DirectoryInfo d = new DirectoryInfo(AppContext.BaseDirectory);
		while (!Directory.Exists(Path.Combine(d.FullName, "002_ExecutorTool", "config"))) d = d.Parent;
		string src = Path.Combine(d.FullName, "002_ExecutorTool", "config"), dst = Path.Combine(Path.GetTempPath(), "gfddpp-module-tests-" + Guid.NewGuid().ToString("N"));
		// File.Copy does not create folders, and mock is the only subfolder made here, so copied
		// files must sit at the top level or under mock.
		Directory.CreateDirectory(Path.Combine(dst, "mock"));
		foreach (string f in Directory.GetFiles(src, "*.*", SearchOption.AllDirectories))
			if (f.EndsWith(".properties") || f.Contains(Path.DirectorySeparatorChar + "mock" + Path.DirectorySeparatorChar)) File.Copy(f, Path.Combine(dst, Path.GetRelativePath(src, f)));
		// A TIP that is configured but cannot be reached from here.
		File.AppendAllText(Path.Combine(dst, "config.properties"), "\nsystemservices.TIP.999.TIPService=http://tip.invalid/TIPService\n");
		// The trailing TIP line was appended to config.properties only; the per-timer files
		// written by Config start from this text and keep it.
		return dst;
	});

	/// <summary>
	/// Mock mode reads default.properties and passes no validation file, unlike Config.
	/// </summary>
	internal static void Mock() => ApplicationConfig.getInstance().initialize(Path.Combine(dir.Value, "default.properties"), null);

	/// <summary>
	/// Configuration mode with a session. Timer 0 leaves the queue to the test (QueueControle cannot start, retries do not wait);
	/// another timer runs the queue (a folder of its own) every timer seconds.
	/// </summary>
	internal static void Config(int timer = 0)
	{
		// Each timer gets its own file, e.g. timer 1 gives config1.properties with
		// MESSAGE_QUEUE_TIMER=1, and a line ending in "/queue" becomes "/queue1". Both
		// replacements match exact text, so a shipped value other than 30 or a line ending other
		// than \n leaves that setting unchanged.
		string file = Path.Combine(dir.Value, "config" + timer + ".properties");
		File.WriteAllText(file, File.ReadAllText(Path.Combine(dir.Value, "config.properties")).Replace("MESSAGE_QUEUE_TIMER=30", "MESSAGE_QUEUE_TIMER=" + timer)
			.Replace("/queue\n", timer == 0 ? "/queue\n" : "/queue" + timer + "\n"));
		// Initialization replaces the configuration of the previous call, so tests switching
		// between Mock and Config must call one of them first.
		ApplicationConfig.getInstance().initialize(file, Path.Combine(dir.Value, "validation.properties"));
		Session.getInstance().createSession(null);
	}

	/// <summary>
	/// Reads from whichever configuration was initialized last.
	/// </summary>
	internal static string Property(string key) => PropertyHandler.getInstance().getProperty(key);

	/// <summary>
	/// A new MessageQueue on every call; the tests compare sizes across separate instances, so they
	/// rely on its contents persisting outside the object.
	/// </summary>
	internal static MessageQueue Queue() => new MessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance());

	/// <summary>One run of the offline queue, as QueueControle starts it.</summary>
	internal static void Send() => new QueueBehavior(Queue(), new StatusMessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance())).run();

	/// <summary>
	/// Starts at a random offset below 100000, so two runs are less likely to reuse a patient; each
	/// Patient call takes the next value.
	/// </summary>
	private static int next = new Random().Next(100000);

	/// <summary>A new valid INSS, so each test has its own patient in the record store.</summary>
	internal static string Patient()
	{
		// The 11-digit INSS is a 9-digit body plus 97 minus body mod 97 as two digits: with next
		// 0, body 850000000 mod 97 is 58, giving 85000000039.
		long body = 850000000 + next++;
		return body + (97 - body % 97).ToString("D2");
	}

	/// <summary>
	/// Without ids this is a new dispensation; with ids the event's sguid and the first
	/// dispensation's dguid are inserted, so update and revoke target what register returned.
	/// Patient and product go in unescaped and must hold no XML special characters.
	/// </summary>
	internal static byte[] Dispensation(string patient, string product, Events ids = null) => Encoding.UTF8.GetBytes(
		"<singleMessage><unsigned><abstractFolder type=\"EventFolderType\"><events><event type=\"PharmaceuticalCareEvent\">"
		+ (ids == null ? "" : "<sguid>" + ids.getPharmaceuticalCareEventType().getSguid() + "</sguid>")
		+ "<abstractPatient type=\"MinSetPatient\"><personId type=\"InssIdType\"><id>" + patient + "</id></personId></abstractPatient><dispensation>"
		+ (ids == null ? "" : "<dguid>" + DGuid(ids) + "</dguid>")
		+ "<product><productId>1234567</productId><productName>" + product + "</productName><quantity>1</quantity></product></dispensation></event></events></abstractFolder></unsigned></singleMessage>");

	/// <summary>
	/// Parses the events XML that register, update and archive calls return.
	/// </summary>
	internal static Events Ids(string eventsXml) => (Events)JaxContextCentralizer.getInstance().toObject(typeof(Events), eventsXml);

	/// <summary>
	/// Reads the dguid of the first dispensation only.
	/// </summary>
	internal static string DGuid(Events ids) => ((Dispensation)ids.getPharmaceuticalCareEventType().getDispensation().get(0)).getDguid();

	/// <summary>
	/// One medication-scheme entry for the subject; an empty subject gives the URI
	/// /subject//medication-scheme/new, which the mock refuses with 400 below.
	/// </summary>
	internal static StoreDataEntriesRequest Entries(string subject, string kmehr)
	{
		DataEntry entry = new DataEntry();
		entry.setReference("ref-1");
		entry.setDataEntryURI("/subject/" + subject + "/medication-scheme/new");
		entry.setBusinessData(Encoding.UTF8.GetBytes(kmehr));
		entry.getMetadata().put("availabilityStatus", "ACTIVE");
		entry.getMetadata().put("formatCode", "KMEHR");
		return new StoreDataEntriesRequest(subject, entry);
	}

	/// <summary>
	/// The smallest KMEHR body the store accepts in these tests.
	/// </summary>
	internal const string Kmehr = "<kmehrmessage><header/><folder><patient/><transaction>scheme</transaction></folder></kmehrmessage>";
}

/// <summary>
/// Tests that cover both modes start in Mock and then switch to Config, since each initialize
/// replaces the one before.
/// </summary>
public class TipTests
{
	[Fact]
	public void RegisterDataGivesNewGuidsAndQueuesTheMessage()
	{
		ModuleSetup.Mock();
		// The mock hands out GUIDs without a session.
		Events mock = ModuleSetup.Ids(new TIPSystemIntegrationModuleMock().registerData(ModuleSetup.Dispensation(ModuleSetup.Patient(), "Paracetamol"), "", false, ThreeStateBoolean.TRUE));
		Assert.False(string.IsNullOrEmpty(ModuleSetup.DGuid(mock)));

		ModuleSetup.Config();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		// Counted before the call, so messages other tests left on the queue do not matter;
		// register adds exactly one.
		int queued = ModuleSetup.Queue().size();
		Events ids = ModuleSetup.Ids(tip.registerData(ModuleSetup.Dispensation(ModuleSetup.Patient(), "Paracetamol"), "0406753266", false, ThreeStateBoolean.NULL));
		Assert.NotEqual(ModuleSetup.DGuid(mock), ModuleSetup.DGuid(ids));
		Assert.Equal(queued + 1, ModuleSetup.Queue().size());
		// A message whose event does not fit the call is refused.
		Assert.Throws<IntegrationModuleException>(() => tip.updateData(ModuleSetup.Dispensation(ModuleSetup.Patient(), "Paracetamol"), "", false, ThreeStateBoolean.NULL));
		// A therapeutic relationship of unknown value is left out of the authorization.
		Assert.Null(RequestCreatorUtils.createAuthorizationParameters(false, ThreeStateBoolean.TRUE, ThreeStateBoolean.NULL, ModuleSetup.Patient(), EncryptionUtils.getInstance()).getTherapeuticalRelationShip());
		tip.shutdownGracefully();
	}

	[Fact]
	public void UpdateAndRevokeDataChangeWhatWasRegistered()
	{
		ModuleSetup.Config();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		var pcdh = new be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl();
		string patient = ModuleSetup.Patient();
		Events ids = ModuleSetup.Ids(tip.registerData(ModuleSetup.Dispensation(patient, "Paracetamol"), "", false, ThreeStateBoolean.NULL));
		// The register message has to be sent before the update, or TIP has no event to change.
		ModuleSetup.Send();
		// An update keeps the dguid register gave.
		Assert.Equal(ModuleSetup.DGuid(ids), ModuleSetup.DGuid(ModuleSetup.Ids(tip.updateData(ModuleSetup.Dispensation(patient, "Ibuprofen", ids), "", false, ThreeStateBoolean.NULL))));
		ModuleSetup.Send();
		Assert.Contains("Ibuprofen", pcdh.getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL));
		tip.revokeData(ModuleSetup.Dispensation(patient, "Ibuprofen", ids), "", false, ThreeStateBoolean.NULL);
		ModuleSetup.Send();
		// After revocation the medication history no longer names the dispensation.
		Assert.DoesNotContain(ModuleSetup.DGuid(ids), pcdh.getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL));
		tip.shutdownGracefully();
	}

	[Fact]
	public void GetStatusMessagesShowsTipsAnswerForTheGuids()
	{
		ModuleSetup.Mock();
		// The mock answers with fixed content whatever GUIDs it gets.
		Assert.Contains("401000", new TIPSystemIntegrationModuleMock().getStatusMessages("s", "d"));

		ModuleSetup.Config();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		Events ids = ModuleSetup.Ids(tip.registerData(ModuleSetup.Dispensation(ModuleSetup.Patient(), "Paracetamol"), "", false, ThreeStateBoolean.NULL));
		// Status exists only for a message that has been sent.
		ModuleSetup.Send();
		string answer = tip.getStatusMessages(ids.getPharmaceuticalCareEventType().getSguid(), ModuleSetup.DGuid(ids));
		Assert.Contains(ModuleSetup.DGuid(ids), answer);
		Assert.Contains("TIP_200", answer);
		tip.shutdownGracefully();
	}

	[Fact]
	public void ArchivePrescriptionAndCommentAreRegisteredWithTheirGuids()
	{
		// Both modes make the same GUID checks; only Config mode sends and checks the stored
		// files.
		foreach (bool mock in new[] { true, false })
		{
			if (mock) ModuleSetup.Mock(); else ModuleSetup.Config();
			TIPSystemIntegrationModule tip = mock ? new TIPSystemIntegrationModuleMock() : new TIPSystemIntegrationModuleImpl();
			// A fresh prescription id per pass, so the folder below holds only this pass's files.
			string rid = "BEP0" + Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper();
			Events archived = ModuleSetup.Ids(tip.archivePrescription(rid));
			Events commented = ModuleSetup.Ids(tip.archivePrescriptionComment(rid, "Delivered in two parts"));
			Assert.False(string.IsNullOrEmpty(archived.getArchivePrescriptionEventType().getDguid()));
			Assert.NotEqual(archived.getArchivePrescriptionEventType().getSguid(), commented.getArchivePrescriptionCommentEventType().getSguid());
			if (!mock)
			{
				ModuleSetup.Send();
				// Two files: one for the archived prescription, one for its comment.
				Assert.Equal(2, Directory.GetFiles(Path.Combine(ModuleSetup.Property("data.dir"), "server", "prescriptions", rid)).Length);
			}
			tip.shutdownGracefully();
		}
	}

	[Fact]
	public void RegisterMedicationSchemeEntriesStoresANewVersion()
	{
		ModuleSetup.Mock();
		StoreDataEntriesResponse refused = new TIPSystemIntegrationModuleMock().registerMedicationSchemeEntries(ModuleSetup.Entries("", ModuleSetup.Kmehr));
		Assert.Equal(400, refused.getStatus().getCode());
		Assert.Equal(200, new TIPSystemIntegrationModuleMock().registerMedicationSchemeEntries(ModuleSetup.Entries(ModuleSetup.Patient(), ModuleSetup.Kmehr)).getStatus().getCode());

		ModuleSetup.Config();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		string subject = ModuleSetup.Patient();
		StoreDataEntriesResponse stored = tip.registerMedicationSchemeEntries(ModuleSetup.Entries(subject, ModuleSetup.Kmehr));
		Assert.Equal(200, stored.getStatus().getCode());
		// A subject new to the store gets version 1.
		Assert.Equal(1, stored.getVersion());
		Assert.Equal(subject, stored.getSubjectID());
		tip.shutdownGracefully();
	}
}
