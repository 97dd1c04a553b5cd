// Stand-in for the SMOA message schema (single message, folders, events, medication scheme): plain JAXB-style beans.
using Object = java.lang.Object;
using Enum = java.lang.Enum;
using Integer = java.lang.Integer;
using List = java.util.List;
using ArrayList = java.util.ArrayList;
using XGC = javax.xml.datatype.XMLGregorianCalendar;
using Item = be.cyrevia.gfddpp.common.utils.ItemAttribute;
using Jx = be.cyrevia.gfddpp.common.utils.Jx;

namespace be.cyrevia.standards.smoa.schema.v1
{
	using be.cyrevia.standards.smoa.schema.model.v1;

	/// <summary>
	/// Only a few create methods are here, while a factory generated by JAXB has one for each type
	/// and element of its package, such as TextType or DispensationType.
	/// </summary>
	public class ObjectFactory : Object
	{
		public SingleMessage createSingleMessage() => new SingleMessage();
		public SmoaMessageType createSmoaMessageType() => new SmoaMessageType();
		public HeaderType createHeaderType() => new HeaderType();
		public SenderType createSenderType() => new SenderType();
		public EventFolderType createEventFolderType() => new EventFolderType();
		/// <summary>
		/// createEventFolder returns the folder itself, cast to AbstractFolderType, where a
		/// generated factory would wrap it in a JAXBElement.
		/// </summary>
		public AbstractFolderType createEventFolder(EventFolderType v) => v;
	}

	public class SingleMessage : Object { SmoaMessageType u; public SmoaMessageType getUnsigned() => u; public void setUnsigned(SmoaMessageType v) => u = v; }

	public class SmoaMessageType : Object
	{
		HeaderType h; AbstractFolderType f;
		public HeaderType getHeader() => h; public void setHeader(HeaderType v) => h = v;
		public AbstractFolderType getAbstractFolder() => f; public void setAbstractFolder(AbstractFolderType v) => f = v;
	}

	public class HeaderType : Object
	{
		XGC d; SenderType s;
		public XGC getMessageCreateDate() => d; public void setMessageCreateDate(XGC v) => d = v;
		public SenderType getSender() => s; public void setSender(SenderType v) => s = v;
	}

	public class SenderType : Object { AbstractPharmacyType p; public AbstractPharmacyType getAbstractPharmacy() => p; public void setAbstractPharmacy(AbstractPharmacyType v) => p = v; }

	public abstract class AbstractFolderType : Object { }

	public class EventFolderType : AbstractFolderType
	{
		Events e; EntitySpace s;
		public Events getEvents() => e; public void setEvents(Events v) => e = v;
		public EntitySpace getEntitySpace() => s; public void setEntitySpace(EntitySpace v) => s = v;
		public class Events : Object { List l; public List getEvent() => l ??= new ArrayList(); }
		public class EntitySpace : Object { List l; public List getEntity() => l ??= new ArrayList(); }
	}

	public class TextType : Object
	{
		string l, v;
		public string getLanguage() => l; public void setLanguage(string x) => l = x;
		public string getValue() => v; public void setValue(string x) => v = x;
	}

	public sealed class MessageType : Enum
	{
		MessageType(string n, int o) : base(n, o) { }
		public static readonly MessageType INFO = new("INFO", 0), WARNING = new("WARNING", 1), ERROR = new("ERROR", 2);
		public static MessageType[] values() => new[] { INFO, WARNING, ERROR };
		public static MessageType valueOf(string s) => Jx.Of(values(), s);
	}

	public sealed class ServiceType : Enum
	{
		ServiceType(string n, int o) : base(n, o) { }
		public static readonly ServiceType CM = new("CM", 0), TIP = new("TIP", 1), PCDH = new("PCDH", 2);
		public static ServiceType[] values() => new[] { CM, TIP, PCDH };
		public static ServiceType valueOf(string s) => Jx.Of(values(), s);
	}

	// Events of a folder.
	public class MedicationHistoryEvent : Object { List l; [Item(typeof(DataLocationType))] public List getDataLocation() => l ??= new ArrayList(); }

	public class PharmaceuticalCareEvent : Object
	{
		string sg; AbstractPatientType pt; List d;
		public string getSguid() => sg; public void setSguid(string v) => sg = v;
		public AbstractPatientType getAbstractPatient() => pt; public void setAbstractPatient(AbstractPatientType v) => pt = v;
		[Item(typeof(DispensationType))] public List getDispensation() => d ??= new ArrayList();
	}

	public class DispensationType : Object
	{
		string dg; XGC dd; HistoryProductType p;
		public string getDguid() => dg; public void setDguid(string v) => dg = v;
		public XGC getDeliveryDate() => dd; public void setDeliveryDate(XGC v) => dd = v;
		public HistoryProductType getProduct() => p; public void setProduct(HistoryProductType v) => p = v;
	}

	public class ArchivePrescriptionEvent : Object
	{
		string sg, dg, rid;
		public string getSguid() => sg; public void setSguid(string v) => sg = v;
		public string getDguid() => dg; public void setDguid(string v) => dg = v;
		public string getPrescriptionId() => rid; public void setPrescriptionId(string v) => rid = v;
	}

	public class ArchivePrescriptionCommentEvent : Object
	{
		string sg, dg, rid, c;
		public string getSguid() => sg; public void setSguid(string v) => sg = v;
		public string getDguid() => dg; public void setDguid(string v) => dg = v;
		public string getPrescriptionId() => rid; public void setPrescriptionId(string v) => rid = v;
		public string getComment() => c; public void setComment(string v) => c = v;
	}

	public class MedicationSchemeEntriesRequest : Object
	{
		string cm, sub; List d;
		public string getClientMessageId() => cm; public void setClientMessageId(string v) => cm = v;
		public string getSubjectId() => sub; public void setSubjectId(string v) => sub = v;
		[Item(typeof(DataEntryRequest))] public List getDataEntry() => d ??= new ArrayList();
	}

	public abstract class AbstractMedicationSchemeResponse : Object
	{
		string cm, sm; MedicationSchemeStatus st;
		public string getClientMessageId() => cm; public void setClientMessageId(string v) => cm = v;
		public string getServerMessageId() => sm; public void setServerMessageId(string v) => sm = v;
		public MedicationSchemeStatus getStatus() => st; public void setStatus(MedicationSchemeStatus v) => st = v;
	}

	public class MedicationSchemeTimestampsResponse : AbstractMedicationSchemeResponse
	{
		XGC now; List l;
		public XGC getCurrentDateTime() => now; public void setCurrentDateTime(XGC v) => now = v;
		[Item(typeof(SubjectTimestamp))] public List getSubjectTimestamp() => l ??= new ArrayList();
		public class SubjectTimestamp : Object
		{
			string id; XGC lu; int ver;
			public string getSubjectId() => id; public void setSubjectId(string v) => id = v;
			public XGC getLastUpdated() => lu; public void setLastUpdated(XGC v) => lu = v;
			public int getVersion() => ver; public void setVersion(int v) => ver = v;
		}
	}

	public class MedicationSchemeEntriesResponse : AbstractMedicationSchemeResponse
	{
		string sub; MedicationSchemeResponse ms;
		public string getSubjectId() => sub; public void setSubjectId(string v) => sub = v;
		public MedicationSchemeResponse getMedicationScheme() => ms; public void setMedicationScheme(MedicationSchemeResponse v) => ms = v;
	}

	public abstract class AbstractStatus : Object
	{
		string c, m;
		public string getCode() => c; public void setCode(string v) => c = v;
		public string getMessage() => m; public void setMessage(string v) => m = v;
	}

	public class MedicationSchemeStatus : AbstractStatus { List l; [Item(typeof(Error))] public List getError() => l ??= new ArrayList(); }

	public class Error : AbstractStatus
	{
		ErrorReferenceType t; string r;
		public ErrorReferenceType getReferenceType() => t; public void setReferenceType(ErrorReferenceType v) => t = v;
		public string getReference() => r; public void setReference(string v) => r = v;
	}

	public class MedicationSchemeResponse : Object
	{
		string sg; int ver; XGC lu; ActorType ub; PaginationInfoType pi; List d;
		public string getSguid() => sg; public void setSguid(string v) => sg = v;
		public int getVersion() => ver; public void setVersion(int v) => ver = v;
		public XGC getLastUpdated() => lu; public void setLastUpdated(XGC v) => lu = v;
		public ActorType getUpdatedBy() => ub; public void setUpdatedBy(ActorType v) => ub = v;
		public PaginationInfoType getPaginationInfo() => pi; public void setPaginationInfo(PaginationInfoType v) => pi = v;
		[Item(typeof(DataEntryResponse))] public List getDataEntry() => d ??= new ArrayList();
	}

	public class PaginationInfoType : Object
	{
		int s, i, c;
		public int getPaginationSize() => s; public void setPaginationSize(int v) => s = v;
		public int getPaginationIndex() => i; public void setPaginationIndex(int v) => i = v;
		public int getRecordCount() => c; public void setRecordCount(int v) => c = v;
	}

	// The author of an entry, or who last updated a scheme.
	public class ActorType : Object
	{
		Organization o; Person p;
		public Organization getOrganization() => o; public void setOrganization(Organization v) => o = v;
		public Person getPerson() => p; public void setPerson(Person v) => p = v;
	}

	public class Organization : Object
	{
		string n, id; OrganizationIdType t; RoleType r;
		public string getName() => n; public void setName(string v) => n = v;
		public string getOrganizationId() => id; public void setOrganizationId(string v) => id = v;
		public OrganizationIdType getOrganizationIdType() => t; public void setOrganizationIdType(OrganizationIdType v) => t = v;
		public RoleType getRole() => r; public void setRole(RoleType v) => r = v;
	}

	public class Person : Object
	{
		string f, l; List ids; RoleType r;
		public string getFirstName() => f; public void setFirstName(string v) => f = v;
		public string getLastName() => l; public void setLastName(string v) => l = v;
		[Item(typeof(PersonIdentifier))] public List getPersonId() => ids ??= new ArrayList();
		public RoleType getRole() => r; public void setRole(RoleType v) => r = v;
	}

	public class PersonIdentifier : Object
	{
		PersonIdType t; string v;
		public PersonIdType getIdType() => t; public void setIdType(PersonIdType x) => t = x;
		public string getIdValue() => v; public void setIdValue(string x) => v = x;
	}

	public abstract class AbstractDataEntry : Object
	{
		string id, dg; Integer ver; AvailabilityStatus av; FormatCode fc; EncryptedDataType ed; MetaDataListType md;
		public string getDataEntryId() => id; public void setDataEntryId(string v) => id = v;
		public Integer getDataEntryVersion() => ver; public void setDataEntryVersion(Integer v) => ver = v;
		public string getDguid() => dg; public void setDguid(string v) => dg = v;
		public AvailabilityStatus getAvailabilityStatus() => av; public void setAvailabilityStatus(AvailabilityStatus v) => av = v;
		public FormatCode getFormatCode() => fc; public void setFormatCode(FormatCode v) => fc = v;
		public EncryptedDataType getEncryptedData() => ed; public void setEncryptedData(EncryptedDataType v) => ed = v;
		public MetaDataListType getMetaDataList() => md; public void setMetaDataList(MetaDataListType v) => md = v;
	}

	public class DataEntryRequest : AbstractDataEntry { }
	public class DataEntryResponse : AbstractDataEntry { ActorType a; public ActorType getAuthor() => a; public void setAuthor(ActorType v) => a = v; }

	public class EncryptedDataType : Object
	{
		string k; byte[] d;
		public string getEncryptionKeyId() => k; public void setEncryptionKeyId(string v) => k = v;
		public byte[] getData() => d; public void setData(byte[] v) => d = v;
	}

	public class MetaDataListType : Object { List l; [Item(typeof(MetaDataType))] public List getMetaData() => l ??= new ArrayList(); }

	public class MetaDataType : Object
	{
		string k, v;
		public string getKey() => k; public void setKey(string x) => k = x;
		public string getValue() => v; public void setValue(string x) => v = x;
	}

	public sealed class ErrorReferenceType : Enum
	{
		ErrorReferenceType(string n, int o) : base(n, o) { }
		public static readonly ErrorReferenceType SUBJECT_SSIN = new("SUBJECT_SSIN", 0), VALIDATION_ERROR = new("VALIDATION_ERROR", 1), CORRELATION_ID = new("CORRELATION_ID", 2);
		public static ErrorReferenceType[] values() => new[] { SUBJECT_SSIN, VALIDATION_ERROR, CORRELATION_ID };
		public static ErrorReferenceType valueOf(string s) => Jx.Of(values(), s);
	}

	public sealed class PersonIdType : Enum
	{
		PersonIdType(string n, int o) : base(n, o) { }
		public static readonly PersonIdType INSS = new("INSS", 0), NIHII = new("NIHII", 1);
		public static PersonIdType[] values() => new[] { INSS, NIHII };
		public static PersonIdType valueOf(string s) => Jx.Of(values(), s);
	}

	public sealed class OrganizationIdType : Enum
	{
		OrganizationIdType(string n, int o) : base(n, o) { }
		public static readonly OrganizationIdType CBE = new("CBE", 0), EHP = new("EHP", 1), NIHII = new("NIHII", 2);
		public static OrganizationIdType[] values() => new[] { CBE, EHP, NIHII };
		public static OrganizationIdType valueOf(string s) => Jx.Of(values(), s);
	}

	public sealed class RoleType : Enum
	{
		RoleType(string n, int o) : base(n, o) { }
		public static readonly RoleType PHARMACIST = new("PHARMACIST", 0), PHYSICIAN = new("PHYSICIAN", 1), NURSE = new("NURSE", 2), PATIENT = new("PATIENT", 3);
		public static RoleType[] values() => new[] { PHARMACIST, PHYSICIAN, NURSE, PATIENT };
		public static RoleType valueOf(string s) => Jx.Of(values(), s);
	}

	public sealed class AvailabilityStatus : Enum
	{
		AvailabilityStatus(string n, int o) : base(n, o) { }
		public static readonly AvailabilityStatus ACTIVE = new("ACTIVE", 0), INACTIVE = new("INACTIVE", 1);
		public static AvailabilityStatus[] values() => new[] { ACTIVE, INACTIVE };
		public static AvailabilityStatus valueOf(string s) => Jx.Of(values(), s);
	}

	public sealed class FormatCode : Enum
	{
		FormatCode(string n, int o) : base(n, o) { }
		public static readonly FormatCode KMEHR = new("KMEHR", 0);
		public static FormatCode[] values() => new[] { KMEHR };
		public static FormatCode valueOf(string s) => Jx.Of(values(), s);
	}
}
