// Stand-in for the end-to-end encryption token (ETK): a party's public RSA key as published by the ETK directory.
using System.Security.Cryptography;
using System.Text;
using System.Xml;

namespace be.fgov.ehealth.etee.crypto.encrypt
{
	public class EncryptionToken : java.lang.Object, java.io.Serializable.__Interface
	{
		internal readonly string party;
		internal readonly RSA key;

		internal EncryptionToken(string party, RSA publicKey)
		{
			this.party = party;
			key = publicKey;
		}

		/// <summary>&lt;EncryptionToken party="..."&gt; holding the RSAKeyValue of the public key.</summary>
		public virtual byte[] getEncoded()
		{
			XmlDocument doc = new XmlDocument();
			XmlElement root = doc.CreateElement("EncryptionToken");
			root.SetAttribute("party", party);
			lock (key) root.InnerXml = key.ToXmlString(false);
			return Encoding.UTF8.GetBytes(root.OuterXml);
		}

		internal static EncryptionToken fromEncoded(byte[] encoded)
		{
			XmlDocument doc = new XmlDocument();
			doc.LoadXml(Encoding.UTF8.GetString(encoded));
			RSA rsa = RSA.Create();
			rsa.FromXmlString(doc.DocumentElement.InnerXml);
			return new EncryptionToken(doc.DocumentElement.GetAttribute("party"), rsa);
		}
	}
}
