// Tests of the library with the connector: the shipped configuration feeding the offline queue, KGSS keys fetched by the KGSS thread for the decryptor.
using System.IO;
using System.Text;
using be.business.connector.common;
using be.business.connector.core.exceptions;
using be.business.connector.core.technical.connector.utils;
using be.business.connector.core.utils;
using be.business.connector.gfddpp.tipsystem.offline.queue;
using be.business.connector.gfddpp.tipsystem.threading;
using be.business.connector.PcdhIntegration;
using Xunit;

// The configuration and the session are process-wide, as in the program: tests that load or change them run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// Both tests load the configuration shipped in 002_ExecutorTool/config and then read the
/// process-wide PropertyHandler and ApplicationConfig singletons, so they rely on the assembly-wide
/// setting that turns off parallel runs.
/// </summary>
public class ConnectorTests
{
	/// <summary>
	/// Walks up from the test binary's folder, one parent at a time, until a folder holding
	/// 002_ExecutorTool/config is found. If the root is passed without a match, d becomes null and
	/// d.FullName throws a NullReferenceException.
	/// </summary>
	private static string ConfigDir()
	{
		DirectoryInfo d = new DirectoryInfo(System.AppContext.BaseDirectory);
		while (!Directory.Exists(Path.Combine(d.FullName, "002_ExecutorTool", "config"))) d = d.Parent;
		return Path.Combine(d.FullName, "002_ExecutorTool", "config");
	}

	/// <summary>
	/// Loads the shipped properties and validation files explicitly, unlike the parameterless
	/// initialize() used later in the first test.
	/// </summary>
	private static void LoadShipped() => ApplicationConfig.getInstance().initialize(
		Path.Combine(ConfigDir(), "config.properties"), Path.Combine(ConfigDir(), "validation.properties"));

	[Fact]
	public void ShippedConfigurationFeedsTheOfflineQueueFromTheDataDirectory()
	{
		LoadShipped();
		QueueControle control = new QueueControle();
		// The period of 30 has to come from the shipped config.properties; shutdown is called
		// straight after, because only the period is under test.
		Assert.Equal(30, control.getPeriod());
		control.shutdown();
		// GetFullPath turns the configured folder value into an absolute path, so StartsWith
		// compares it against the absolute data folder beside the config.
		string queue = Path.GetFullPath(PropertyHandler.getInstance().getProperty("MESSAGE_QUEUE_FOLDER"));
		Assert.StartsWith(Path.Combine(ConfigDir(), "data"), queue);
		// The regex matches any four dot-separated digit groups, such as an IPv4 address, anywhere
		// in the shipped file.
		Assert.DoesNotMatch(@"\d+\.\d+\.\d+\.\d+", File.ReadAllText(Path.Combine(ConfigDir(), "config.properties")));

		// Re-initialises with the parameterless overload; after that, the MOCK_GETDATA resource
		// must open as a stream with bytes available.
		ApplicationConfig.getInstance().initialize();
		Assert.True(IOUtils.getResourceAsStream(PropertyHandler.getInstance().getProperty("MOCK_GETDATA")).available() > 0);
	}

	[Fact]
	public void KgssKeyFetchedByTheKgssThreadOpensEncryptedContent()
	{
		LoadShipped();
		PCDHIntegrationModuleImpl module = new PCDHIntegrationModuleImpl();
		// A new KGSS key id is made, and the product is sealed under it, before any thread has
		// fetched the key.
		string keyId = ServiceKeys.newKgssKey();
		byte[] product = Encoding.UTF8.GetBytes("<product>paracetamol</product>");
		byte[] encrypted = ServiceKeys.sealForUnknown(keyId, product);
		// The system ETK's first token, in encoded form, is handed to the KGSS thread as the
		// requester's token.
		byte[] systemEtk = ((be.fgov.ehealth.etee.crypto.encrypt.EncryptionToken)module.getEtkHelper().getSystemETK().get(0)).getEncoded();

		// There is one fair permit, and the test takes it before each run. Because run() executes
		// on the test's own thread, the acquire on the next line blocks forever unless KGSSThread
		// gives the permit back when it finishes.
		java.util.concurrent.Semaphore permits = new java.util.concurrent.Semaphore(1, true);
		permits.acquireUninterruptibly();
		new KGSSThread(permits, module.getKgssCache(), keyId, systemEtk, module).run();
		permits.acquireUninterruptibly();
		// The decryptor reads the key from the same KGSS cache that KGSSThread filled, so the two
		// calls must run in this order.
		GeneralDecryptorThread decryptor = new GeneralDecryptorThread(permits, encrypted, keyId, module.getKgssCache());
		decryptor.run();
		Assert.Equal(product, decryptor.getDecoded());
		Assert.Throws<IntegrationModuleException>(() => module.getKeyFromKgss("unknown", systemEtk));
	}
}
