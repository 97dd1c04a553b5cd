// Tests of the Java class library stand-ins through the library's own classes: offline queues on disk, the Java enum, signatures.
using System.IO;
using be.business.connector.common;
using be.business.connector.core.utils;
using be.business.connector.gfddpp.domain;
using be.business.connector.gfddpp.tipsystem.offline.queue;
using be.business.connector.gfddpp.tipsystem.status.offline.queue;
using be.business.connector.gfddpp.utils;
using be.cyrevia.standards.smoa.schema.model.v1;
using Xunit;

/// <summary>
/// xUnit makes a new instance for each test and calls Dispose after it, so each test's temporary
/// folder is removed recursively.
/// </summary>
public class JavaTests : System.IDisposable
{
	/// <summary>
	/// This stays null in tests that never call LoadTempConfig, such as the enum test, so Dispose
	/// has nothing to delete.
	/// </summary>
	private string dir;

	public void Dispose()
	{
		if (dir != null) Directory.Delete(dir, true);
	}

	// A configuration whose data folder (queues, keys) is a fresh temporary folder, deleted after the test.
	private void LoadTempConfig()
	{
		DirectoryInfo d = new DirectoryInfo(System.AppContext.BaseDirectory);
		while (!Directory.Exists(Path.Combine(d.FullName, "002_ExecutorTool", "config"))) d = d.Parent;
		string config = Path.Combine(d.FullName, "002_ExecutorTool", "config");
		// The "N" format gives 32 hex digits without dashes, which keeps every test's folder name
		// distinct.
		dir = Path.Combine(Path.GetTempPath(), "gfddpp-java-tests-" + System.Guid.NewGuid().ToString("N"));
		Directory.CreateDirectory(dir);
		string file = Path.Combine(dir, "config.properties");
		// Writes a copy of the shipped config.properties with the data.dir line pointed at the
		// temporary folder; backslashes become forward slashes in the value. If that exact line is
		// absent, Replace changes nothing and the shipped data folder is used.
		File.WriteAllText(file, File.ReadAllText(Path.Combine(config, "config.properties")).Replace("data.dir=${config.dir}/data", "data.dir=" + dir.Replace('\\', '/') + "/data"));
		ApplicationConfig.getInstance().initialize(file, Path.Combine(config, "validation.properties"));
	}

	[Fact]
	public void MessageQueueKeepsMessagesOnDiskAndGivesThemBackInOrder()
	{
		LoadTempConfig();
		// The queue's location and encryption come from the singletons that the temporary
		// configuration has just loaded.
		MessageQueue queue = new MessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance());
		for (int i = 0; i < 3; i++)
			Assert.True(queue.offer(new EHealthMessage("registerData", new byte[] { 1, (byte)i, 255 }, "dguid" + i, "m" + i, "pharmacy")));
		// Each offered message is stored as its own file in the queue folder: three offers give
		// three files.
		Assert.Equal(3, Directory.GetFiles(queue.getMessageQueuePath()).Length);

		// A second queue instance over the same folder finds all three messages, so they were read
		// back from disk, not from memory.
		MessageQueue reopened = new MessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance());
		Assert.Equal(3, reopened.size());
		for (int i = 0; i < 3; i++)
		{
			// poll returns messages in the order they were offered (m0, m1, m2), and each payload,
			// including byte 255, comes back unchanged.
			EHealthMessage m = (EHealthMessage)reopened.poll();
			Assert.Equal("m" + i, m.getMessageId());
			Assert.Equal("dguid" + i, m.getdGuidSGuid());
			Assert.Equal("registerData", m.getMethodName());
			Assert.Equal(new byte[] { 1, (byte)i, 255 }, m.getMessage());
		}
		Assert.True(reopened.isEmpty());
	}

	[Fact]
	public void StatusMessageQueueKeepsStatusMessagesOnDiskAndGivesThemBackInOrder()
	{
		LoadTempConfig();
		// Three status messages are added, each told apart by its subject reference's message
		// GUID.
		StatusMessageQueue queue = new StatusMessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance());
		for (int i = 0; i < 3; i++)
		{
			StatusMessageType message = new StatusMessageType();
			SubjectReferenceType subject = new SubjectReferenceType();
			subject.setMessageGUID("guid-" + i);
			message.setSubjectReference(subject);
			Assert.True(queue.add(message));
		}

		StatusMessageQueue reopened = new StatusMessageQueue(PropertyHandler.getInstance(), EncryptionUtils.getInstance());
		Assert.Equal(3, reopened.size());
		// peek returns guid-0 without removing it, so the three polls that follow still start at
		// guid-0.
		Assert.Equal("guid-0", reopened.peek().getSubjectReference().getMessageGUID());
		for (int i = 0; i < 3; i++)
			Assert.Equal("guid-" + i, reopened.poll().getSubjectReference().getMessageGUID());
		// When the queue is empty, poll returns null while remove throws NoSuchElementException.
		Assert.Null(reopened.poll());
		Assert.Throws<java.util.NoSuchElementException>(() => reopened.remove());
	}

	[Fact]
	public void ThreeStateBooleanValuesAndValueOf()
	{
		// values() lists the constants in declaration order, TRUE, FALSE, NULL, with ordinals 0, 1
		// and 2.
		ThreeStateBoolean[] values = ThreeStateBoolean.values();
		Assert.Equal(new[] { ThreeStateBoolean.TRUE, ThreeStateBoolean.FALSE, ThreeStateBoolean.NULL }, values);
		Assert.Equal(new[] { 0, 1, 2 }, System.Array.ConvertAll(values, v => v.ordinal()));
		// Overwriting an element of the returned array does not change what the next values() call
		// returns, so each call hands out its own array.
		values[0] = null;
		Assert.Same(ThreeStateBoolean.TRUE, ThreeStateBoolean.values()[0]);

		// valueOf matches exact constant names only: "NULL" and "FALSE" resolve, while lowercase
		// "true" throws IllegalArgumentException.
		Assert.Same(ThreeStateBoolean.NULL, ThreeStateBoolean.valueOf("NULL"));
		Assert.Same(ThreeStateBoolean.FALSE, ThreeStateBoolean.valueOf("FALSE"));
		Assert.Equal("TRUE", ThreeStateBoolean.valueOf("TRUE").toString());
		Assert.True(ThreeStateBoolean.TRUE.getBooleanValue().booleanValue());
		// NULL has no boolean value, so getBooleanValue returns null, while TRUE gives a Boolean
		// that is true.
		Assert.Null(ThreeStateBoolean.NULL.getBooleanValue());
		Assert.Throws<java.lang.IllegalArgumentException>(() => ThreeStateBoolean.valueOf("true"));
	}

	[Fact]
	public void SignatureGeneratorSignsAndVerifies()
	{
		LoadTempConfig();
		// The key pair comes from EncryptionUtils under the temporary configuration, which is why
		// LoadTempConfig runs first.
		java.security.PrivateKey privateKey = EncryptionUtils.getInstance().getPrivateKey();
		java.security.PublicKey publicKey = EncryptionUtils.getInstance().getPublicKey();
		byte[] signature = SignatureGenerator.sign("81112623980;20240131", privateKey, "SHA1withRSA");

		Assert.True(SignatureGenerator.verify("81112623980;20240131", publicKey, "SHA1withRSA", signature));
		// Changing the text after the semicolon makes verification fail with the same signature
		// and key.
		Assert.False(SignatureGenerator.verify("81112623980;20240201", publicKey, "SHA1withRSA", signature));
		// An unknown algorithm name fails already when signing, with NoSuchAlgorithmException.
		Assert.Throws<java.security.NoSuchAlgorithmException>(() => SignatureGenerator.sign("x", privateKey, "SHA1withNothing"));
	}
}
