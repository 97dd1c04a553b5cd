// Stand-in for the shared record service behind TIP and PCDH: one record store on disk (folder server.data.folder, default ${data.dir}/server).
// Layout, each file one object in the binder's XML:
//   records/{INSS}/{dataType}/{pharmacy NIHII}/{dGuid}.xml   a registered dispensation (MedicationHistoryType, product sealed with a KGSS key)
//   prescriptions/{RID}/{dGuid}.xml                         an archived prescription or prescription comment event
//   medicationscheme/{INSS}.xml                             the patient's medication scheme (MedicationSchemeResponse: version, lastUpdated, entries)
//   statusmessages/{pharmacy NIHII}/{sGuid}_{dGuid}_{ticks}.xml   the TIP's status messages for that pharmacy
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using be.business.connector.core.utils;
using be.cyrevia.gfddpp.common.utils;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using XMLGregorianCalendar = javax.xml.datatype.XMLGregorianCalendar;

namespace stubs.servers
{
	/// <summary>A request the server stand-in refuses: its status code and text.</summary>
	internal sealed class Refusal : Exception
	{
		internal readonly string Code;
		internal Refusal(string code, string text) : base(text) { Code = code; }
	}

	internal static class RecordStore
	{
		internal const string MEDICATION_HISTORY = "medicationhistory";
		/// <summary>TIP and PCDH answer one request at a time, so the files are always read whole.</summary>
		internal static readonly object Lock = new object();

		internal static string Root()
		{
			PropertyHandler ph = PropertyHandler.getInstance();
			string folder = ph?.getProperty("server.data.folder");
			if (string.IsNullOrWhiteSpace(folder)) folder = Path.Combine(ph?.getProperty("data.dir") ?? "data", "server");
			return Path.GetFullPath(folder);
		}

		/// <summary>Ids become file names: only letters, digits, '.', '-' and '_'.</summary>
		internal static string Name(string id, string what)
		{
			string s = id?.Trim();
			if (string.IsNullOrEmpty(s) || s.Trim('.').Length == 0 || !Regex.IsMatch(s, "^[A-Za-z0-9._-]+$")) throw new Refusal("400", "Invalid " + what + ": '" + id + "'");
			return s;
		}

		private static string Dir(params string[] parts) => Path.Combine(new[] { Root() }.Concat(parts).ToArray());

		// Dispensations.
		internal sealed class Dispensation
		{
			internal string Patient, DataType, Pharmacy, File;
			internal MedicationHistoryType Entry;
		}

		internal static void Put(string patient, string dataType, string pharmacy, MedicationHistoryType entry) =>
			Write(Path.Combine(Dir("records", Name(patient, "patient id"), Name(dataType, "data type"), Name(pharmacy, "pharmacy")), Name(entry.getDguid(), "dGuid") + ".xml"), entry);

		internal static IEnumerable<Dispensation> Dispensations(string patient)
		{
			string dir = Dir("records", Name(patient, "patient id"));
			if (!Directory.Exists(dir)) yield break;
			foreach (string file in Directory.GetFiles(dir, "*.xml", SearchOption.AllDirectories).OrderBy(f => f, StringComparer.Ordinal))
				yield return Load(file);
		}

		/// <summary>The dispensation of that dGuid, whatever its patient, or null.</summary>
		internal static Dispensation Find(string dGuid)
		{
			string dir = Dir("records"), name = Name(dGuid, "dGuid") + ".xml";
			string file = Directory.Exists(dir) ? Directory.GetFiles(dir, name, SearchOption.AllDirectories).FirstOrDefault() : null;
			return file == null ? null : Load(file);
		}

		private static Dispensation Load(string file)
		{
			DirectoryInfo pharmacy = new FileInfo(file).Directory, type = pharmacy.Parent, patient = type.Parent;
			return new Dispensation { Patient = patient.Name, DataType = type.Name, Pharmacy = pharmacy.Name, File = file, Entry = Read<MedicationHistoryType>(file) };
		}

		internal static void Remove(Dispensation d) => System.IO.File.Delete(d.File);

		// Archived prescriptions and their comments.
		internal static string PrescriptionFile(string rid, string dGuid) => Path.Combine(Dir("prescriptions", Name(rid, "prescription id")), Name(dGuid, "dGuid") + ".xml");

		internal static void PutPrescriptionEvent(string rid, string dGuid, object archiveEvent) => Write(PrescriptionFile(rid, dGuid), archiveEvent);

		// Medication schemes.
		internal static MedicationSchemeResponse Scheme(string patient)
		{
			string file = Path.Combine(Dir("medicationscheme"), Name(patient, "subject id") + ".xml");
			return System.IO.File.Exists(file) ? Read<MedicationSchemeResponse>(file) : null;
		}

		internal static void PutScheme(string patient, MedicationSchemeResponse scheme) => Write(Path.Combine(Dir("medicationscheme"), Name(patient, "subject id") + ".xml"), scheme);

		// Status messages.
		internal static void PutStatusMessage(string pharmacy, StatusMessageType message)
		{
			SubjectReferenceType r = message.getSubjectReference();
			string name = Safe(r.getSessionGUID()) + "_" + Safe(r.getDispensationGUID()) + "_" + DateTime.UtcNow.Ticks.ToString("D19") + "-" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".xml";
			Write(Path.Combine(Dir("statusmessages", Name(pharmacy, "pharmacy")), name), message);
		}

		/// <summary>The pharmacy's status messages, oldest first; a blank sGuid or dGuid matches any.</summary>
		internal static List<StatusMessageType> StatusMessages(string pharmacy, string sGuid, string dGuid)
		{
			string dir = Dir("statusmessages", Name(pharmacy, "pharmacy"));
			List<StatusMessageType> found = new List<StatusMessageType>();
			if (!Directory.Exists(dir)) return found;
			foreach (string file in Directory.GetFiles(dir, "*.xml").OrderBy(f => Path.GetFileName(f).Split('_')[2], StringComparer.Ordinal))
			{
				string[] ids = Path.GetFileName(file).Split('_');
				if ((string.IsNullOrWhiteSpace(sGuid) || ids[0] == Safe(sGuid)) && (string.IsNullOrWhiteSpace(dGuid) || ids[1] == Safe(dGuid)))
					found.Add(Read<StatusMessageType>(file));
			}
			return found;
		}

		private static string Safe(string id) => Regex.Replace(id?.Trim() ?? "", "[^A-Za-z0-9.-]", "");

		// Files.
		private static T Read<T>(string file) => (T)JaxContextCentralizer.getInstance().toObject(typeof(T), System.IO.File.ReadAllBytes(file));

		private static void Write(string file, object o)
		{
			Directory.CreateDirectory(Path.GetDirectoryName(file));
			string tmp = file + ".tmp";
			System.IO.File.WriteAllBytes(tmp, Encoding.UTF8.GetBytes(Xml(o.GetType(), o)));
			if (System.IO.File.Exists(file)) System.IO.File.Delete(file);
			System.IO.File.Move(tmp, file);
		}

		// Shared helpers of the two stand-ins.
		internal static string Xml(Type t, object o) => JaxContextCentralizer.getInstance().toXml(t, o);

		internal static IEnumerable<object> Items(java.util.List list)
		{
			for (int i = 0; list != null && i < list.size(); i++) yield return list.get(i);
		}

		internal static XMLGregorianCalendar Date(long millis)
		{
			java.util.GregorianCalendar g = new java.util.GregorianCalendar();
			g.setTimeInMillis(millis);
			return javax.xml.datatype.DatatypeFactory.newInstance().newXMLGregorianCalendar(g);
		}

		internal static XMLGregorianCalendar Now() => Date(DateTimeOffset.UtcNow.ToUnixTimeMilliseconds());

		internal static long Millis(XMLGregorianCalendar x) => x.toGregorianCalendar().getTime().getTime();

		internal static MinSetPatient Patient(string inss)
		{
			InssIdType id = new InssIdType();
			id.setId(inss);
			MinSetPatient p = new MinSetPatient();
			p.setPersonId(id);
			return p;
		}

		internal static ReferencePharmacyType Pharmacy(string nihii)
		{
			NihiiIdType id = new NihiiIdType();
			id.setNihiiPharmacyNumber(nihii);
			ReferencePharmacyType p = new ReferencePharmacyType();
			p.setPharmacyId(id);
			return p;
		}

		/// <summary>A single message from this service to the pharmacy, with these events and entities.</summary>
		internal static SingleMessage Message(string pharmacy, IEnumerable<object> events, IEnumerable<object> entities)
		{
			HeaderType header = new HeaderType();
			header.setMessageCreateDate(Now());
			header.setSender(new SenderType());
			header.getSender().setAbstractPharmacy(Pharmacy(pharmacy));
			EventFolderType folder = new EventFolderType();
			folder.setEvents(new EventFolderType.Events());
			folder.setEntitySpace(new EventFolderType.EntitySpace());
			foreach (object e in events) folder.getEvents().getEvent().add(e);
			foreach (object e in entities) folder.getEntitySpace().getEntity().add(e);
			SmoaMessageType content = new SmoaMessageType();
			content.setHeader(header);
			content.setAbstractFolder(folder);
			SingleMessage message = new SingleMessage();
			message.setUnsigned(content);
			return message;
		}

		internal static byte[] Bytes(SingleMessage message) => Encoding.UTF8.GetBytes(Xml(typeof(SingleMessage), message));
	}
}
