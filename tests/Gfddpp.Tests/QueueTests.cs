// The offline queue's branches: sent on the MESSAGE_QUEUE_TIMER period, kept when TIP cannot be reached, TIP's refusal kept as a status message.
using System.Diagnostics;
using System.IO;
using System.Threading;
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
			if (Directory.Exists(H7.Folder(key))) foreach (string f in Directory.GetFiles(H7.Folder(key))) File.Delete(f);
	}

	[Fact]
	public void ASentMessageLeavesTheQueueAndIsFoundByGetData()
	{
		H7.Config(1);
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		string patient = H7.Patient();
		tip.registerData(H7.Dispensation(patient, "Cetirizine"), "", false, ThreeStateBoolean.NULL);
		Stopwatch watch = Stopwatch.StartNew();
		while (!H7.Queue().isEmpty() && watch.ElapsedMilliseconds < 20000) Thread.Sleep(200);
		tip.shutdownGracefully();
		Assert.True(H7.Queue().isEmpty());
		Assert.Contains("Cetirizine", new PCDHIntegrationModuleImpl().getData("INSS", patient, "medicationhistory", "FULL", false, null, false, ThreeStateBoolean.NULL));
	}

	[Fact]
	public void AMessageThatCannotBeSentStaysOnTheQueue()
	{
		H7.Config(1);
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		// TIP 999 is configured but cannot be reached: the first run (after 1 s) fails and retries after 2 s.
		tip.registerData(H7.Dispensation(H7.Patient(), "Cetirizine"), "999", false, ThreeStateBoolean.NULL);
		Thread.Sleep(2500);
		tip.shutdownGracefully();
		Assert.Equal(1, H7.Queue().size());
		Empty();
	}

	[Fact]
	public void TipsRefusalBecomesAStatusMessage()
	{
		H7.Config();
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		string patient = H7.Patient();
		// GUIDs given without sending (no offline queue): never registered, so TIP refuses the update.
		Events ids = H7.Ids(new TIPSystemIntegrationModuleImpl(false).registerData(H7.Dispensation(patient, "Cetirizine"), "", false, ThreeStateBoolean.NULL));
		tip.updateData(H7.Dispensation(patient, "Cetirizine", ids), "", false, ThreeStateBoolean.NULL);
		H7.Send();
		Assert.True(H7.Queue().isEmpty());
		StatusMessageType status = new StatusMessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance()).poll();
		Assert.Equal(H7.DGuid(ids), status.getSubjectReference().getDispensationGUID());
		Assert.Equal("TIP_404", status.getMessageInformation().getMessageSubType());
		tip.shutdownGracefully();
	}

	[Fact]
	public void AnInvalidMessageMovesToTheInvalidFolder()
	{
		H7.Config();
		Empty();
		TIPSystemIntegrationModule tip = new TIPSystemIntegrationModuleImpl();
		// Queued as it was typed; found invalid (no prescription id) when it is to be sent.
		tip.archivePrescription("");
		H7.Send();
		Assert.True(H7.Queue().isEmpty());
		Assert.NotEmpty(Directory.GetFiles(H7.Folder("INVALID_FOLDER"), "*.xml"));
		tip.shutdownGracefully();
	}
}
