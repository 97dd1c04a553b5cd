// Stand-in for the MyCareNet connector module; its server is the in-process MyCareNetServer computing insurability from the request.
using System;
using System.Globalization;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using be.business.connector.common;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using be.business.connector.mycarenet.domain;

namespace be.business.connector.mycarenet
{
	/// <summary>
	/// The module checks the session, which the mock skips, and passes thirteen trimmed fields to
	/// MyCareNetServer, which answers in process instead of calling the MyCareNet service. After it
	/// validates the patient SSIN or the mutuality and registration number, the date and the type,
	/// it derives the mutuality, registration number, codes and payment approval from a SHA-256
	/// hash of the patient key and returns them as XML.
	/// </summary>
	public interface MyCareNetIntegrationModule
	{
		Insurability getInsurabilityForPharmacist(string userName, string password, string pharmacyHolder, string pharmacistSsin, string pharmacyNihii,
			string date, string type, string patientSsin, string mutuality, string regNrWithMut, string packageName, string reference, string userReference);
	}

	public class MyCareNetIntegrationModuleImpl : java.lang.Object, MyCareNetIntegrationModule
	{
		protected virtual void checkSession() => ApplicationConfig.getInstance().assertValidSession();
		protected virtual int version() => 1;

		public virtual Insurability getInsurabilityForPharmacist(string userName, string password, string pharmacyHolder, string pharmacistSsin, string pharmacyNihii,
			string date, string type, string patientSsin, string mutuality, string regNrWithMut, string packageName, string reference, string userReference)
		{
			checkSession();
			return MyCareNetServer.insurability(new[] { userName, password, pharmacyHolder, pharmacistSsin, pharmacyNihii, date, type, patientSsin,
				mutuality, regNrWithMut, packageName, reference, userReference }, version());
		}
	}

	public class MyCareNetIntegrationModuleV2Impl : MyCareNetIntegrationModuleImpl
	{
		protected override int version() => 2;
	}

	/// <summary>The MyCareNet insurability server: the answer is computed from the request fields.</summary>
	internal static class MyCareNetServer
	{
		const int HOLDER = 2, PHARMACIST = 3, NIHII = 4, DATE = 5, TYPE = 6, PATIENT = 7, MUTUALITY = 8, REGNR = 9, PACKAGE = 10, REFERENCE = 11, USERREF = 12;

		/// <summary>Belgian national number: 11 digits, check digits 97 - (first nine, with a leading 2 after 1999) mod 97.</summary>
		internal static bool validSsin(string s)
		{
			if (s == null || s.Length != 11 || !ulong.TryParse(s, NumberStyles.None, CultureInfo.InvariantCulture, out _)) return false;
			long body = long.Parse(s.Substring(0, 9), CultureInfo.InvariantCulture), check = long.Parse(s.Substring(9), CultureInfo.InvariantCulture);
			return 97 - body % 97 == check || 97 - (2000000000L + body) % 97 == check;
		}

		/// <summary>The mutuality (3 digits) a patient is computed to belong to.</summary>
		internal static string mutualityOf(string key) => (100 + 100 * (hash(key)[0] % 5) + hash(key)[1] % 30).ToString(CultureInfo.InvariantCulture);

		private static byte[] hash(string key)
		{
			using (SHA256 sha = SHA256.Create()) return sha.ComputeHash(Encoding.UTF8.GetBytes(key));
		}

		internal static Insurability insurability(string[] fields, int version)
		{
			for (int i = 0; i < fields.Length; i++) fields[i] = (fields[i] ?? "").Trim();
			bool byMutuality = fields[PATIENT].Length == 0;
			if (byMutuality && (fields[MUTUALITY].Length == 0 || fields[REGNR].Length == 0))
				throw new IntegrationModuleException("Patient identification missing: give the patient's SSIN or the mutuality and registration number");
			if (!byMutuality && !validSsin(fields[PATIENT])) throw new IntegrationModuleException("Invalid patient SSIN: " + fields[PATIENT]);
			if (!DateTime.TryParseExact(fields[DATE], "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime date))
				throw new IntegrationModuleException("Invalid date (yyyy-MM-dd expected): " + fields[DATE]);
			if (fields[TYPE].Length == 0) throw new IntegrationModuleException("Request type missing");

			string key = byMutuality ? fields[MUTUALITY] + "/" + fields[REGNR] : fields[PATIENT];
			byte[] digest = hash(key);
			string mutuality = fields[MUTUALITY].Length > 0 ? fields[MUTUALITY] : mutualityOf(key);
			string regNr = fields[REGNR].Length > 0 ? fields[REGNR] : (BitConverter.ToUInt32(digest, 2) % 100000000000UL).ToString("00000000000", CultureInfo.InvariantCulture);
			// Age at the requested date from the SSIN's birth date (yymmdd); 65 or over gives the preferential codes.
			bool senior = false;
			if (!byMutuality)
			{
				int yy = int.Parse(fields[PATIENT].Substring(0, 2), CultureInfo.InvariantCulture);
				int year = 97 - long.Parse(fields[PATIENT].Substring(0, 9), CultureInfo.InvariantCulture) % 97 == long.Parse(fields[PATIENT].Substring(9), CultureInfo.InvariantCulture) ? 1900 + yy : 2000 + yy;
				senior = date.Year - year >= 65;
			}
			// In this stub, CT1 and CT2 are both 111 at age 65 or over on the requested date.
			// Otherwise they are 131 when the seventh hash byte is a multiple of four and 110 in
			// all other cases.
			string ct = senior ? "111" : (digest[6] % 4 == 0 ? "131" : "110");
			DateTime begin = new DateTime(date.Year, date.Month, 1);

			string messageId;
			using (SHA1 sha = SHA1.Create())
				messageId = "MCN-" + BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(string.Join("|", fields) + "|" + version))).Replace("-", "").Substring(0, 20);
			XElement answer = new XElement("InsurabilityResponse", new XAttribute("version", version), new XAttribute("messageId", messageId),
				new XElement("Request",
					new XElement("PharmacyNihii", fields[NIHII]), new XElement("PharmacyHolder", fields[HOLDER]), new XElement("PharmacistSsin", fields[PHARMACIST]),
					new XElement("Date", fields[DATE]), new XElement("Type", fields[TYPE]), new XElement("PackageName", fields[PACKAGE]),
					new XElement("Reference", fields[REFERENCE]), new XElement("UserReference", fields[USERREF])),
				new XElement("Patient", new XElement("Ssin", fields[PATIENT]), new XElement("Mutuality", mutuality), new XElement("RegNrWithMut", regNr)),
				new XElement("Insurability", new XElement("CT1", ct), new XElement("CT2", ct), new XElement("PaymentApproval", digest[7] % 5 != 0),
					new XElement("Period", new XElement("Begin", begin.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)),
						new XElement("End", begin.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)))));
			return new Insurability(answer.ToString(), messageId);
		}
	}
}

namespace be.business.connector.mycarenet.mock
{
	/// <summary>Answers from the same MyCareNet server without a session.</summary>
	public class MyCareNetIntegrationModuleMock : MyCareNetIntegrationModuleImpl
	{
		protected override void checkSession() { }
	}
}

namespace be.business.connector.mycarenet.domain
{
	public class Insurability : java.lang.Object
	{
		readonly string xml, messageId;

		public Insurability(string xml, string messageId) { this.xml = xml; this.messageId = messageId; }

		public virtual string getXml() => xml;
		public virtual string getMessageId() => messageId;
	}
}
