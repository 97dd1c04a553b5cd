// Stand-in for the technical connector: the sign-in service (SAML session from the configured identity), KGSS key result, and an eID reader with no card.
using System.Xml;
using be.business.connector.core.technical.connector.utils;
using be.business.connector.core.utils;
using be.ehealth.technicalconnector.exception;
using be.ehealth.technicalconnector.service.sts.security;

namespace be.ehealth.technicalconnector.exception
{
	public class TechnicalConnectorException : java.lang.Exception
	{
		public TechnicalConnectorException(string message) : base(message) { }
	}
}

namespace be.ehealth.technicalconnector.session
{
	public class Session : java.lang.Object
	{
		internal const string NIHII_PHARMACY = "urn:be:fgov:ehealth:1.0:pharmacy:nihii-number", SSIN = "urn:be:fgov:person:ssin";
		internal const string SAML = "urn:oasis:names:tc:SAML:1.0:assertion";
		private static readonly Session instance = new Session();
		private volatile SessionItem session;

		public static Session getInstance() => instance;

		/// <summary>The current session, or null before one is made.</summary>
		public virtual SessionItem getSession() => session;

		public virtual bool hasValidSession() => SessionValidator.isValidSession(session);

		/// <summary>
		/// Signs in with the system keystore in use: a SAML 1.1 holder-of-key assertion, valid 24 hours, naming the pharmacy
		/// (KEYSTORE_RIZIV_KBO) and the person (the NISS given, else pharmacy-holder.ssin). It becomes the current session.
		/// </summary>
		public virtual SessionItem createSession(string niss)
		{
			PropertyHandler config = PropertyHandler.getInstance();
			string nihii = config.getProperty("KEYSTORE_RIZIV_KBO");
			if (string.IsNullOrWhiteSpace(nihii)) throw new TechnicalConnectorException(I18nHelper.getLabel("error.session.identity"));
			string ssin = string.IsNullOrWhiteSpace(niss) ? config.getProperty("pharmacy-holder.ssin") : niss.Trim();
			string holderKey = ServiceKeys.getETK(ServiceKeys.SYSTEM).key.ToXmlString(false);

			System.DateTime now = System.DateTime.UtcNow;
			// The assertion is built here from local configuration and left unsigned, whereas the
			// technical connector's own session requests a signed assertion from the eHealth STS
			// over the network.
			XmlDocument doc = new XmlDocument();
			XmlElement assertion = add(doc, null, "Assertion", null);
			assertion.SetAttribute("MajorVersion", "1");
			assertion.SetAttribute("MinorVersion", "1");
			assertion.SetAttribute("AssertionID", "_" + System.Guid.NewGuid().ToString("N"));
			assertion.SetAttribute("Issuer", "urn:be:fgov:ehealth:sts:1_0");
			assertion.SetAttribute("IssueInstant", time(now));
			XmlElement conditions = add(doc, assertion, "Conditions", null);
			conditions.SetAttribute("NotBefore", time(now));
			conditions.SetAttribute("NotOnOrAfter", time(now.AddHours(24)));
			XmlElement statement = add(doc, assertion, "AttributeStatement", null);
			XmlElement subject = add(doc, statement, "Subject", null);
			add(doc, subject, "NameIdentifier", "SSIN=" + ssin + ", NIHII-PHARMACY=" + nihii.Trim())
				.SetAttribute("Format", "urn:oasis:names:tc:SAML:1.1:nameid-format:X509SubjectName");
			XmlElement confirmation = add(doc, subject, "SubjectConfirmation", null);
			add(doc, confirmation, "ConfirmationMethod", "urn:oasis:names:tc:SAML:1.0:cm:holder-of-key");
			XmlElement keyInfo = (XmlElement)confirmation.AppendChild(doc.CreateElement("ds", "KeyInfo", "http://www.w3.org/2000/09/xmldsig#"));
			XmlElement keyValue = (XmlElement)keyInfo.AppendChild(doc.CreateElement("ds", "KeyValue", "http://www.w3.org/2000/09/xmldsig#"));
			keyValue.InnerXml = holderKey.Replace("<RSAKeyValue>", "<RSAKeyValue xmlns=\"http://www.w3.org/2000/09/xmldsig#\">");
			attribute(doc, statement, NIHII_PHARMACY, nihii.Trim());
			attribute(doc, statement, SSIN, ssin);
			session = new SessionItem(new SAMLToken(assertion));
			return session;
		}

		private static string time(System.DateTime t) => t.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'", System.Globalization.CultureInfo.InvariantCulture);

		private static XmlElement add(XmlDocument doc, XmlElement parent, string name, string text)
		{
			XmlElement e = doc.CreateElement("saml", name, SAML);
			if (text != null) e.InnerText = text;
			((XmlNode)parent ?? doc).AppendChild(e);
			return e;
		}

		private static void attribute(XmlDocument doc, XmlElement statement, string name, string value)
		{
			XmlElement a = add(doc, statement, "Attribute", null);
			a.SetAttribute("AttributeNamespace", "urn:be:fgov:identification-namespace");
			a.SetAttribute("AttributeName", name);
			add(doc, a, "AttributeValue", value);
		}
	}

	public class SessionItem : java.lang.Object
	{
		private readonly SAMLToken token;

		internal SessionItem(SAMLToken token) { this.token = token; }

		public virtual SAMLToken getSAMLToken() => token;

		internal bool isValid()
		{
			XmlElement conditions = (XmlElement)token.getAssertion().GetElementsByTagName("Conditions", Session.SAML)[0];
			return XmlConvert.ToDateTime(conditions.GetAttribute("NotOnOrAfter"), XmlDateTimeSerializationMode.Utc) > System.DateTime.UtcNow;
		}

		internal string getAttribute(string name)
		{
			foreach (XmlElement a in token.getAssertion().GetElementsByTagName("Attribute", Session.SAML))
				if (a.GetAttribute("AttributeName") == name) return a.InnerText;
			return null;
		}
	}
}

namespace be.ehealth.technicalconnector.service.sts.security
{
	public class SAMLToken : java.lang.Object
	{
		private readonly XmlElement assertion;

		internal SAMLToken(XmlElement assertion) { this.assertion = assertion; }

		public virtual XmlElement getAssertion() => assertion;
	}
}

namespace be.ehealth.technicalconnector.service.sts.security.impl
{
	/// <summary>The eID signature credential: this machine has no card reader, so no card is ever present.</summary>
	public class BeIDCredential : java.lang.Object
	{
		private BeIDCredential() { }

		/// <summary>
		/// Throws on every call and ignores both arguments, while the connector's own class builds
		/// the credential from an inserted eID card.
		/// </summary>
		public static BeIDCredential getInstance(string niss, string keyName) => throw new TechnicalConnectorException("EID is not present");

		public virtual java.security.PrivateKey getPrivateKey() => null;

		public virtual java.security.PublicKey getPublicKey() => null;
	}
}

namespace be.ehealth.technicalconnector.beid
{
	/// <summary>The eID reader: no card is ever present on this machine.</summary>
	public class BeIDInfo : java.lang.Object
	{
		private BeIDInfo() { }

		/// <summary>
		/// Throws on every call and ignores the scope, while the connector's own class reads the
		/// identity from an inserted eID card.
		/// </summary>
		public static BeIDInfo getInstance(string scope) => throw new TechnicalConnectorException("EID is not present");

		public virtual Identity getIdentity() => null;

		public class Identity : java.lang.Object
		{
			public virtual string getNationalNumber() => null;
		}
	}
}

namespace be.ehealth.technicalconnector.service.kgss.domain
{
	public class KeyResult : java.lang.Object
	{
		private readonly byte[] secretKey;
		private readonly string keyId;

		internal KeyResult(byte[] secretKey, string keyId)
		{
			this.secretKey = secretKey;
			this.keyId = keyId;
		}

		internal byte[] getSecretKey() => secretKey;

		internal string getKeyId() => keyId;
	}
}
