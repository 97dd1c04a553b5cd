// Stand-in for the GFDDPP common library's medication scheme parts: status codes and messages, data entry URIs, business data validator.
using System.Collections.Generic;
using System.Linq;
using Object = java.lang.Object;
using Enum = java.lang.Enum;
using List = java.util.List;
using Jx = be.cyrevia.gfddpp.common.utils.Jx;

namespace be.cyrevia.gfddpp.common.medicationscheme.status
{
	public sealed class MSStatusCode : Enum
	{
		private static readonly List<MSStatusCode> all = new List<MSStatusCode>();
		private readonly int code;
		internal readonly string text;
		MSStatusCode(string n, int c, string t) : base(n, all.Count) { code = c; text = t; all.Add(this); }
		public int getCode() => code;
		public static MSStatusCode[] values() => all.ToArray();
		public static MSStatusCode valueOf(string s) => Jx.Of(values(), s);

		public static readonly MSStatusCode
			MEDICATION_SCHEME_SUCCESS = new("MEDICATION_SCHEME_SUCCESS", 200, "The request was handled."),
			MEDICATION_SCHEME_VALIDATION_ERRORS = new("MEDICATION_SCHEME_VALIDATION_ERRORS", 400, "The request has validation errors."),
			MEDICATION_SCHEME_NO_DATA = new("MEDICATION_SCHEME_NO_DATA", 401, "No request was given."),
			MEDICATION_SCHEME_INVALID_SUBJECTID_COUNT = new("MEDICATION_SCHEME_INVALID_SUBJECTID_COUNT", 402, "The number of subject ids must be more than {0} and at most {1}."),
			MEDICATION_SCHEME_INVALID_INSZ = new("MEDICATION_SCHEME_INVALID_INSZ", 403, "The subject id is not a valid INSZ."),
			MEDICATION_SCHEME_NO_INSZ = new("MEDICATION_SCHEME_NO_INSZ", 404, "No subject id (INSZ) was given."),
			MEDICATION_SCHEME_PERSON_INFORMATION_SPECIFIED = new("MEDICATION_SCHEME_PERSON_INFORMATION_SPECIFIED", 405, "Person information may not be given."),
			MEDICATION_SCHEME_ORGANIZATION_INFORMATION_SPECIFIED = new("MEDICATION_SCHEME_ORGANIZATION_INFORMATION_SPECIFIED", 406, "Organization information may not be given."),
			MEDICATION_SCHEME_VERSION_SPECIFIED = new("MEDICATION_SCHEME_VERSION_SPECIFIED", 407, "A version may not be given."),
			MEDICATION_SCHEME_BREAK_THE_GLASS_SPECIFIED = new("MEDICATION_SCHEME_BREAK_THE_GLASS_SPECIFIED", 408, "Break the glass may not be given."),
			MEDICATION_SCHEME_REQUEST_NO_BUSINESSDATA = new("MEDICATION_SCHEME_REQUEST_NO_BUSINESSDATA", 409, "The business data must be asked for."),
			MEDICATION_SCHEME_SEARCHCRITERIA_SPECIFIED = new("MEDICATION_SCHEME_SEARCHCRITERIA_SPECIFIED", 410, "Search criteria may not be given."),
			MEDICATION_SCHEME_INVALID_PAGINATION_INDEX = new("MEDICATION_SCHEME_INVALID_PAGINATION_INDEX", 411, "The pagination index must be 1 or more."),
			MEDICATION_SCHEME_INVALID_FETCH_DATA_URI = new("MEDICATION_SCHEME_INVALID_FETCH_DATA_URI", 412, "The pagination URI is not a read-all URI."),
			MEDICATION_SCHEME_SUBJECT_ID_MISMATCH = new("MEDICATION_SCHEME_SUBJECT_ID_MISMATCH", 413, "The URI is not the subject's."),
			MEDICATION_SCHEME_NO_DATAENTRIES = new("MEDICATION_SCHEME_NO_DATAENTRIES", 414, "No data entries were given."),
			MEDICATION_SCHEME_NO_DATA_ENTRY_REFERENCE = new("MEDICATION_SCHEME_NO_DATA_ENTRY_REFERENCE", 415, "A data entry has no reference."),
			MEDICATION_SCHEME_MULTIPLE_NODE_VERSIONS = new("MEDICATION_SCHEME_MULTIPLE_NODE_VERSIONS", 416, "The data entries carry different node versions."),
			MEDICATION_SCHEME_NO_AVAILABILITY_STATUS = new("MEDICATION_SCHEME_NO_AVAILABILITY_STATUS", 417, "The data entry has no availability status."),
			MEDICATION_SCHEME_INVALID_AVAILABILITY_STATUS = new("MEDICATION_SCHEME_INVALID_AVAILABILITY_STATUS", 418, "The availability status must be one of {0}."),
			MEDICATION_SCHEME_NO_BUSINESSDATA = new("MEDICATION_SCHEME_NO_BUSINESSDATA", 419, "The data entry has no business data."),
			MEDICATION_SCHEME_UNPARSEABLE_BUSINESSDATA = new("MEDICATION_SCHEME_UNPARSEABLE_BUSINESSDATA", 420, "The business data is not well-formed XML."),
			MEDICATION_SCHEME_NO_FORMAT_CODE = new("MEDICATION_SCHEME_NO_FORMAT_CODE", 421, "The data entry has no format code."),
			MEDICATION_SCHEME_INVALID_FORMAT_CODE = new("MEDICATION_SCHEME_INVALID_FORMAT_CODE", 422, "The format code must be one of {0}."),
			MEDICATION_SCHEME_INVALID_BUSINESSDATA = new("MEDICATION_SCHEME_INVALID_BUSINESSDATA", 423, "The business data is not valid: {0}"),
			MEDICATION_SCHEME_INVALID_STORE_DATA_URI = new("MEDICATION_SCHEME_INVALID_STORE_DATA_URI", 424, "The data entry URI is no create or update URI."),
			MEDICATION_SCHEME_TECHNICAL_ERROR = new("MEDICATION_SCHEME_TECHNICAL_ERROR", 500, "A technical error occurred: {0}");
	}

	public class MSStatusResolver : Object
	{
		public static string getStatusMessage(MSStatusCode code, params object[] parameters) =>
			string.Format(code.text, (parameters ?? new object[0]).Select(Jx.Str).ToArray());
	}

	// A medication scheme URI: /subject/{ssin}/medication-scheme reads all entries, .../new creates one,
	// .../{dataEntryId} updates one and .../{dataEntryId}/{version} reads one version.
	public class DataEntryURI : Object
	{
		private readonly string uri, subjectId, dataEntryId;
		private readonly bool valid;

		public DataEntryURI(string uri)
		{
			this.uri = uri;
			string[] parts = (uri ?? "").Split(new[] { '/' }, System.StringSplitOptions.RemoveEmptyEntries);
			valid = parts.Length >= 3 && parts.Length <= 5 && parts[0] == "subject" && parts[2] == "medication-scheme"
				&& (parts.Length < 5 || (parts[3] != "new" && int.TryParse(parts[4], out _)));
			if (!valid) return;
			subjectId = parts[1];
			dataEntryId = parts.Length > 3 ? parts[3] : null;
		}

		public static DataEntryURI readAllURI(string subjectId) => new DataEntryURI("/subject/" + subjectId + "/medication-scheme");
		public static DataEntryURI readURI(string subjectId, string dataEntryId, int version) => new DataEntryURI("/subject/" + subjectId + "/medication-scheme/" + dataEntryId + "/" + version);

		public bool isReadAllURI() => valid && dataEntryId == null;
		public bool isCreateURI() => valid && dataEntryId == "new";
		public bool isUpdateURI() => valid && dataEntryId != null && dataEntryId != "new";
		public string getSubjectId() => subjectId;
		public override string toString() => uri;
	}
}

namespace be.cyrevia.gfddpp.common.medicationscheme.validator
{
	using be.cyrevia.standards.smoa.schema.v1;

	public class ValidatorException : java.lang.Exception
	{
		public ValidatorException(string message) : base(message) { }
	}

	// An INSZ (national number) is 11 digits whose last two are 97 less the first nine modulo 97 (with a 2 before them when born from 2000).
	public class INSZUtils : Object
	{
		public static bool isValidINSZ(string insz)
		{
			if (insz == null || insz.Length != 11 || !insz.All(char.IsDigit)) return false;
			long body = long.Parse(insz.Substring(0, 9)), check = long.Parse(insz.Substring(9));
			return 97 - body % 97 == check || 97 - (2000000000L + body) % 97 == check;
		}
	}

	// Business data in the KMEHR format is a kmehrmessage with a header and a folder that holds a patient and a transaction.
	public class MedicationSchemeValidator : Object
	{
		public static List validateMedicationScheme(javax.xml.transform.Source source, FormatCode formatCode)
		{
			if (!(source is javax.xml.transform.dom.DOMSource dom)) throw new ValidatorException("Only a DOM source can be validated.");
			if (formatCode != FormatCode.KMEHR) throw new ValidatorException("No validator for format " + formatCode?.name());
			System.Xml.XmlNode node = dom.getNode();
			System.Xml.XmlElement root = node as System.Xml.XmlElement ?? (node as System.Xml.XmlDocument)?.DocumentElement;
			java.util.ArrayList errors = new java.util.ArrayList();
			if (root?.LocalName != "kmehrmessage") { errors.add("the root element must be kmehrmessage, not " + root?.LocalName); return errors; }
			System.Xml.XmlElement Child(System.Xml.XmlNode parent, string name) => parent?.ChildNodes.OfType<System.Xml.XmlElement>().FirstOrDefault(e => e.LocalName == name);
			System.Xml.XmlElement folder = Child(root, "folder");
			if (Child(root, "header") == null) errors.add("kmehrmessage has no header");
			if (folder == null) errors.add("kmehrmessage has no folder");
			else
			{
				if (Child(folder, "patient") == null) errors.add("the folder has no patient");
				if (Child(folder, "transaction") == null) errors.add("the folder has no transaction");
			}
			return errors;
		}
	}
}
