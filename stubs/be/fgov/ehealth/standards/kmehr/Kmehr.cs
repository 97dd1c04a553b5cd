// Stand-in for the kmehr schema (id.v1, cd.v1, schema.v1): the Java beans of a chapter IV folder and of its kmehr response.
using be.cyrevia.gfddpp.common.utils;
using be.fgov.ehealth.standards.kmehr.cd.v1;
using be.fgov.ehealth.standards.kmehr.id.v1;
using org.joda.time;

namespace be.fgov.ehealth.standards.kmehr.id.v1
{
	/// <summary>A kmehr identifier or code: scheme (S), scheme version (SV) and value.</summary>
	public abstract class KmehrCode : java.lang.Object
	{
		private string s, sv, value;
		/// <summary>
		/// The scheme is a plain string here, while in the kmehr JAXB classes S is an enum specific
		/// to each code type, such as CDTRANSACTIONschemes.
		/// </summary>
		public virtual string getS() => s;
		public virtual void setS(string s) { this.s = s; }
		public virtual string getSV() => sv;
		public virtual void setSV(string sv) { this.sv = sv; }
		public virtual string getValue() => value;
		public virtual void setValue(string value) { this.value = value; }

		internal static T Of<T>(string s, string value) where T : KmehrCode, new()
		{
			T c = new T();
			// SV is fixed at 1.0 for every code made this way, whatever the scheme.
			c.setS(s); c.setSV("1.0"); c.setValue(value);
			return c;
		}
	}

	public class IDKMEHR : KmehrCode { }
	public class IDPATIENT : KmehrCode { }
	public class IDHCPARTY : KmehrCode { }
}

namespace be.fgov.ehealth.standards.kmehr.cd.v1
{
	public class CDHCPARTY : KmehrCode { }
	public class CDTRANSACTION : KmehrCode { }
	public class CDITEM : KmehrCode { }
	public class CDCONTENT : KmehrCode { }
}

namespace be.fgov.ehealth.standards.kmehr.schema.v1
{
	public class FolderType : java.lang.Object
	{
		private java.util.List ids, transactions;
		private PersonType patient;
		[Item(typeof(IDKMEHR))] public virtual java.util.List getIds() => ids ?? (ids = new java.util.ArrayList());
		public virtual PersonType getPatient() => patient;
		public virtual void setPatient(PersonType patient) { this.patient = patient; }
		[Item(typeof(TransactionType))] public virtual java.util.List getTransactions() => transactions ?? (transactions = new java.util.ArrayList());
	}

	public class PersonType : java.lang.Object
	{
		private java.util.List ids, firstnames;
		private string familyname;
		[Item(typeof(IDPATIENT))] public virtual java.util.List getIds() => ids ?? (ids = new java.util.ArrayList());
		[Item(typeof(string))] public virtual java.util.List getFirstnames() => firstnames ?? (firstnames = new java.util.ArrayList());
		public virtual string getFamilyname() => familyname;
		public virtual void setFamilyname(string familyname) { this.familyname = familyname; }
	}

	public class HcpartyType : java.lang.Object
	{
		private java.util.List ids, cds;
		private string name;
		[Item(typeof(IDHCPARTY))] public virtual java.util.List getIds() => ids ?? (ids = new java.util.ArrayList());
		[Item(typeof(CDHCPARTY))] public virtual java.util.List getCds() => cds ?? (cds = new java.util.ArrayList());
		public virtual string getName() => name;
		public virtual void setName(string name) { this.name = name; }
	}

	public class AuthorType : java.lang.Object
	{
		private java.util.List hcparties;
		[Item(typeof(HcpartyType))] public virtual java.util.List getHcparties() => hcparties ?? (hcparties = new java.util.ArrayList());
	}

	public class TransactionType : java.lang.Object
	{
		private java.util.List ids, cds, items;
		private AuthorType author;
		private DateTime date, time;
		private bool iscomplete, isvalidated;
		[Item(typeof(IDKMEHR))] public virtual java.util.List getIds() => ids ?? (ids = new java.util.ArrayList());
		[Item(typeof(CDTRANSACTION))] public virtual java.util.List getCds() => cds ?? (cds = new java.util.ArrayList());
		public virtual AuthorType getAuthor() => author;
		public virtual void setAuthor(AuthorType author) { this.author = author; }
		public virtual DateTime getDate() => date;
		public virtual void setDate(DateTime date) { this.date = date; }
		public virtual DateTime getTime() => time;
		public virtual void setTime(DateTime time) { this.time = time; }
		public virtual bool isIscomplete() => iscomplete;
		public virtual void setIscomplete(bool iscomplete) { this.iscomplete = iscomplete; }
		public virtual bool isIsvalidated() => isvalidated;
		public virtual void setIsvalidated(bool isvalidated) { this.isvalidated = isvalidated; }
		[Item(typeof(ItemType))] public virtual java.util.List getItems() => items ?? (items = new java.util.ArrayList());
	}

	public class ItemType : java.lang.Object
	{
		private java.util.List ids, cds, contents;
		private MomentType beginmoment, endmoment;
		[Item(typeof(IDKMEHR))] public virtual java.util.List getIds() => ids ?? (ids = new java.util.ArrayList());
		[Item(typeof(CDITEM))] public virtual java.util.List getCds() => cds ?? (cds = new java.util.ArrayList());
		[Item(typeof(ContentType))] public virtual java.util.List getContents() => contents ?? (contents = new java.util.ArrayList());
		public virtual MomentType getBeginmoment() => beginmoment;
		public virtual void setBeginmoment(MomentType beginmoment) { this.beginmoment = beginmoment; }
		public virtual MomentType getEndmoment() => endmoment;
		public virtual void setEndmoment(MomentType endmoment) { this.endmoment = endmoment; }
	}

	public class ContentType : java.lang.Object
	{
		private java.util.List cds;
		[Item(typeof(CDCONTENT))] public virtual java.util.List getCds() => cds ?? (cds = new java.util.ArrayList());
	}

	public class MomentType : java.lang.Object
	{
		private DateTime date;
		public virtual DateTime getDate() => date;
		public virtual void setDate(DateTime date) { this.date = date; }
	}

	/// <summary>The answer of the chapter IV service: who answered which request, whether it is complete, and the agreements found.</summary>
	public class Kmehrresponse : java.lang.Object
	{
		private ResponseType response;
		private AcknowledgeType acknowledge;
		private FolderType folder;
		public virtual ResponseType getResponse() => response;
		public virtual void setResponse(ResponseType response) { this.response = response; }
		public virtual AcknowledgeType getAcknowledge() => acknowledge;
		public virtual void setAcknowledge(AcknowledgeType acknowledge) { this.acknowledge = acknowledge; }
		public virtual FolderType getFolder() => folder;
		public virtual void setFolder(FolderType folder) { this.folder = folder; }
	}

	public class RequestType : java.lang.Object
	{
		private java.util.List ids;
		private AuthorType author;
		private DateTime date, time;
		[Item(typeof(IDKMEHR))] public virtual java.util.List getIds() => ids ?? (ids = new java.util.ArrayList());
		public virtual AuthorType getAuthor() => author;
		public virtual void setAuthor(AuthorType author) { this.author = author; }
		public virtual DateTime getDate() => date;
		public virtual void setDate(DateTime date) { this.date = date; }
		public virtual DateTime getTime() => time;
		public virtual void setTime(DateTime time) { this.time = time; }
	}

	public class ResponseType : RequestType
	{
		private RequestType request;
		public virtual RequestType getRequest() => request;
		public virtual void setRequest(RequestType request) { this.request = request; }
	}

	public class AcknowledgeType : java.lang.Object
	{
		private bool iscomplete;
		public virtual bool isIscomplete() => iscomplete;
		public virtual void setIscomplete(bool iscomplete) { this.iscomplete = iscomplete; }
	}
}
