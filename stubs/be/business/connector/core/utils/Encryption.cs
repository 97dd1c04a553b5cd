// Stand-in for the connector's encryption helpers: the system key pair, the ETK lookups and sealing of requests.
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Text;
using be.business.connector.core.technical.connector.utils;
using be.fgov.ehealth.etee.crypto.encrypt;

namespace be.business.connector.core.utils
{
	public class EncryptionUtils : java.lang.Object
	{
		private static readonly EncryptionUtils instance = new EncryptionUtils();

		public static EncryptionUtils getInstance() => instance;

		/// <summary>The public key of the system keystore in use.</summary>
		public virtual java.security.PublicKey getPublicKey() => new java.security.RsaKey(parameters(false), false);

		public virtual java.security.PrivateKey getPrivateKey() => new java.security.RsaKey(parameters(true), true);

		private static RSAParameters parameters(bool withPrivate)
		{
			RSA key = KeyStore.systemKeys()[0];
			lock (key) return key.ExportParameters(withPrivate);
		}

		/// <summary>Seals queue content for the holder of the key's private half.</summary>
		public virtual byte[] queueEncrypt(byte[] data, java.security.PublicKey key)
		{
			RSA rsa = RSA.Create();
			rsa.ImportParameters(java.security.RsaKey.Of(key));
			return Envelope.seal(new List<RSA> { rsa }, data);
		}

		/// <summary>Opens queue content with the system key in use, or the previous one.</summary>
		public virtual string queueDecrypt(byte[] data, java.security.PublicKey key) => Encoding.UTF8.GetString(Envelope.open(KeyStore.systemKeys(), data));

		public virtual string getSystemKeystorePath() => KeyStore.systemPath("");

		public virtual string getSystemKeystoreDirectory() => PropertyHandler.getInstance().getProperty("KEYSTORE_AUTH_P12_FOLDER");
	}

	/// <summary>The ETK directory: each lookup answers a list holding the party's current token.</summary>
	public class ETKHelper : java.lang.Object
	{
		public ETKHelper(PropertyHandler propertyHandler, EncryptionUtils encryptionUtils) { }

		public virtual java.util.List getSystemETK() => list(ServiceKeys.SYSTEM);
		public virtual java.util.List getPCDH_ETK() => list(ServiceKeys.PCDH);
		public virtual java.util.List getTIP_ETK(string tipId) => list(ServiceKeys.tip(tipId));
		public virtual java.util.List getTIPSystem_ETK(string tipSystemId) => list(ServiceKeys.tip(tipSystemId));

		private static java.util.List list(string party)
		{
			java.util.ArrayList etks = new java.util.ArrayList();
			etks.add(ServiceKeys.getETK(party));
			return etks;
		}
	}

	public class SealedProcessor : java.lang.Object
	{
		/// <summary>Seals the UTF-8 request for every ETK of the list.</summary>
		public static byte[] createSealedSync(java.util.List etks, string data, string messageName) => Crypto.seal(etks, Encoding.UTF8.GetBytes(data));

		public static byte[] createSealedAsync(EncryptionToken etk, byte[] data, string messageName) => ServiceKeys.seal(etk, data);
	}
}
