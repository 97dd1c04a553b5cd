// The offline queue's branches: sent on the MESSAGE_QUEUE_TIMER period, kept when TIP cannot be reached, TIP's refusal kept as a status message.
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using be.business.connector.core.utils;
using be.business.connector.gfddpp.domain;
using be.business.connector.gfddpp.tipsystem;
using be.business.connector.gfddpp.tipsystem.offline.queue;
using be.business.connector.gfddpp.tipsystem.status.offline.queue;
using be.business.connector.PcdhIntegration;
using be.cyrevia.gfddpp.rtrn.registerdata;
using be.cyrevia.standards.smoa.schema.model.v1;
using Xunit;

public class QueueTests
{
	private static void Empty()
	{
		foreach (string key in new[] { "MESSAGE_QUEUE_FOLDER", "STATUS_MESSAGE_QUEUE_FOLDER" })
			if (Directory.Exists(ModuleSetup.Property(key))) foreach (string f in Directory.GetFiles(ModuleSetup.Property(key))) File.Delete(f);
	}

	[Fact]
	public void ASentMessageLeavesTheQueueAndIsFoundByGetData()
	{
		ModuleSetup.Config(1);
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		string patient = ModuleSetup.Patient();
		tip.registerData(ModuleSetup.Dispensation(patient, "Cetirizine"), "", false, ThreeStateBoolean.NULL);
		Stopwatch watch = Stopwatch.StartNew();
		while (!ModuleSetup.Queue().isEmpty() && watch.ElapsedMilliseconds < 20000) Thread.Sleep(200);
		tip.shutdownGracefully();
		Assert.True(ModuleSetup.Queue().isEmpty());
		Assert.Contains("Cetirizine", new PCDHIntegrationModuleImpl().getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL));
	}

	[Fact]
	public void AMessageThatCannotBeSentStaysOnTheQueue()
	{
		ModuleSetup.Config(1);
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		// TIP 999 is configured but cannot be reached: the first run (after 1 s) fails and retries after 2 s.
		tip.registerData(ModuleSetup.Dispensation(ModuleSetup.Patient(), "Cetirizine"), "999", false, ThreeStateBoolean.NULL);
		Thread.Sleep(2500);
		tip.shutdownGracefully();
		Assert.Equal(1, ModuleSetup.Queue().size());
		Empty();
	}

	[Fact]
	public void TipsRefusalBecomesAStatusMessage()
	{
		ModuleSetup.Config();
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		string patient = ModuleSetup.Patient();
		// GUIDs given without sending (no offline queue): never registered, so TIP refuses the update.
		Events ids = ModuleSetup.Ids(new TIPSystemIntegrationModuleImpl(false).registerData(ModuleSetup.Dispensation(patient, "Cetirizine"), "", false, ThreeStateBoolean.NULL));
		tip.updateData(ModuleSetup.Dispensation(patient, "Cetirizine", ids), "", false, ThreeStateBoolean.NULL);
		ModuleSetup.Send();
		Assert.True(ModuleSetup.Queue().isEmpty());
		StatusMessageType status = new StatusMessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance()).poll();
		Assert.Equal(ModuleSetup.DGuid(ids), status.getSubjectReference().getDispensationGUID());
		Assert.Equal("TIP_404", status.getMessageInformation().getMessageSubType());
		tip.shutdownGracefully();
	}

	[Fact]
	public void AnInvalidMessageMovesToTheInvalidFolder()
	{
		ModuleSetup.Config();
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		// A queued request without routing parameters names no TIP: invalid too, and not retried without end.
		tip.registerData(ModuleSetup.Dispensation(ModuleSetup.Patient(), "Cetirizine"), "", false, ThreeStateBoolean.NULL);
		MessageQueue queue = ModuleSetup.Queue();
		EHealthMessage message = (EHealthMessage)queue.remove();
		string request = Regex.Replace(Encoding.UTF8.GetString(message.getMessage()), "<routingParameters>.*?</routingParameters>", "", RegexOptions.Singleline);
		queue.add(new EHealthMessage(message.getMethodName(), Encoding.UTF8.GetBytes(request), message.getdGuidSGuid(), message.getMessageId(), message.getPharmacyId()));
		// Queued as it was typed; found invalid (no prescription id) when it is to be sent.
		tip.archivePrescription("");
		Assert.True(Task.Run(ModuleSetup.Send).Wait(20000));
		Assert.True(ModuleSetup.Queue().isEmpty());
		Assert.NotEmpty(Directory.GetFiles(ModuleSetup.Property("INVALID_FOLDER"), "*.xml"));
		tip.shutdownGracefully();
	}
}
