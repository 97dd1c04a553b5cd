// Stand-in for the connector's sealing (Crypto), the ETK directory and KGSS: hybrid AES + RSA-OAEP envelopes, keys made once in KEYSTORE_DIR.
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using be.ehealth.technicalconnector.service.kgss.domain;
using be.fgov.ehealth.etee.crypto.encrypt;

namespace be.business.connector.core.technical.connector.utils
{
	public class Crypto : java.lang.Object
	{
		/// <summary>Seals for every ETK of the list: only a holder of one of their private keys can unseal.</summary>
		public static byte[] seal(java.util.List etks, byte[] data)
		{
			List<RSA> recipients = new List<RSA>();
			for (int i = 0; i < etks.size(); i++) recipients.Add(((EncryptionToken)etks.get(i)).key);
			return Envelope.seal(recipients, data);
		}

		/// <summary>Unseals with the system's own private key (or the previous system key).</summary>
		public static byte[] unseal(byte[] sealedData) => Envelope.open(KeyStore.systemKeys(), sealedData);

		/// <summary>Unseals a message sealed with a KGSS key.</summary>
		public static byte[] unsealForUnknown(KeyResult key, byte[] sealedData)
		{
			if (key == null) throw new IntegrationModuleException(I18nHelper.getLabel("error.kgss.key.unknown", new object[] { "(none)" }));
			return Envelope.openWithSecret(key.getSecretKey(), key.getKeyId(), sealedData);
		}
	}

	/// <summary>
	/// The ETK directory and KGSS stand-ins, for the server stand-ins: parties are SYSTEM (the pharmacy, its keystore
	/// in use), PCDH and tip(tipId). Private keys of PCDH and TIPs are kept in KEYSTORE_DIR/etk, KGSS keys in KEYSTORE_DIR/kgss.
	/// </summary>
	public static class ServiceKeys
	{
		public const string SYSTEM = "SYSTEM", PCDH = "PCDH";
		public static string tip(string tipId) => "TIP-" + tipId;

		public static EncryptionToken getETK(string party) => new EncryptionToken(party, publicOnly(getPrivateKey(party)));

		public static RSA getPrivateKey(string party) => party == SYSTEM ? KeyStore.systemKeys()[0] : KeyStore.party(party);

		public static byte[] seal(string party, byte[] data) => seal(getETK(party), data);

		public static byte[] seal(EncryptionToken etk, byte[] data) => Envelope.seal(new List<RSA> { etk.key }, data);

		/// <summary>Unseals with the party's private key; throws IntegrationModuleException when not sealed for it.</summary>
		public static byte[] unseal(string party, byte[] sealedData) =>
			Envelope.open(party == SYSTEM ? KeyStore.systemKeys() : new List<RSA> { KeyStore.party(party) }, sealedData);

		/// <summary>Makes a new KGSS key and returns its id.</summary>
		public static string newKgssKey()
		{
			string id = System.Guid.NewGuid().ToString("N");
			KeyStore.kgssKey(id, true);
			return id;
		}

		/// <summary>Seals with the KGSS key of that id, as Crypto.unsealForUnknown reads back.</summary>
		public static byte[] sealForUnknown(string keyId, byte[] data) => Envelope.sealWithSecret(KeyStore.kgssKey(keyId, false), keyId, data);

		/// <summary>KGSS: the key of that id sealed for the requester's ETK.</summary>
		internal static byte[] kgssGetKey(string keyId, byte[] requesterEtk) =>
			seal(EncryptionToken.fromEncoded(requesterEtk), KeyStore.kgssKey(keyId, false));

		internal static RSA publicOnly(RSA key)
		{
			RSA pub = RSA.Create();
			lock (key) pub.ImportParameters(key.ExportParameters(false));
			return pub;
		}
	}

	/// <summary>Sealed layout: "SEAL", n, n x (key fingerprint, RSA-OAEP wrapped AES+HMAC keys), IV, AES-CBC text, HMAC-SHA256.</summary>
	internal static class Envelope
	{
		internal static byte[] seal(List<RSA> recipients, byte[] data)
		{
			byte[] keys = random(64);
			MemoryStream header = new MemoryStream();
			BinaryWriter w = new BinaryWriter(header);
			w.Write(Encoding.ASCII.GetBytes("SEAL"));
			w.Write((byte)recipients.Count);
			foreach (RSA rsa in recipients)
			{
				byte[] wrapped;
				lock (rsa) wrapped = rsa.Encrypt(keys, RSAEncryptionPadding.OaepSHA1);
				w.Write(fingerprint(rsa));
				w.Write((short)wrapped.Length);
				w.Write(wrapped);
			}
			return encrypt(keys, header.ToArray(), data);
		}

		internal static byte[] open(List<RSA> candidates, byte[] sealedData)
		{
			try
			{
				BinaryReader r = new BinaryReader(new MemoryStream(sealedData));
				if (Encoding.ASCII.GetString(r.ReadBytes(4)) != "SEAL") throw new CryptographicException();
				int n = r.ReadByte();
				byte[] keys = null;
				for (int i = 0; i < n; i++)
				{
					byte[] fp = r.ReadBytes(32);
					byte[] wrapped = r.ReadBytes(r.ReadInt16());
					RSA mine = candidates.Find(c => c != null && equal(fingerprint(c), fp));
					if (keys == null && mine != null) lock (mine) keys = mine.Decrypt(wrapped, RSAEncryptionPadding.OaepSHA1);
				}
				if (keys == null) throw new CryptographicException();
				return decrypt(keys, sealedData, (int)r.BaseStream.Position);
			}
			catch (System.Exception e) when (e is CryptographicException || e is IOException || e is System.ArgumentException)
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.unseal"), e);
			}
		}

		internal static byte[] sealWithSecret(byte[] secret, string keyId, byte[] data)
		{
			byte[] id = Encoding.UTF8.GetBytes(keyId);
			byte[] header = new byte[id.Length + 1];
			header[0] = (byte)id.Length;
			id.CopyTo(header, 1);
			return encrypt(derive(secret), header, data);
		}

		internal static byte[] openWithSecret(byte[] secret, string keyId, byte[] sealedData)
		{
			try
			{
				if (Encoding.UTF8.GetString(sealedData, 1, sealedData[0]) != keyId) throw new CryptographicException();
				return decrypt(derive(secret), sealedData, sealedData[0] + 1);
			}
			catch (System.Exception e) when (e is CryptographicException || e is System.ArgumentException || e is System.IndexOutOfRangeException)
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.unseal"), e);
			}
		}

		/// <summary>header | IV | AES-256-CBC(data) | HMAC-SHA256 over all before; keys = 32 bytes AES + 32 bytes HMAC.</summary>
		internal static byte[] encrypt(byte[] keys, byte[] header, byte[] data)
		{
			using (Aes aes = Aes.Create())
			{
				aes.Key = slice(keys, 0, 32);
				aes.GenerateIV();
				byte[] body;
				using (ICryptoTransform t = aes.CreateEncryptor()) body = t.TransformFinalBlock(data, 0, data.Length);
				MemoryStream all = new MemoryStream();
				all.Write(header, 0, header.Length);
				all.Write(aes.IV, 0, 16);
				all.Write(body, 0, body.Length);
				byte[] mac;
				using (HMACSHA256 h = new HMACSHA256(slice(keys, 32, 32))) mac = h.ComputeHash(all.ToArray());
				all.Write(mac, 0, mac.Length);
				return all.ToArray();
			}
		}

		internal static byte[] decrypt(byte[] keys, byte[] all, int headerLength)
		{
			int macAt = all.Length - 32;
			if (macAt < headerLength + 16) throw new CryptographicException();
			using (HMACSHA256 h = new HMACSHA256(slice(keys, 32, 32)))
				if (!equal(h.ComputeHash(all, 0, macAt), slice(all, macAt, 32))) throw new CryptographicException();
			using (Aes aes = Aes.Create())
			{
				aes.Key = slice(keys, 0, 32);
				aes.IV = slice(all, headerLength, 16);
				using (ICryptoTransform t = aes.CreateDecryptor())
					return t.TransformFinalBlock(all, headerLength + 16, macAt - headerLength - 16);
			}
		}

		private static byte[] derive(byte[] secret)
		{
			using (HMACSHA256 h = new HMACSHA256(secret))
			{
				byte[] keys = new byte[64];
				h.ComputeHash(Encoding.ASCII.GetBytes("enc")).CopyTo(keys, 0);
				h.ComputeHash(Encoding.ASCII.GetBytes("mac")).CopyTo(keys, 32);
				return keys;
			}
		}

		internal static byte[] fingerprint(RSA rsa)
		{
			RSAParameters p;
			lock (rsa) p = rsa.ExportParameters(false);
			using (SHA256 sha = SHA256.Create())
			{
				byte[] both = new byte[p.Modulus.Length + p.Exponent.Length];
				p.Modulus.CopyTo(both, 0);
				p.Exponent.CopyTo(both, p.Modulus.Length);
				return sha.ComputeHash(both);
			}
		}

		internal static byte[] random(int n)
		{
			byte[] b = new byte[n];
			using (RandomNumberGenerator rng = RandomNumberGenerator.Create()) rng.GetBytes(b);
			return b;
		}

		internal static byte[] slice(byte[] b, int at, int n)
		{
			byte[] s = new byte[n];
			System.Array.Copy(b, at, s, 0, n);
			return s;
		}

		internal static bool equal(byte[] a, byte[] b)
		{
			if (a.Length != b.Length) return false;
			int diff = 0;
			for (int i = 0; i < a.Length; i++) diff |= a[i] ^ b[i];
			return diff == 0;
		}
	}

	/// <summary>Key files: stand-in parties (plain RSA XML), KGSS secrets, and the password-protected system keystore.</summary>
	internal static class KeyStore
	{
		private static readonly ConcurrentDictionary<string, RSA> loaded = new ConcurrentDictionary<string, RSA>();

		private static PropertyHandler config() => PropertyHandler.getInstance();

		private static string folder(string sub) => Path.Combine(Path.GetFullPath(config().getProperty("KEYSTORE_DIR")), sub);

		internal static RSA party(string name)
		{
			if (string.IsNullOrEmpty(name) || name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
				throw new IntegrationModuleException(I18nHelper.getLabel("error.etk.party", new object[] { name }));
			return open(Path.Combine(folder("etk"), name + ".key"), null);
		}

		/// <summary>The keystore in use (KEYSTORE_FILE in KEYSTORE_AUTH_P12_FOLDER), then the previous one (OLD_...) when set.</summary>
		internal static List<RSA> systemKeys()
		{
			List<RSA> keys = new List<RSA> { open(systemPath(""), config().getProperty("KEYSTORE_PASSWORD", "")) };
			if (!string.IsNullOrEmpty(config().getProperty("OLD_KEYSTORE_FILE")))
				keys.Add(open(systemPath("OLD_"), config().getProperty("OLD_KEYSTORE_PASSWORD", "")));
			return keys;
		}

		internal static string systemPath(string prefix) => Path.GetFullPath(Path.Combine(
			config().getProperty(prefix + "KEYSTORE_AUTH_P12_FOLDER") ?? config().getProperty("KEYSTORE_DIR"), config().getProperty(prefix + "KEYSTORE_FILE")));

		/// <summary>Reads the key pair of the file, made and written once when the file is missing.</summary>
		internal static RSA open(string path, string password) => loaded.GetOrAdd(path + "\n" + password, _ =>
		{
			if (!File.Exists(path))
			{
#if NET
				RSA made = RSA.Create(2048);
#else
				RSA made = new RSACryptoServiceProvider(2048);
#endif
				byte[] xml = Encoding.UTF8.GetBytes(made.ToXmlString(true));
				writeOnce(path, password == null ? xml : protect(xml, password));
			}
			byte[] stored = File.ReadAllBytes(path);
			RSA rsa = RSA.Create();
			rsa.FromXmlString(Encoding.UTF8.GetString(password == null ? stored : unprotect(stored, password, path)));
			return rsa;
		});

		internal static byte[] kgssKey(string keyId, bool create)
		{
			string path = string.IsNullOrEmpty(keyId) || keyId.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 ? null : Path.Combine(folder("kgss"), keyId + ".key");
			if (create) writeOnce(path, Encoding.ASCII.GetBytes(System.Convert.ToBase64String(Envelope.random(32))));
			if (path == null || !File.Exists(path))
				throw new IntegrationModuleException(I18nHelper.getLabel("error.kgss.key.unknown", new object[] { keyId }));
			return System.Convert.FromBase64String(File.ReadAllText(path));
		}

		/// <summary>Writes through a temporary file; when another process made the file first, its content is kept.</summary>
		private static void writeOnce(string path, byte[] content)
		{
			Directory.CreateDirectory(Path.GetDirectoryName(path));
			string tmp = path + "." + System.Guid.NewGuid().ToString("N") + ".tmp";
			File.WriteAllBytes(tmp, content);
			try { File.Move(tmp, path); }
			catch (IOException) { File.Delete(tmp); }
		}

		private static byte[] passwordKeys(string password, byte[] salt)
		{
#pragma warning disable SYSLIB0060
			using (Rfc2898DeriveBytes kdf = new Rfc2898DeriveBytes(password, salt, 10000)) return kdf.GetBytes(64);
#pragma warning restore SYSLIB0060
		}

		private static byte[] protect(byte[] plain, string password)
		{
			byte[] salt = Envelope.random(16);
			return Envelope.encrypt(passwordKeys(password, salt), salt, plain);
		}

		private static byte[] unprotect(byte[] stored, string password, string path)
		{
			try { return Envelope.decrypt(passwordKeys(password, Envelope.slice(stored, 0, 16)), stored, 16); }
			catch (CryptographicException e)
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.keystore.password", new object[] { path }), e);
			}
		}
	}
}
