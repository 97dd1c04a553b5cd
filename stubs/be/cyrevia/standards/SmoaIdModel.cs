// Stand-in for the SMOA message schema (id and model packages): plain JAXB-style beans.
using Object = java.lang.Object;
using List = java.util.List;
using ArrayList = java.util.ArrayList;
using XGC = javax.xml.datatype.XMLGregorianCalendar;
using Item = be.cyrevia.gfddpp.common.utils.ItemAttribute;

namespace be.cyrevia.standards.smoa.schema.id.v1
{
	/// <summary>
	/// This factory has no members, while a factory generated by JAXB has a create method for each
	/// type of its package.
	/// </summary>
	public class ObjectFactory : Object { }
	public abstract class AbstractPersonIdType : Object { }
	public class InssIdType : AbstractPersonIdType { string id; public string getId() => id; public void setId(string v) => id = v; }
	public abstract class AbstractPharmacyIdType : Object { }
	public class NihiiIdType : AbstractPharmacyIdType { string n; public string getNihiiPharmacyNumber() => n; public void setNihiiPharmacyNumber(string v) => n = v; }
	public class EntityIdType : Object { string id; public string getId() => id; public void setId(string v) => id = v; }
}

namespace be.cyrevia.standards.smoa.schema.model.v1
{
	using be.cyrevia.standards.smoa.schema.id.v1;
	using MessageType = be.cyrevia.standards.smoa.schema.v1.MessageType;
	using TextType = be.cyrevia.standards.smoa.schema.v1.TextType;

	// The JAXB element wrappers are left out: the create methods for abstract elements return the value itself.
	public class ObjectFactory : Object
	{
		public AbstractPharmacyType createRefPharmacy(ReferencePharmacyType v) => v;
		public AbstractPharmacyType createAbstractPharmacy(ReferencePharmacyType v) => v;
		public AbstractPatientType createAbstractPatient(AbstractPatientType v) => v;
		public MinSetPatient createMinSetPatient() => new MinSetPatient();
		public OriginatorType createOriginatorType() => new OriginatorType();
		public TargetType createTargetType() => new TargetType();
		public MessageInformation createMessageInformation() => new MessageInformation();
		public SubjectReferenceType createSubjectReferenceType() => new SubjectReferenceType();
		public StatusMessageType createStatusMessageType() => new StatusMessageType();
	}

	public abstract class AbstractPharmacyType : Object { }
	public class ReferencePharmacyType : AbstractPharmacyType { AbstractPharmacyIdType p; public AbstractPharmacyIdType getPharmacyId() => p; public void setPharmacyId(AbstractPharmacyIdType v) => p = v; }
	public abstract class AbstractPatientType : Object { }
	public class MinSetPatient : AbstractPatientType { AbstractPersonIdType p; public AbstractPersonIdType getPersonId() => p; public void setPersonId(AbstractPersonIdType v) => p = v; }

	public class DataLocationType : Object
	{
		string dt; AbstractPatientType pt;
		public string getDataType() => dt; public void setDataType(string v) => dt = v;
		public AbstractPatientType getAbstractPatient() => pt; public void setAbstractPatient(AbstractPatientType v) => pt = v;
	}

	public class MedicationHistoryType : Object
	{
		EntityIdType id; string sg, dg; XGC dd; MinSetPatient mp; EncryptedContentType ec; HistoryProductType pr;
		public EntityIdType getEntityId() => id; public void setEntityId(EntityIdType v) => id = v;
		public string getSguid() => sg; public void setSguid(string v) => sg = v;
		public string getDguid() => dg; public void setDguid(string v) => dg = v;
		public XGC getDeliveryDate() => dd; public void setDeliveryDate(XGC v) => dd = v;
		public MinSetPatient getMinPatient() => mp; public void setMinPatient(MinSetPatient v) => mp = v;
		public EncryptedContentType getEncryptedContent() => ec; public void setEncryptedContent(EncryptedContentType v) => ec = v;
		public HistoryProductType getProduct() => pr; public void setProduct(HistoryProductType v) => pr = v;
	}

	public class EncryptedContentType : Object
	{
		string k; byte[] p;
		public string getEncryptionKeyId() => k; public void setEncryptionKeyId(string v) => k = v;
		public byte[] getProduct() => p; public void setProduct(byte[] v) => p = v;
	}

	public class HistoryProductType : Object
	{
		string id, name; int q;
		public string getProductId() => id; public void setProductId(string v) => id = v;
		public string getProductName() => name; public void setProductName(string v) => name = v;
		public int getQuantity() => q; public void setQuantity(int v) => q = v;
	}

	public class StatusMessageType : Object
	{
		OriginatorType o; TargetType t; SubjectReferenceType s; MessageInformation m;
		public OriginatorType getOriginator() => o; public void setOriginator(OriginatorType v) => o = v;
		public TargetType getTarget() => t; public void setTarget(TargetType v) => t = v;
		public SubjectReferenceType getSubjectReference() => s; public void setSubjectReference(SubjectReferenceType v) => s = v;
		public MessageInformation getMessageInformation() => m; public void setMessageInformation(MessageInformation v) => m = v;
	}

	public class OriginatorType : Object
	{
		string id, type, st;
		public string getOriginatorId() => id; public void setOriginatorId(string v) => id = v;
		public string getOriginatorType() => type; public void setOriginatorType(string v) => type = v;
		public string getServiceType() => st; public void setServiceType(string v) => st = v;
	}

	public class TargetType : Object
	{
		string id, type;
		public string getTargetId() => id; public void setTargetId(string v) => id = v;
		public string getTargetType() => type; public void setTargetType(string v) => type = v;
	}

	public class SubjectReferenceType : Object
	{
		string m, d, s;
		public string getMessageGUID() => m; public void setMessageGUID(string v) => m = v;
		public string getDispensationGUID() => d; public void setDispensationGUID(string v) => d = v;
		public string getSessionGUID() => s; public void setSessionGUID(string v) => s = v;
	}

	public class MessageInformation : Object
	{
		MessageType t; string st, det; XGC dt; List txt;
		public MessageType getMessageType() => t; public void setMessageType(MessageType v) => t = v;
		public string getMessageSubType() => st; public void setMessageSubType(string v) => st = v;
		public string getMessageDetails() => det; public void setMessageDetails(string v) => det = v;
		public XGC getDateTime() => dt; public void setDateTime(XGC v) => dt = v;
		[Item(typeof(TextType))] public List getMessageText() => txt ??= new ArrayList();
	}
}
