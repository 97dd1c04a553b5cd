// Stand-in for the GFDDPP common library: status codes and messages, exceptions, logs, the single message wrapper and validation helper, the register data return types.
using System.Collections.Generic;
using System.Linq;
using Object = java.lang.Object;
using Enum = java.lang.Enum;
using Class = java.lang.Class;
using List = java.util.List;
using ArrayList = java.util.ArrayList;
using Jx = be.cyrevia.gfddpp.common.utils.Jx;
using Item = be.cyrevia.gfddpp.common.utils.ItemAttribute;

namespace be.cyrevia.gfddpp.common.status
{
	public sealed class StatusCode : Enum
	{
		StatusCode(string n, int o) : base(n, o) { }
		public static readonly StatusCode PCDH_SUCCESS = new("PCDH_SUCCESS", 0), TIP_200 = new("TIP_200", 1), TIP_201 = new("TIP_201", 2),
			TECHNICAL_MARSHALLING = new("TECHNICAL_MARSHALLING", 3), TECHNICAL_UNMARSHALLING = new("TECHNICAL_UNMARSHALLING", 4);
		public static StatusCode[] values() => new[] { PCDH_SUCCESS, TIP_200, TIP_201, TECHNICAL_MARSHALLING, TECHNICAL_UNMARSHALLING };
		public static StatusCode valueOf(string s) => Jx.Of(values(), s);
	}

	public class StatusResolver : Object
	{
		private static readonly IDictionary<string, string> texts = new Dictionary<string, string>
		{
			["PCDH_SUCCESS"] = "The request was handled.",
			["TIP_200"] = "The message was registered.",
			["TIP_201"] = "The message was received and will be handled again later.",
			["TECHNICAL_MARSHALLING"] = "The {0} could not be written as XML: {1}",
			["TECHNICAL_UNMARSHALLING"] = "The XML could not be read as {0}: {1}",
		};

		public static IDictionary<string, string> getLocalResourceBundle() => texts;

		public static string resolveMessage(IDictionary<string, string> bundle, StatusCode code, object[] placeHolders) =>
			code == null ? "Unknown status" : bundle.TryGetValue(code.name(), out string t) ? string.Format(t, (placeHolders ?? new object[0]).Select(Jx.Str).ToArray()) : code.name();
	}
}

namespace be.cyrevia.gfddpp.common.exceptions
{
	using be.cyrevia.gfddpp.common.status;

	public class GFDDPPException : java.lang.Exception
	{
		private readonly StatusCode statusCode;
		private readonly object[] placeHolders;

		public GFDDPPException(string message) : base(message) { }
		public GFDDPPException(StatusCode statusCode, params object[] placeHolders) : this(statusCode, null, placeHolders) { }
		public GFDDPPException(StatusCode statusCode, System.Exception cause, params object[] placeHolders)
			: base(StatusResolver.resolveMessage(StatusResolver.getLocalResourceBundle(), statusCode, placeHolders), cause)
		{
			this.statusCode = statusCode;
			this.placeHolders = placeHolders;
		}

		public StatusCode getStatusCode() => statusCode;
		public object[] getPlaceHolders() => placeHolders;
	}
}

namespace be.cyrevia.gfddpp.common.constants
{
	public sealed class SupportedDataTypes : Enum
	{
		private readonly string dataType;
		SupportedDataTypes(string n, int o, string d) : base(n, o) { dataType = d; }
		public static readonly SupportedDataTypes MEDICATION_SCHEME_TIMESTAMPS = new("MEDICATION_SCHEME_TIMESTAMPS", 0, "medicationschemetimestamps"),
			MEDICATION_SCHEME_ENTRIES = new("MEDICATION_SCHEME_ENTRIES", 1, "medicationschemeentries");
		public static SupportedDataTypes[] values() => new[] { MEDICATION_SCHEME_TIMESTAMPS, MEDICATION_SCHEME_ENTRIES };
		public static SupportedDataTypes valueOf(string s) => Jx.Of(values(), s);
		public string getName() => dataType;
	}
}

namespace be.cyrevia.gfddpp.common.utils
{
	using be.cyrevia.standards.smoa.schema.v1;
	using be.cyrevia.standards.smoa.schema.model.v1;

	public sealed class Operation : Enum
	{
		Operation(string n, int o) : base(n, o) { }
		public static readonly Operation GETDATA = new("GETDATA", 0), GETDATATYPES = new("GETDATATYPES", 1), GETPHARMACYDETAILS = new("GETPHARMACYDETAILS", 2),
			GETSTATUS = new("GETSTATUS", 3), MEDICATIONSCHEME_GET_TIMESTAMPS = new("MEDICATIONSCHEME_GET_TIMESTAMPS", 4), MEDICATIONSCHEME_GET_ENTRIES = new("MEDICATIONSCHEME_GET_ENTRIES", 5);
		public static Operation[] values() => new[] { GETDATA, GETDATATYPES, GETPHARMACYDETAILS, GETSTATUS, MEDICATIONSCHEME_GET_TIMESTAMPS, MEDICATIONSCHEME_GET_ENTRIES };
		public static Operation valueOf(string s) => Jx.Of(values(), s);
	}

	public class SingleMessageBuilder : Object { }

	// Reads the events and entities of a single message's event folder.
	public class SingleMessageWrapper : Object
	{
		private readonly SingleMessage message;

		public SingleMessageWrapper(SingleMessage message) { this.message = message; }

		public SingleMessage getWrappedMessage() => message;

		private EventFolderType Folder => message?.getUnsigned()?.getAbstractFolder() as EventFolderType;

		public List getEvents() => Folder?.getEvents()?.getEvent() ?? new ArrayList();

		public List getEntities() => Folder?.getEntitySpace()?.getEntity() ?? new ArrayList();

		public List getAllEventsOfType(Class type) => Of(getEvents(), type.NetType);

		public List getAllMedicationHistoryEntries() => Of(getEntities(), typeof(MedicationHistoryType));

		public List getAllUniqueMedicationHistoryEntriesEncryptionIds() =>
			Of(Jx.Items(getAllMedicationHistoryEntries()).Select(e => ((MedicationHistoryType)e).getEncryptedContent()?.getEncryptionKeyId()).Where(k => k != null).Distinct(), typeof(string));

		private static List Of(List list, System.Type type) => Of(Jx.Items(list), type);

		private static List Of(IEnumerable<object> items, System.Type type)
		{
			ArrayList result = new ArrayList();
			foreach (object o in items) if (type.IsInstanceOfType(o)) result.add(o);
			return result;
		}
	}
}

namespace be.cyrevia.gfddpp.common.log
{
	using be.cyrevia.gfddpp.common.utils;
	using be.cyrevia.gfddpp.common.exceptions;
	using be.cyrevia.standards.gfddpp.request;
	using be.cyrevia.standards.smoa.schema.v1;
	using be.cyrevia.standards.smoa.schema.model.v1;

	// Logs the session (sguid) and dispensation (dguid) ids a single message carries at a step of its way.
	public class LogsSMC : Object
	{
		public sealed class IntermediateMessage : Enum
		{
			IntermediateMessage(string n, int o) : base(n, o) { }
			public static readonly IntermediateMessage UNSEAL = new("UNSEAL", 0), CONSOLIDATED = new("CONSOLIDATED", 1);
			public static IntermediateMessage[] values() => new[] { UNSEAL, CONSOLIDATED };
			public static IntermediateMessage valueOf(string s) => Jx.Of(values(), s);
		}

		public static void logDguidSguid(byte[] singleMessage, IntermediateMessage step, Class caller)
		{
			try { logDguidSguid(new SingleMessageWrapper((SingleMessage)JaxContextCentralizer.getInstance().toObject(typeof(SingleMessage), singleMessage)), step, caller); }
			catch (GFDDPPException e) { org.apache.log4j.Logger.getLogger(caller).warn("[" + step.name() + "] no ids logged: " + e.Message); }
		}

		public static void logDguidSguid(SingleMessageWrapper message, IntermediateMessage step, Class caller)
		{
			List<string> ids = new List<string>();
			foreach (object o in Jx.Items(message.getEvents()).Concat(Jx.Items(message.getEntities())))
			{
				switch (o)
				{
					case PharmaceuticalCareEvent p: ids.Add("sguid=" + p.getSguid()); ids.AddRange(Jx.Items(p.getDispensation()).Select(d => "dguid=" + ((DispensationType)d).getDguid())); break;
					case ArchivePrescriptionEvent a: ids.Add("sguid=" + a.getSguid() + " dguid=" + a.getDguid()); break;
					case ArchivePrescriptionCommentEvent c: ids.Add("sguid=" + c.getSguid() + " dguid=" + c.getDguid()); break;
					case MedicationHistoryType h: ids.Add("sguid=" + h.getSguid() + " dguid=" + h.getDguid()); break;
					case StatusMessageType s when s.getSubjectReference() != null: ids.Add("sguid=" + s.getSubjectReference().getSessionGUID() + " dguid=" + s.getSubjectReference().getDispensationGUID()); break;
				}
			}
			org.apache.log4j.Logger.getLogger(caller).info("[" + step.name() + "] " + (ids.Count == 0 ? "no sguid/dguid" : string.Join(", ", ids)));
		}
	}

	public class LogsGetDataParameters : Object
	{
		public sealed class IntermediateMessage : Enum
		{
			IntermediateMessage(string n, int o) : base(n, o) { }
			public static readonly IntermediateMessage REQUEST_CREATED = new("REQUEST_CREATED", 0);
			public static IntermediateMessage[] values() => new[] { REQUEST_CREATED };
			public static IntermediateMessage valueOf(string s) => Jx.Of(values(), s);
		}

		public static void logs(GetDataRequestParameters parameters, IntermediateMessage step, Operation operation) =>
			org.apache.log4j.Logger.getLogger(typeof(LogsGetDataParameters)).info("[" + operation.name() + "] [" + step.name() + "] dataType=" + parameters.getDataType()
				+ " requestor=" + parameters.getRequestor()?.getRequestorId() + " patient=" + parameters.getPatient()?.getPatientId());
	}
}

namespace be.cyrevia.gfddpp.domain
{
	using be.cyrevia.standards.smoa.schema.id.v1;

	// The pharmacy id classes of the schema, and how to read the id out of each.
	public sealed class PharmacyIdType : Enum
	{
		private readonly System.Type idClass;
		PharmacyIdType(string n, int o, System.Type c) : base(n, o) { idClass = c; }
		public static readonly PharmacyIdType NIHII = new("NIHII", 0, typeof(NihiiIdType));
		public static PharmacyIdType[] values() => new[] { NIHII };
		public static PharmacyIdType valueOf(string s) => Jx.Of(values(), s);
		public static PharmacyIdType valueOf(Class c) => values().FirstOrDefault(v => v.idClass == c.NetType) ?? throw new java.lang.IllegalArgumentException("No pharmacy id type for " + c.getName());
		public string getIdFrom(AbstractPharmacyIdType id) => ((NihiiIdType)id).getNihiiPharmacyNumber();
	}

	public sealed class PersonIdType : Enum
	{
		PersonIdType(string n, int o) : base(n, o) { }
		public static readonly PersonIdType INSS = new("INSS", 0);
		public static PersonIdType[] values() => new[] { INSS };
		public static PersonIdType valueOf(string s) => Jx.Of(values(), s);
	}
}

namespace be.cyrevia.gfddpp.validation.exception
{
	public class SingleMessageValidationException : java.lang.Exception
	{
		public SingleMessageValidationException(string message) : base(message) { }
	}
}

namespace be.cyrevia.gfddpp.helper
{
	using be.cyrevia.gfddpp.common.utils;
	using be.cyrevia.gfddpp.common.exceptions;
	using be.cyrevia.gfddpp.validation.exception;
	using be.cyrevia.standards.smoa.schema.v1;
	using be.cyrevia.standards.smoa.schema.model.v1;
	using be.cyrevia.standards.smoa.schema.id.v1;

	// Checks that a single message is well-formed and carries the fields the schema requires.
	public class SingleMessageValidationHelper : Object
	{
		public void assertValidSingleMessage(byte[] xml)
		{
			SingleMessage message;
			try { message = (SingleMessage)JaxContextCentralizer.getInstance().toObject(typeof(SingleMessage), xml); }
			catch (GFDDPPException e) { throw new SingleMessageValidationException("The single message is not valid: " + e.Message); }
			List<string> missing = new List<string>();
			void Need(bool present, string what) { if (!present) missing.Add(what); }
			SmoaMessageType unsigned = message.getUnsigned();
			HeaderType header = unsigned?.getHeader();
			Need(header != null, "header");
			if (header != null)
			{
				Need(header.getMessageCreateDate() != null, "header/messageCreateDate");
				Need(header.getSender()?.getAbstractPharmacy() != null, "header/sender/abstractPharmacy");
				if (header.getSender()?.getAbstractPharmacy() is ReferencePharmacyType pharmacy)
					Need(pharmacy.getPharmacyId() is NihiiIdType nihii && !string.IsNullOrWhiteSpace(nihii.getNihiiPharmacyNumber()), "header/sender/abstractPharmacy/pharmacyId/nihiiPharmacyNumber");
			}
			Need(unsigned?.getAbstractFolder() is EventFolderType, "abstractFolder (an EventFolderType)");
			SingleMessageWrapper wrapper = new SingleMessageWrapper(message);
			if (unsigned?.getAbstractFolder() is EventFolderType) Need(wrapper.getEvents().size() + wrapper.getEntities().size() > 0, "an event or an entity");
			foreach (object e in Jx.Items(wrapper.getEvents()))
			{
				switch (e)
				{
					case PharmaceuticalCareEvent p:
						Need(p.getAbstractPatient() != null, "pharmaceuticalCareEvent/abstractPatient");
						Need(p.getDispensation().size() > 0, "pharmaceuticalCareEvent/dispensation");
						foreach (object d in Jx.Items(p.getDispensation())) Need(((DispensationType)d).getProduct() != null, "dispensation/product");
						break;
					case ArchivePrescriptionEvent a: Need(!string.IsNullOrWhiteSpace(a.getPrescriptionId()), "archivePrescriptionEvent/prescriptionId"); break;
					case ArchivePrescriptionCommentEvent c:
						Need(!string.IsNullOrWhiteSpace(c.getPrescriptionId()), "archivePrescriptionCommentEvent/prescriptionId");
						Need(!string.IsNullOrWhiteSpace(c.getComment()), "archivePrescriptionCommentEvent/comment");
						break;
					case MedicationSchemeEntriesRequest r:
						Need(!string.IsNullOrWhiteSpace(r.getSubjectId()), "medicationSchemeEntriesRequest/subjectId");
						Need(r.getDataEntry().size() > 0, "medicationSchemeEntriesRequest/dataEntry");
						break;
					case AbstractMedicationSchemeResponse s: Need(s.getStatus()?.getCode() != null, "medication scheme response status/code"); break;
					case MedicationHistoryEvent _: break;
					default: missing.Add("a known event class instead of " + (e is string ? "text (type attribute missing)" : e.GetType().Name)); break;
				}
			}
			foreach (object e in Jx.Items(wrapper.getEntities()))
				if (e is string) missing.Add("a known entity class instead of text (type attribute missing)");
			if (missing.Count > 0) throw new SingleMessageValidationException("The single message is not valid, it lacks: " + string.Join("; ", missing));
		}
	}
}

namespace be.cyrevia.gfddpp.rtrn.registerdata
{
	// The ids a registration gave out, by event.
	public class Events : Object
	{
		PharmaceuticalCareEventType p; ArchivePrescriptionEventType a; ArchivePrescriptionCommentEventType c;
		public PharmaceuticalCareEventType getPharmaceuticalCareEventType() => p; public void setPharmaceuticalCareEventType(PharmaceuticalCareEventType v) => p = v;
		public ArchivePrescriptionEventType getArchivePrescriptionEventType() => a; public void setArchivePrescriptionEventType(ArchivePrescriptionEventType v) => a = v;
		public ArchivePrescriptionCommentEventType getArchivePrescriptionCommentEventType() => c; public void setArchivePrescriptionCommentEventType(ArchivePrescriptionCommentEventType v) => c = v;
	}

	public class PharmaceuticalCareEventType : Object
	{
		string s; List d;
		public string getSguid() => s; public void setSguid(string v) => s = v;
		[Item(typeof(Dispensation))] public List getDispensation() => d ??= new ArrayList();
	}

	public class Dispensation : Object { string d; public string getDguid() => d; public void setDguid(string v) => d = v; }

	public class ArchivePrescriptionEventType : Object
	{
		string s, d;
		public string getSguid() => s; public void setSguid(string v) => s = v;
		public string getDguid() => d; public void setDguid(string v) => d = v;
	}

	public class ArchivePrescriptionCommentEventType : Object
	{
		string s, d;
		public string getSguid() => s; public void setSguid(string v) => s = v;
		public string getDguid() => d; public void setDguid(string v) => d = v;
	}
}
