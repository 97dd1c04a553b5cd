// Stand-in for the connector session module: eID, fallback and mandate sessions from the technical connector's sign-in stand-in (no card: plain).
using System.Xml;
using be.business.connector.core.exceptions;
using be.ehealth.technicalconnector.session;

namespace be.business.connector.session
{
	public sealed class SessionType : java.lang.Enum
	{
		public static readonly SessionType EID_SESSION = new SessionType("EID_SESSION", 0);
		public static readonly SessionType FALLBACK_SESSION = new SessionType("FALLBACK_SESSION", 1);
		public static readonly SessionType MANDATE_SESSION = new SessionType("MANDATE_SESSION", 2);

		private SessionType(string name, int ordinal) : base(name, ordinal) { }
	}

	public class SessionUtil : java.lang.Object
	{
		/// <summary>eID and mandate sessions name the configured pharmacy holder; a fallback session names the NISS typed, with its password.</summary>
		public static SessionItem createSession(SessionType type, java.util.Properties properties, string inss, string password)
		{
			if (type == null) throw new IntegrationModuleException("Session type missing");
			if (type != SessionType.FALLBACK_SESSION) return Session.getInstance().createSession(null);
			inss = (inss ?? "").Trim();
			if (inss.Length == 0 || string.IsNullOrEmpty(password)) throw new IntegrationModuleException("A fallback session needs a NISS and a password");
			if (!mycarenet.MyCareNetServer.validSsin(inss)) throw new IntegrationModuleException("Invalid NISS: " + inss);
			return Session.getInstance().createSession(inss);
		}
	}

	public class SAML10Converter : java.lang.Object
	{
		public static string toXMLString(XmlElement assertion)
		{
			if (assertion == null) throw new IntegrationModuleException("No SAML assertion");
			var settings = new XmlWriterSettings { Indent = true, OmitXmlDeclaration = true };
			var sb = new System.Text.StringBuilder();
			using (XmlWriter w = XmlWriter.Create(sb, settings)) assertion.WriteTo(w);
			return sb.ToString();
		}
	}
}
