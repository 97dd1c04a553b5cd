// Stand-in for the chapter IV business connector (builders, domain, utils, session service); its server is the in-process ChapterIVServer with a time-stamping authority.
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using be.cyrevia.gfddpp.common.utils;
using be.ehealth.businessconnector.chapterIV.domain;
using be.ehealth.technicalconnector.exception;
using be.fgov.ehealth.standards.kmehr.cd.v1;
using be.fgov.ehealth.standards.kmehr.id.v1;
using be.fgov.ehealth.standards.kmehr.schema.v1;
using DateTime = org.joda.time.DateTime;

namespace be.ehealth.businessconnector.chapterIV.builders
{
	public class BuilderFactory : java.lang.Object
	{
		private static readonly BuilderFactory instance = new BuilderFactory();

		public static BuilderFactory getBuilderFactoryForSession() => instance;
		public virtual ResponseBuilder getResponseBuilder() => new ResponseBuilder();
		public virtual ConsultationBuilder getConsultationBuilder() => new ConsultationBuilder();
	}

	public class ConsultationBuilder : java.lang.Object
	{
		internal ConsultationBuilder() { }

		/// <summary>Checks the folder (patient INSS, transactions with an author) and wraps it, as XML, in a consultation request.</summary>
		public virtual ChapterIVBuilderResponse build(FolderType folder, bool isTest, ChapterIVReferences references, DateTime startDate)
		{
			if (folder == null) throw new TechnicalConnectorException("The consultation needs a kmehr folder");
			string inss = ChapterIVServer.patientInss(folder);
			if (!be.business.connector.mycarenet.MyCareNetServer.validSsin(inss)) throw new TechnicalConnectorException("Invalid patient INSS in the folder: " + inss);
			if (folder.getTransactions().size() == 0) throw new TechnicalConnectorException("The folder holds no transaction");
			foreach (TransactionType t in ChapterIVServer.Items<TransactionType>(folder.getTransactions()))
				if (t.getAuthor() == null || t.getAuthor().getHcparties().size() == 0) throw new TechnicalConnectorException("A transaction of the folder has no author");
			if (startDate == null) throw new TechnicalConnectorException("The consultation needs a start date");
			if (references?.getCommonReference() == null) throw new TechnicalConnectorException("The consultation needs its references");
			byte[] content = Encoding.UTF8.GetBytes(JaxContextCentralizer.getInstance().toXml(typeof(FolderType), folder));
			return new ChapterIVBuilderResponse(new ConsultChap4MedicalAdvisorAgreementRequest(references.getCommonReference(), isTest, startDate, content));
		}
	}

	public class ResponseBuilder : java.lang.Object
	{
		internal ResponseBuilder() { }

		/// <summary>Refuses a response whose time stamp is missing, not signed by the time-stamping authority, for other content, or from the future.</summary>
		public virtual ChapterIVKmehrResponseWithTimeStampInfo validateTimestampAndretrieveChapterIVKmehrResponseWithTimeStampInfo(ConsultChap4MedicalAdvisorAgreementResponse response)
		{
			if (response == null || response.content == null) throw new TechnicalConnectorException("Empty chapter IV response");
			if (response.timeStamp == null) throw new TechnicalConnectorException("The chapter IV response carries no time stamp");
			XElement token;
			try { token = XElement.Parse(Encoding.UTF8.GetString(response.timeStamp)); }
			catch (System.Xml.XmlException e) { throw new TechnicalConnectorException("Unreadable time stamp: " + e.Message); }
			string genTime = (string)token.Element("genTime"), imprint = (string)token.Element("messageImprint"), signature = (string)token.Element("signature");
			if (genTime == null || imprint == null || signature == null) throw new TechnicalConnectorException("Incomplete time stamp");
			// The imprint is the Base64 SHA-256 of the exact response bytes, so any change to the
			// content after signing fails here, before the signature is checked.
			if (imprint != ChapterIVServer.Imprint(response.content)) throw new TechnicalConnectorException("The time stamp is for another content");
			if (!ChapterIVServer.TsaVerify(Encoding.UTF8.GetBytes(genTime + "|" + imprint), Convert.FromBase64String(signature)))
				throw new TechnicalConnectorException("The time stamp signature is not valid");
			// A one-minute margin lets a server clock that runs a little ahead pass, and genTime
			// is written in UTC with a Z suffix.
			if (DateTimeOffset.Parse(genTime, System.Globalization.CultureInfo.InvariantCulture) > DateTimeOffset.UtcNow.AddMinutes(1))
				throw new TechnicalConnectorException("The time stamp is in the future");
			Kmehrresponse kmehr = (Kmehrresponse)JaxContextCentralizer.getInstance().toObject(typeof(Kmehrresponse), response.content);
			return new ChapterIVKmehrResponseWithTimeStampInfo(kmehr);
		}
	}
}

namespace be.ehealth.businessconnector.chapterIV.domain
{
	public class ChapterIVReferences : java.lang.Object
	{
		private readonly string commonReference;

		/// <summary>With generate, a fresh reference for this request.</summary>
		public ChapterIVReferences(bool generate)
		{
			if (generate) commonReference = "CH4" + Guid.NewGuid().ToString("N").Substring(0, 20).ToUpperInvariant();
		}

		public virtual string getCommonReference() => commonReference;
	}

	public class ChapterIVBuilderResponse : java.lang.Object
	{
		private readonly ConsultChap4MedicalAdvisorAgreementRequest request;

		internal ChapterIVBuilderResponse(ConsultChap4MedicalAdvisorAgreementRequest request) { this.request = request; }

		public virtual ConsultChap4MedicalAdvisorAgreementRequest getConsultChap4MedicalAdvisorAgreementRequest() => request;
	}

	/// <summary>What goes to the chapter IV server: the folder as XML, with the request reference and consultation start date.</summary>
	public class ConsultChap4MedicalAdvisorAgreementRequest : java.lang.Object
	{
		internal readonly string reference;
		internal readonly bool isTest;
		internal readonly DateTime startDate;
		internal readonly byte[] content;

		internal ConsultChap4MedicalAdvisorAgreementRequest(string reference, bool isTest, DateTime startDate, byte[] content)
		{
			this.reference = reference; this.isTest = isTest; this.startDate = startDate; this.content = content;
		}
	}

	/// <summary>The server's answer: the kmehr response as XML and the time stamp over it.</summary>
	public class ConsultChap4MedicalAdvisorAgreementResponse : java.lang.Object
	{
		internal readonly byte[] content, timeStamp;

		internal ConsultChap4MedicalAdvisorAgreementResponse(byte[] content, byte[] timeStamp) { this.content = content; this.timeStamp = timeStamp; }
	}

	public class ChapterIVKmehrResponseWithTimeStampInfo : java.lang.Object
	{
		private readonly Kmehrresponse kmehrresponse;

		internal ChapterIVKmehrResponseWithTimeStampInfo(Kmehrresponse kmehrresponse) { this.kmehrresponse = kmehrresponse; }

		public virtual Kmehrresponse getKmehrresponse() => kmehrresponse;
	}
}

namespace be.ehealth.businessconnector.chapterIV.utils
{
	public class FolderTypeUtils : java.lang.Object
	{
		/// <summary>The begin moment of the folder's consultationstartdate item, else of its agreementstartdate item.</summary>
		public static DateTime retrieveConsultationStartDateOrAgreementStartDate(FolderType folder)
		{
			foreach (string cd in new[] { "consultationstartdate", "agreementstartdate" })
				foreach (TransactionType t in ChapterIVServer.Items<TransactionType>(folder.getTransactions()))
					foreach (ItemType item in ChapterIVServer.Items<ItemType>(t.getItems()))
						if (ChapterIVServer.Items<CDITEM>(item.getCds()).Any(c => c.getValue() == cd) && item.getBeginmoment()?.getDate() != null)
							return item.getBeginmoment().getDate();
			throw new TechnicalConnectorException("The folder has no consultationstartdate or agreementstartdate item with a begin moment");
		}
	}
}

namespace be.ehealth.businessconnector.chapterIV.session
{
	public interface ChapterIVService
	{
		ConsultChap4MedicalAdvisorAgreementResponse consultChap4MedicalAdvisorAgreement(ConsultChap4MedicalAdvisorAgreementRequest request);
	}

	public class ChapterIVSessionServiceFactory : java.lang.Object
	{
		public static ChapterIVService getChapterIVService() => new ChapterIVServiceImpl();

		private sealed class ChapterIVServiceImpl : java.lang.Object, ChapterIVService
		{
			public ConsultChap4MedicalAdvisorAgreementResponse consultChap4MedicalAdvisorAgreement(ConsultChap4MedicalAdvisorAgreementRequest request) =>
				ChapterIVServer.consult(request ?? throw new TechnicalConnectorException("No consultation request"));
		}
	}
}

namespace be.ehealth.businessconnector.chapterIV
{
	/// <summary>
	/// The chapter IV medical advisor server: for each paragraph asked (chapter4reference items) an agreement or refusal computed from
	/// the patient and paragraph, running a year from the consultation start; the answer is time-stamped by its own authority.
	/// </summary>
	internal static class ChapterIVServer
	{
		/// <summary>
		/// The key is made once per process and never saved. consult signs with it, and TsaVerify
		/// checks with its public half, so a time stamp verifies only in the process that issued
		/// it.
		/// </summary>
		private static readonly RSA tsa = RSA.Create();

		internal static System.Collections.Generic.IEnumerable<T> Items<T>(java.util.List list)
		{
			for (int i = 0; list != null && i < list.size(); i++) if (list.get(i) is T t) yield return t;
		}

		internal static string patientInss(FolderType folder)
		{
			// The id whose S is ID-PATIENT comes first, else the first patient id. With no patient
			// or no ids the result is the empty string, not null.
			IDPATIENT id = Items<IDPATIENT>(folder.getPatient()?.getIds()).FirstOrDefault(x => x.getS() == "ID-PATIENT") ?? Items<IDPATIENT>(folder.getPatient()?.getIds()).FirstOrDefault();
			return id?.getValue()?.Trim() ?? "";
		}

		internal static string Imprint(byte[] content)
		{
			using (SHA256 sha = SHA256.Create()) return Convert.ToBase64String(sha.ComputeHash(content));
		}

		internal static bool TsaVerify(byte[] data, byte[] signature)
		{
			using (RSA key = RSA.Create())
			{
				key.ImportParameters(tsa.ExportParameters(false));
				return key.VerifyData(data, signature, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);
			}
		}

		internal static ConsultChap4MedicalAdvisorAgreementResponse consult(ConsultChap4MedicalAdvisorAgreementRequest request)
		{
			FolderType asked = (FolderType)JaxContextCentralizer.getInstance().toObject(typeof(FolderType), request.content);
			string inss = patientInss(asked);
			// First throws when the folder has no transaction, which build refuses earlier. The
			// author of this first transaction becomes the request's author.
			TransactionType first = Items<TransactionType>(asked.getTransactions()).First();
			// The start is cut to midnight, so the time of day changes neither the decision digest
			// nor the agreement dates.
			DateTime now = new DateTime(), start = request.startDate.withTimeAtStartOfDay();
			string mutuality = be.business.connector.mycarenet.MyCareNetServer.mutualityOf(inss);

			AuthorType insurer = new AuthorType();
			HcpartyType advisor = new HcpartyType();
			advisor.getIds().add(KmehrCode.Of<IDHCPARTY>("ID-INSURANCE", mutuality));
			advisor.getCds().add(KmehrCode.Of<CDHCPARTY>("CD-HCPARTY", "orginsurance"));
			advisor.setName("Medical advisor of mutuality " + mutuality);
			insurer.getHcparties().add(advisor);

			RequestType req = new RequestType();
			req.getIds().add(KmehrCode.Of<IDKMEHR>("LOCAL", request.reference));
			req.setAuthor(first.getAuthor()); req.setDate(first.getDate()); req.setTime(first.getTime());
			ResponseType resp = new ResponseType();
			resp.getIds().add(KmehrCode.Of<IDKMEHR>("LOCAL", "R" + request.reference));
			resp.setAuthor(insurer); resp.setDate(now); resp.setTime(now); resp.setRequest(req);

			FolderType folder = new FolderType();
			folder.getIds().add(KmehrCode.Of<IDKMEHR>("ID-KMEHR", "1"));
			PersonType patient = new PersonType();
			patient.getIds().add(KmehrCode.Of<IDPATIENT>("ID-PATIENT", inss));
			foreach (string firstname in Items<string>(asked.getPatient().getFirstnames())) patient.getFirstnames().add(firstname);
			patient.setFamilyname(asked.getPatient().getFamilyname());
			folder.setPatient(patient);
			int answerNumber = 0;
			foreach (TransactionType t in Items<TransactionType>(asked.getTransactions()))
				foreach (ItemType item in Items<ItemType>(t.getItems()))
				{
					if (!Items<CDITEM>(item.getCds()).Any(c => c.getValue() == "chapter4reference")) continue;
					string paragraph = Items<ContentType>(item.getContents()).SelectMany(c => Items<CDCONTENT>(c.getCds())).Select(c => c.getValue()).FirstOrDefault();
					if (string.IsNullOrWhiteSpace(paragraph)) throw new TechnicalConnectorException("A chapter4reference item names no paragraph");
					byte[] digest;
					// The digest depends only on the INSS, the trimmed paragraph and the start
					// day, so asking again gives the same decision and decision id. The answer is
					// a refusal when the first digest byte is a multiple of 5, which is about one
					// request in five, and bytes 1 to 6 give the LOCAL id as 12 hex digits.
					using (SHA256 sha = SHA256.Create()) digest = sha.ComputeHash(Encoding.UTF8.GetBytes(inss + "|" + paragraph.Trim() + "|" + start.toString("yyyy-MM-dd")));
					TransactionType answer = new TransactionType();
					// Answers are numbered 1, 2 and so on, in the order the chapter4reference
					// items appear across all transactions.
					answer.getIds().add(KmehrCode.Of<IDKMEHR>("ID-KMEHR", (++answerNumber).ToString(System.Globalization.CultureInfo.InvariantCulture)));
					answer.getCds().add(KmehrCode.Of<CDTRANSACTION>("CD-TRANSACTION-MYCARENET", "agreementresponse"));
					answer.setAuthor(insurer); answer.setDate(now); answer.setTime(now); answer.setIscomplete(true); answer.setIsvalidated(true);
					ItemType agreement = new ItemType();
					agreement.getIds().add(KmehrCode.Of<IDKMEHR>("ID-KMEHR", "1"));
					agreement.getCds().add(KmehrCode.Of<CDITEM>("CD-ITEM-MYCARENET", "chapter4reference"));
					ContentType content = new ContentType();
					content.getCds().add(KmehrCode.Of<CDCONTENT>("CD-CHAPTER4PARAGRAPH", paragraph.Trim()));
					content.getCds().add(KmehrCode.Of<CDCONTENT>("CD-CHAPTER4-DECISION", digest[0] % 5 == 0 ? "refusal" : "agreement"));
					content.getCds().add(KmehrCode.Of<CDCONTENT>("LOCAL", "DECISION-" + BitConverter.ToString(digest, 1, 6).Replace("-", "")));
					agreement.getContents().add(content);
					agreement.setBeginmoment(new MomentType()); agreement.getBeginmoment().setDate(start);
					// The agreement runs twelve months less a day, so it ends the day before the
					// same date a year later.
					agreement.setEndmoment(new MomentType()); agreement.getEndmoment().setDate(start.plusMonths(12).minusDays(1));
					answer.getItems().add(agreement);
					folder.getTransactions().add(answer);
				}

			Kmehrresponse kmehr = new Kmehrresponse();
			kmehr.setResponse(resp);
			kmehr.setAcknowledge(new AcknowledgeType());
			kmehr.getAcknowledge().setIscomplete(true);
			kmehr.setFolder(folder);
			byte[] bytes = Encoding.UTF8.GetBytes(JaxContextCentralizer.getInstance().toXml(typeof(Kmehrresponse), kmehr));
			string genTime = DateTimeOffset.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss.fff'Z'", System.Globalization.CultureInfo.InvariantCulture), imprint = Imprint(bytes);
			byte[] signature = tsa.SignData(Encoding.UTF8.GetBytes(genTime + "|" + imprint), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);
			XElement token = new XElement("timeStampToken", new XElement("genTime", genTime), new XElement("messageImprint", imprint),
				new XElement("signature", Convert.ToBase64String(signature)));
			return new ConsultChap4MedicalAdvisorAgreementResponse(bytes, Encoding.UTF8.GetBytes(token.ToString()));
		}
	}
}
