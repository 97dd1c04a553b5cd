// Tests of the connector stand-ins through the library's callers: shipped configuration, sealing, KGSS keys, keystore settings.
using System.IO;
using System.Text;
using be.business.connector.common;
using be.business.connector.core.exceptions;
using be.business.connector.core.technical.connector.utils;
using be.business.connector.core.utils;
using be.business.connector.gfddpp.tipsystem.offline.queue;
using be.business.connector.gfddpp.tipsystem.threading;
using be.business.connector.gfddpp.utils;
using be.business.connector.PcdhIntegration;
using be.ehealth.technicalconnector.session;
using Xunit;

// The configuration and the session are process-wide, as in the program: tests that load or change them run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class ConnectorTests
{
	private static string ConfigDir()
	{
		DirectoryInfo d = new DirectoryInfo(System.AppContext.BaseDirectory);
		while (!Directory.Exists(Path.Combine(d.FullName, "002_ExecutorTool", "config"))) d = d.Parent;
		return Path.Combine(d.FullName, "002_ExecutorTool", "config");
	}

	private static void LoadShipped() => ApplicationConfig.getInstance().initialize(
		Path.Combine(ConfigDir(), "config.properties"), Path.Combine(ConfigDir(), "validation.properties"));

	[Fact]
	public void ShippedConfigurationFeedsTheOfflineQueueFromTheDataDirectory()
	{
		LoadShipped();
		QueueControle control = new QueueControle();
		Assert.Equal(30, control.getPeriod());
		control.shutdown();
		string queue = Path.GetFullPath(PropertyHandler.getInstance().getProperty("MESSAGE_QUEUE_FOLDER"));
		Assert.StartsWith(Path.Combine(ConfigDir(), "data"), queue);
		Assert.DoesNotMatch(@"\d+\.\d+\.\d+\.\d+", File.ReadAllText(Path.Combine(ConfigDir(), "config.properties")));

		ApplicationConfig.getInstance().initialize();
		Assert.True(IOUtils.getResourceAsStream(PropertyHandler.getInstance().getProperty("MOCK_GETDATA")).available() > 0);
	}

	[Fact]
	public void ValidationFileRefusesAConfigurationWithABadValue()
	{
		string bad = Path.Combine(Path.GetTempPath(), "h4-bad-" + System.Guid.NewGuid().ToString("N") + ".properties");
		File.WriteAllText(bad, File.ReadAllText(Path.Combine(ConfigDir(), "config.properties")).Replace("MESSAGE_QUEUE_TIMER=30", "MESSAGE_QUEUE_TIMER=soon"));
		IntegrationModuleException e = Assert.Throws<IntegrationModuleException>(() =>
			ApplicationConfig.getInstance().initialize(bad, Path.Combine(ConfigDir(), "validation.properties")));
		Assert.Contains("MESSAGE_QUEUE_TIMER", e.Message);
		File.Delete(bad);
	}

	[Fact]
	public void RequestSealedForPcdhOpensOnlyWithThePcdhKey()
	{
		LoadShipped();
		string request = RequestCreatorUtils.createGetDataTypesParams(RequestCreatorUtils.createPatientType("81112623980", "INSS"), "62599147", "pharmacy");
		java.util.List pcdh = new ETKHelper(PropertyHandler.getInstance(), EncryptionUtils.getInstance()).getPCDH_ETK();
		byte[] sealedRequest = SealedProcessor.createSealedSync(pcdh, request, "GetDataTypesParams");

		Assert.DoesNotContain("81112623980", Encoding.UTF8.GetString(sealedRequest));
		Assert.Equal(request, Encoding.UTF8.GetString(ServiceKeys.unseal(ServiceKeys.PCDH, sealedRequest)));
		Assert.Throws<IntegrationModuleException>(() => Crypto.unseal(sealedRequest));
		sealedRequest[sealedRequest.Length - 40] ^= 1;
		Assert.Throws<IntegrationModuleException>(() => ServiceKeys.unseal(ServiceKeys.PCDH, sealedRequest));

		byte[] answer = Encoding.UTF8.GetBytes("<answer/>");
		Assert.Equal(answer, Crypto.unseal(ServiceKeys.seal(ServiceKeys.SYSTEM, answer)));
	}

	[Fact]
	public void KgssKeyFetchedByTheKgssThreadOpensEncryptedContent()
	{
		LoadShipped();
		PCDHIntegrationModuleImpl module = new PCDHIntegrationModuleImpl();
		string keyId = ServiceKeys.newKgssKey();
		byte[] product = Encoding.UTF8.GetBytes("<product>paracetamol</product>");
		byte[] encrypted = ServiceKeys.sealForUnknown(keyId, product);
		byte[] systemEtk = ((be.fgov.ehealth.etee.crypto.encrypt.EncryptionToken)module.getEtkHelper().getSystemETK().get(0)).getEncoded();

		java.util.concurrent.Semaphore permits = new java.util.concurrent.Semaphore(1, true);
		permits.acquireUninterruptibly();
		new KGSSThread(permits, module.getKgssCache(), keyId, systemEtk, module).run();
		permits.acquireUninterruptibly();
		GeneralDecryptorThread decryptor = new GeneralDecryptorThread(permits, encrypted, keyId, module.getKgssCache());
		decryptor.run();
		Assert.Equal(product, decryptor.getDecoded());
		Assert.Throws<IntegrationModuleException>(() => module.getKeyFromKgss("unknown", systemEtk));
	}

	[Fact]
	public void KeystoreSettingsChangeSessionsAndSealing()
	{
		LoadShipped();
		byte[] forFirstKey = ServiceKeys.seal(ServiceKeys.SYSTEM, new byte[] { 1, 2, 3 });
		string dir = Path.Combine(Path.GetTempPath(), "h4-keystore-" + System.Guid.NewGuid().ToString("N"));
		PropertyHandler config = PropertyHandler.getInstance();
		string firstDir = config.getProperty("KEYSTORE_AUTH_P12_FOLDER"), firstFile = config.getProperty("KEYSTORE_FILE");
		try
		{
			ApplicationConfig.getInstance().setSystemKeystoreProperties("Secret2", "second.keystore", dir, "12345678");
			Session.getInstance().createSession(null);
			Assert.Equal("12345678", StandaloneRequestorProvider.getRequestorIdInformation());
			Assert.Throws<IntegrationModuleException>(() => Crypto.unseal(forFirstKey));
			Assert.Throws<IntegrationModuleException>(() =>
				ApplicationConfig.getInstance().setSystemKeystoreProperties("wrong", "second.keystore", dir, "12345678"));

			ApplicationConfig.getInstance().setOldSystemKeystoreProperties("Password1", firstFile, firstDir, "62599147");
			Assert.Equal(new byte[] { 1, 2, 3 }, Crypto.unseal(forFirstKey));
		}
		finally
		{
			LoadShipped();
			Directory.Delete(dir, true);
		}
	}
}
