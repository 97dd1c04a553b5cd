// Stand-in for the PCDH and TIP web service types (sealed requests and responses, status, authorization, routing, faults): plain JAXB-style beans.
using Object = java.lang.Object;
using Enum = java.lang.Enum;
using Boolean = java.lang.Boolean;
using List = java.util.List;
using ArrayList = java.util.ArrayList;
using XGC = javax.xml.datatype.XMLGregorianCalendar;
using Item = be.cyrevia.gfddpp.common.utils.ItemAttribute;
using Jx = be.cyrevia.gfddpp.common.utils.Jx;

namespace be.ehealth.cyrevia.gfddpp.services.pcdh
{
	public class SealedRequestType : Object
	{
		byte[] p; AuthorizationParametersType a;
		public byte[] getRequestParametersSealed() => p; public void setRequestParametersSealed(byte[] v) => p = v;
		public AuthorizationParametersType getAuthorizationParameters() => a; public void setAuthorizationParameters(AuthorizationParametersType v) => a = v;
	}

	public class ResponseType : Object { StatusType s; public StatusType getStatus() => s; public void setStatus(StatusType v) => s = v; }
	public class SealedResponseType : ResponseType { byte[] m; public byte[] getSingleMessageSealed() => m; public void setSingleMessageSealed(byte[] v) => m = v; }

	public class StatusType : Object
	{
		string c; List m;
		public string getCode() => c; public void setCode(string v) => c = v;
		[Item(typeof(LocalisedString))] public List getMessage() => m ??= new ArrayList();
	}

	public class LocalisedString : Object
	{
		string v; LanguageType l;
		public string getValue() => v; public void setValue(string x) => v = x;
		public LanguageType getLang() => l; public void setLang(LanguageType x) => l = x;
	}

	public sealed class LanguageType : Enum
	{
		LanguageType(string n, int o) : base(n, o) { }
		public static readonly LanguageType NL = new("NL", 0), FR = new("FR", 1), EN = new("EN", 2), DE = new("DE", 3);
		public static LanguageType[] values() => new[] { NL, FR, EN, DE };
		public static LanguageType valueOf(string s) => Jx.Of(values(), s);
	}

	public class AuthorizationParametersType : Object
	{
		PatientConsentType c; TherapeuticalRelationShipType t;
		public PatientConsentType getPatientConsent() => c; public void setPatientConsent(PatientConsentType v) => c = v;
		public TherapeuticalRelationShipType getTherapeuticalRelationShip() => t; public void setTherapeuticalRelationShip(TherapeuticalRelationShipType v) => t = v;
	}

	public class PatientConsentType : Object
	{
		Boolean f; PatientSignatureType s;
		public Boolean getPatientConsentFlag() => f; public void setPatientConsentFlag(Boolean v) => f = v;
		public PatientSignatureType getPatientSignature() => s; public void setPatientSignature(PatientSignatureType v) => s = v;
	}

	public class PatientSignatureType : Object
	{
		XGC d; byte[] s;
		public XGC getDateTime() => d; public void setDateTime(XGC v) => d = v;
		public byte[] getSignature() => s; public void setSignature(byte[] v) => s = v;
	}

	public class TherapeuticalRelationShipType : Object { bool f; public bool isTherapeuticalRelationShipFlag() => f; public void setTherapeuticalRelationShipFlag(bool v) => f = v; }
}

namespace be.ehealth.cyrevia.gfddpp.services.tipsystem
{
	public class SealedMessageRequestType : Object
	{
		byte[] m; RoutingParametersType r; AuthorizationParametersType a;
		public byte[] getSingleMessageSealed() => m; public void setSingleMessageSealed(byte[] v) => m = v;
		public RoutingParametersType getRoutingParameters() => r; public void setRoutingParameters(RoutingParametersType v) => r = v;
		public AuthorizationParametersType getAuthorizationParameters() => a; public void setAuthorizationParameters(AuthorizationParametersType v) => a = v;
	}

	public class RoutedSealedRequestType : Object
	{
		byte[] p; RoutingParametersType r;
		public byte[] getRequestParametersSealed() => p; public void setRequestParametersSealed(byte[] v) => p = v;
		public RoutingParametersType getRoutingParameters() => r; public void setRoutingParameters(RoutingParametersType v) => r = v;
	}

	public class ResponseType : Object { StatusType s; public StatusType getStatus() => s; public void setStatus(StatusType v) => s = v; }
	public class SimpleResponseType : ResponseType { }
	public class RoutedSealedResponseType : ResponseType { byte[] m; public byte[] getSingleMessageSealed() => m; public void setSingleMessageSealed(byte[] v) => m = v; }

	public class StatusType : Object
	{
		string c; List m;
		public string getCode() => c; public void setCode(string v) => c = v;
		[Item(typeof(LocalisedString))] public List getMessage() => m ??= new ArrayList();
	}

	public class LocalisedString : Object
	{
		string v; LanguageType l;
		public string getValue() => v; public void setValue(string x) => v = x;
		public LanguageType getLang() => l; public void setLang(LanguageType x) => l = x;
	}

	public sealed class LanguageType : Enum
	{
		LanguageType(string n, int o) : base(n, o) { }
		public static readonly LanguageType NL = new("NL", 0), FR = new("FR", 1), EN = new("EN", 2), DE = new("DE", 3);
		public static LanguageType[] values() => new[] { NL, FR, EN, DE };
		public static LanguageType valueOf(string s) => Jx.Of(values(), s);
	}

	public class ErrorType : Object { string c; public string getCode() => c; public void setCode(string v) => c = v; }

	// The fault a TIP call throws; its fault info carries the error code.
	public class SystemError_Exception : java.lang.Exception
	{
		readonly ErrorType fault;
		public SystemError_Exception(string message, ErrorType faultInfo) : base(message) { fault = faultInfo; }
		public ErrorType getFaultInfo() => fault;
	}

	public class RoutingParametersType : Object { string t; public string getTIPId() => t; public void setTIPId(string v) => t = v; }

	public class AuthorizationParametersType : Object
	{
		PatientConsentType c; TherapeuticalRelationShipType t;
		public PatientConsentType getPatientConsent() => c; public void setPatientConsent(PatientConsentType v) => c = v;
		public TherapeuticalRelationShipType getTherapeuticalRelationShip() => t; public void setTherapeuticalRelationShip(TherapeuticalRelationShipType v) => t = v;
	}

	public class PatientConsentType : Object
	{
		Boolean f; PatientSignatureType s;
		public Boolean getPatientConsentFlag() => f; public void setPatientConsentFlag(Boolean v) => f = v;
		public PatientSignatureType getPatientSignature() => s; public void setPatientSignature(PatientSignatureType v) => s = v;
	}

	public class PatientSignatureType : Object
	{
		XGC d; byte[] s;
		public XGC getDateTime() => d; public void setDateTime(XGC v) => d = v;
		public byte[] getSignature() => s; public void setSignature(byte[] v) => s = v;
	}

	public class TherapeuticalRelationShipType : Object { bool f; public bool isTherapeuticalRelationShipFlag() => f; public void setTherapeuticalRelationShipFlag(bool v) => f = v; }
}
