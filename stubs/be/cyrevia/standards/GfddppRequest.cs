// Stand-in for the GFDDPP request schemas (get data request parameters, patient signature, request constants): plain JAXB-style beans.
using Object = java.lang.Object;
using Enum = java.lang.Enum;
using List = java.util.List;
using ArrayList = java.util.ArrayList;
using XGC = javax.xml.datatype.XMLGregorianCalendar;
using Jx = be.cyrevia.gfddpp.common.utils.Jx;

namespace be.cyrevia.standards.gfddpp.request
{
	public class ObjectFactory : Object { public PatientType createPatientType() => new PatientType(); }

	public class GetDataRequestParameters : Object
	{
		RequestorType r; PatientType p; string dt, ver;
		DataSpecificParametersGetData gd; DataSpecificParametersGetDataTypes gt; DataSpecificParametersGetStatus gs;
		DataSpecificParametersPharmacyDetails pd; DataSpecificParametersMedicationSchemeTimestamps mt; DataSpecificParametersMedicationSchemeEntries me;
		public RequestorType getRequestor() => r; public void setRequestor(RequestorType v) => r = v;
		public PatientType getPatient() => p; public void setPatient(PatientType v) => p = v;
		public string getDataType() => dt; public void setDataType(string v) => dt = v;
		public string getVersion() => ver; public void setVersion(string v) => ver = v;
		public DataSpecificParametersGetData getDataSpecificParametersGetData() => gd; public void setDataSpecificParametersGetData(DataSpecificParametersGetData v) => gd = v;
		public DataSpecificParametersGetDataTypes getDataSpecificParametersGetDataTypes() => gt; public void setDataSpecificParametersGetDataTypes(DataSpecificParametersGetDataTypes v) => gt = v;
		public DataSpecificParametersGetStatus getDataSpecificParametersGetStatus() => gs; public void setDataSpecificParametersGetStatus(DataSpecificParametersGetStatus v) => gs = v;
		public DataSpecificParametersPharmacyDetails getDataSpecificParametersPharmacyDetails() => pd; public void setDataSpecificParametersPharmacyDetails(DataSpecificParametersPharmacyDetails v) => pd = v;
		public DataSpecificParametersMedicationSchemeTimestamps getDataSpecificParametersMedicationSchemeTimestamps() => mt; public void setDataSpecificParametersMedicationSchemeTimestamps(DataSpecificParametersMedicationSchemeTimestamps v) => mt = v;
		public DataSpecificParametersMedicationSchemeEntries getDataSpecificParametersMedicationSchemeEntries() => me; public void setDataSpecificParametersMedicationSchemeEntries(DataSpecificParametersMedicationSchemeEntries v) => me = v;
	}

	public class RequestorType : Object
	{
		string id, t;
		public string getRequestorId() => id; public void setRequestorId(string v) => id = v;
		public string getRequestorType() => t; public void setRequestorType(string v) => t = v;
	}

	public class PatientType : Object
	{
		string id, t;
		public string getPatientId() => id; public void setPatientId(string v) => id = v;
		public string getPatientIdType() => t; public void setPatientIdType(string v) => t = v;
	}

	public class DataSpecificParametersGetData : Object
	{
		bool ex; string rt; XGC sd, ed;
		public bool isExcludeOwnData() => ex; public void setExcludeOwnData(bool v) => ex = v;
		public string getDateRangeType() => rt; public void setDateRangeType(string v) => rt = v;
		public XGC getStartDate() => sd; public void setStartDate(XGC v) => sd = v;
		public XGC getEndDate() => ed; public void setEndDate(XGC v) => ed = v;
	}

	public class DataSpecificParametersGetDataTypes : Object { }

	public class DataSpecificParametersGetStatus : Object
	{
		string s, d;
		public string getSGUID() => s; public void setSGUID(string v) => s = v;
		public string getDGUID() => d; public void setDGUID(string v) => d = v;
	}

	public class DataSpecificParametersPharmacyDetails : Object
	{
		string d; Motivation m;
		public string getDGuid() => d; public void setDGuid(string v) => d = v;
		public Motivation getMotivation() => m; public void setMotivation(Motivation v) => m = v;
	}

	public class Motivation : Object
	{
		string t, ty;
		public string getMotivationtext() => t; public void setMotivationtext(string v) => t = v;
		public string getMotivationtype() => ty; public void setMotivationtype(string v) => ty = v;
	}

	public class DataSpecificParametersMedicationSchemeTimestamps : Object
	{
		string c; List l;
		public string getClientMessageId() => c; public void setClientMessageId(string v) => c = v;
		public List getPatientINSS() => l ??= new ArrayList();
	}

	public class DataSpecificParametersMedicationSchemeEntries : Object
	{
		string c; int i;
		public string getClientMessageId() => c; public void setClientMessageId(string v) => c = v;
		public int getPaginationIndex() => i; public void setPaginationIndex(int v) => i = v;
	}
}

namespace be.cyrevia.standards.gfddpp.patient.signature
{
	public class PatientSignature : Object
	{
		byte[] k, s;
		public byte[] getPublickey() => k; public void setPublickey(byte[] v) => k = v;
		public byte[] getSignature() => s; public void setSignature(byte[] v) => s = v;
	}
}

namespace be.cyrevia.standards.gfddpp.constants.request
{
	public sealed class DateRangeTypes : Enum
	{
		DateRangeTypes(string n, int o) : base(n, o) { }
		public static readonly DateRangeTypes FULL = new("FULL", 0), DEFAULT = new("DEFAULT", 1), CUSTOM = new("CUSTOM", 2);
		public static DateRangeTypes[] values() => new[] { FULL, DEFAULT, CUSTOM };
		public static DateRangeTypes valueOf(string s) => Jx.Of(values(), s);
	}
}
