// Stand-in for the connector core helpers: labels, error mapping, resource and byte helpers, XML marshalling, session check.
using System.Collections.Generic;
using System.IO;
using System.Text;
using be.business.connector.core.exceptions;

namespace be.business.connector.core.utils
{
	/// <summary>
	/// Parses the built-in English labels, with .nl/.fr variants for the status-management keys,
	/// into a dictionary that the other helpers use for error texts. Resource paths resolve to
	/// files on disk, first against the folder of the loaded configuration, which PropertyHandler
	/// records, then as given, then against the program folder. Marshalling goes through
	/// JaxContextCentralizer.
	/// </summary>
	public class I18nHelper : java.lang.Object
	{
		// English texts; a ".nl"/".fr" suffix gives the other languages of the status-management labels ("subtype,text").
		private const string LABELS = @"
error.technical=A technical error occurred
error.technical.status.null=The service answered without a status
error.technical.response.null=The service gave no answer
error.technical.endpoint.not.found=No endpoint is configured for the TIP system
error.clientmessageids.not.equal=The client message id of the answer differs from the one of the request
error.subjectids.not.equal=The subject id of the answer differs from the one of the request
error.connection.tip=No connection could be made with the TIP system
error.creation.statusMessageQueue=The status message queue could not be created
error.data.seal=The data could not be sealed
error.eid.read=The eID card could not be read: is a card in the reader?
error.no.business.data=The data entry {0} holds no business data
error.no.medication.node=The message holds no medication
error.number.of.fetchmedicationentries.responses=The answer must hold exactly one medication scheme entries response
error.number.of.timestamp.responses=The answer must hold exactly one medication scheme timestamps response
error.patient.signature.generation=The patient signature could not be made
error.validation.kgss.encryption.keys.not.equal=Not every encryption key could be fetched from KGSS
error.validation.status.code=The answer holds an unknown status code
error.xml.invalid.singlemessage=The single message is not valid
validation.patient.signature.not.equal=The signing identity does not belong to patient {0}
statusmanagement.empty.status.response=200,The TIP system answered without a status
statusmanagement.empty.status.response.nl=200,Het TIP-systeem antwoordde zonder status
statusmanagement.empty.status.response.fr=200,Le système TIP a répondu sans statut
statusmanagement.unknown.error=500,Unknown error while sending the message
statusmanagement.unknown.error.nl=500,Onbekende fout bij het verzenden van het bericht
statusmanagement.unknown.error.fr=500,Erreur inconnue lors de l'envoi du message
error.config.not.initialized=The system is not initialised: start with -mock=true, or with -config=<file> -configValidation=<file>
error.config.file=Configuration file not found: {0}
error.config.validation=Configuration property {0} is missing or invalid (value: {1})
error.session=No valid session: create a session first
error.session.identity=No pharmacy identity is configured (KEYSTORE_RIZIV_KBO, the NIHII of the pharmacy)
error.keystore.incomplete=Fill in the keystore password, file, directory and KBO/RIZIV number
error.keystore.password=The keystore {0} cannot be opened with this password
error.unseal=The message is not sealed for this key, or it was altered
error.kgss.key.unknown=KGSS knows no key with id {0}
error.etk.party=The ETK directory knows no party {0}
error.validation.patientid=The patient id is missing
error.validation.no.event=The single message holds no event for {0}
error.validation.event.type=A {0} does not fit {1}
error.validation.event.repeated=The single message holds more than one {0}
error.validation.event.guids={0} needs the sGuid and dGuids that the registration gave out
error.validation.nihii.certificate=The session carries no pharmacy NIHII
error.validation.nihii.pharmacy=The message is for pharmacy {0}, but the session is pharmacy {1}
error.validation.patientid.invalid=The patient id {0} is not a valid national number (INSS)
error.validation.patientidtype=The patient id type is missing or unknown
error.validation.datatype=The data type is missing or unknown
error.validation.daterange=The date range must be FULL, DEFAULT or yyyyMMdd-yyyyMMdd
error.validation.dguid=The dGuid is missing
error.validation.motivation=The motivation type and text are required
error.validation.tipid=Unknown TIP id {0}
";
		private static readonly Dictionary<string, string> labels = new Dictionary<string, string>();

		static I18nHelper()
		{
			foreach (string line in LABELS.Split('\n'))
			{
				int eq = line.IndexOf('=');
				if (eq > 0) labels[line.Substring(0, eq)] = line.Substring(eq + 1).TrimEnd('\r');
			}
		}

		/// <summary>The text of the label, its {0}, {1}... replaced by the arguments; an unknown key reads as its words.</summary>
		public static string getLabel(string key, object[] args)
		{
			string text = labels.TryGetValue(key, out string t) ? t : key.Replace('.', ' ');
			for (int i = 0; args != null && i < args.Length; i++) text = text.Replace("{" + i + "}", args[i]?.ToString());
			return text;
		}

		public static string getLabel(string key) => getLabel(key, null);

		public static java.util.Map getAllLanguagesLabels(string key)
		{
			java.util.HashMap map = new java.util.HashMap();
			map.put("ENG", getLabel(key));
			map.put("NL", labels.TryGetValue(key + ".nl", out string nl) ? nl : getLabel(key));
			map.put("FR", labels.TryGetValue(key + ".fr", out string fr) ? fr : getLabel(key));
			return map;
		}
	}

	public class Exceptionutils : java.lang.Object
	{
		/// <summary>Always throws: a connector exception as it is, anything else as a technical connector exception with its cause.</summary>
		public static void errorHandler(System.Exception e)
		{
			if (e is IntegrationModuleException ime) throw ime;
			throw new IntegrationModuleException(I18nHelper.getLabel("error.technical") + ": " + e.Message, e);
		}
	}

	public class IOUtils : java.lang.Object
	{
		public static byte[] toByte(string text) => text == null ? null : Encoding.UTF8.GetBytes(text);

		public static string strConvert(byte[] bytes) => bytes == null ? null : Encoding.UTF8.GetString(bytes);

		/// <summary>A resource is a file: an absolute path, or relative to the configuration folder, the working directory or the program folder.</summary>
		public static java.io.InputStream getResourceAsStream(string path)
		{
			string file = resolve(path);
			if (file == null) throw new java.io.FileNotFoundException("Resource not found: " + path);
			return new java.io.ByteArrayInputStream(File.ReadAllBytes(file));
		}

		internal static string resolve(string path)
		{
			if (string.IsNullOrEmpty(path)) return null;
			List<string> candidates = new List<string> { path };
			string configDir = PropertyHandler.current?.getProperty(PropertyHandler.CONFIG_DIR);
			if (!Path.IsPathRooted(path))
			{
				if (configDir != null) candidates.Insert(0, Path.Combine(configDir, path));
				candidates.Add(Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, path));
			}
			return candidates.Find(File.Exists);
		}

		/// <summary>The .p12 files of a folder whose name holds the alias.</summary>
		public static java.util.List getP12FileList(string folder, string alias)
		{
			java.util.ArrayList list = new java.util.ArrayList();
			if (Directory.Exists(folder))
				foreach (string f in Directory.GetFiles(folder, "*.p12"))
					if (Path.GetFileName(f).Contains(alias)) list.add(f);
			return list;
		}
	}

	/// <summary>Marshals with the one XML binder: toObject reads the first class, marsh/toXMLByteArray write the second.</summary>
	public class MarshallerHelper : java.lang.Object
	{
		private readonly java.lang.Class unmarshalClass, marshalClass;

		public MarshallerHelper(java.lang.Class unmarshalClass, java.lang.Class marshalClass)
		{
			this.unmarshalClass = unmarshalClass;
			this.marshalClass = marshalClass;
		}

		public virtual string marsh(object data) => be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance().toXml(marshalClass, data);

		public virtual byte[] toXMLByteArray(object data) => Encoding.UTF8.GetBytes(marsh(data));

		public virtual object toObject(byte[] xml) => be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance().toObject(unmarshalClass, xml);
	}

	public class SessionValidator : java.lang.Object
	{
		/// <summary>A session is valid while its SAML assertion's NotOnOrAfter lies ahead.</summary>
		public static bool isValidSession(be.ehealth.technicalconnector.session.SessionItem session) => session != null && session.isValid();
	}
}
