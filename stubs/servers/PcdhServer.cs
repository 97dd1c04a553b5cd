// Stand-in for the PCDH web service: unseals the request parameters with the PCDH key, answers from the record store the TIP
// stand-in fills, and seals the single message of its answer for the requesting pharmacy (the system keystore in use).
using System;
using System.Collections.Generic;
using System.Linq;
using be.business.connector.core.technical.connector.utils;
using be.cyrevia.gfddpp.common.medicationscheme.status;
using be.cyrevia.standards.gfddpp.request;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using be.ehealth.cyrevia.gfddpp.services.pcdh;
using XMLGregorianCalendar = javax.xml.datatype.XMLGregorianCalendar;

namespace stubs.servers
{
	internal static class PcdhServer
	{
		private const int PAGE_SIZE = 10;
		private const int DEFAULT_RANGE_MONTHS = 12;

		/// <summary>Get data, and the medication scheme timestamps and entries, which come the same way with their own parameters.</summary>
		internal static SealedResponseType getData(SealedRequestType request) => Answer(request, p =>
			p.getDataSpecificParametersMedicationSchemeTimestamps() != null ? Timestamps(p)
			: p.getDataSpecificParametersMedicationSchemeEntries() != null ? Entries(p)
			: Data(p));

		internal static SealedResponseType getDataTypes(SealedRequestType request) => Answer(request, DataTypes);

		internal static SealedResponseType getPharmacyDetails(SealedRequestType request) => Answer(request, PharmacyDetails);

		private static SealedResponseType Answer(SealedRequestType request, Func<GetDataRequestParameters, SingleMessage> answer)
		{
			SealedResponseType response = new SealedResponseType();
			response.setStatus(new StatusType());
			lock (RecordStore.Lock)
			{
				try
				{
					if (request?.getRequestParametersSealed() == null) throw new Refusal("PCDH_400", "No request parameters were sent");
					byte[] plain;
					try { plain = ServiceKeys.unseal(ServiceKeys.PCDH, request.getRequestParametersSealed()); }
					catch (be.business.connector.core.exceptions.IntegrationModuleException) { throw new Refusal("PCDH_401", "The request is not sealed for the PCDH"); }
					GetDataRequestParameters p = (GetDataRequestParameters)be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance().toObject(typeof(GetDataRequestParameters), plain);
					SingleMessage message = answer(p);
					response.setSingleMessageSealed(ServiceKeys.seal(ServiceKeys.SYSTEM, RecordStore.Bytes(message)));
					response.getStatus().setCode(be.cyrevia.gfddpp.common.status.StatusCode.PCDH_SUCCESS.name());
				}
				catch (Exception e) when (e is Refusal || e is be.cyrevia.gfddpp.common.exceptions.GFDDPPException)
				{
					response.getStatus().setCode((e as Refusal)?.Code ?? "PCDH_400");
					// One text for each language: the module shows the one of the user's locale.
					foreach (LanguageType lang in LanguageType.values())
					{
						LocalisedString s = new LocalisedString();
						s.setLang(lang);
						s.setValue(e.Message);
						response.getStatus().getMessage().add(s);
					}
				}
			}
			return response;
		}

		private static string Requestor(GetDataRequestParameters p) => RecordStore.Name(p.getRequestor()?.getRequestorId(), "requestor");

		private static string Patient(GetDataRequestParameters p)
		{
			if (!"INSS".Equals(p.getPatient()?.getPatientIdType()?.Trim(), StringComparison.OrdinalIgnoreCase)) throw new Refusal("PCDH_400", "Unknown patient id type '" + p.getPatient()?.getPatientIdType() + "'");
			return RecordStore.Name(p.getPatient().getPatientId(), "patient id");
		}

		/// <summary>The patient's registered entries of the data type, in the date range (FULL, DEFAULT: the last 12 months, CUSTOM: start to end day), others' only when asked.</summary>
		private static SingleMessage Data(GetDataRequestParameters p)
		{
			string requestor = Requestor(p), patient = Patient(p), dataType = p.getDataType()?.Trim().ToLowerInvariant();
			DataSpecificParametersGetData d = p.getDataSpecificParametersGetData() ?? new DataSpecificParametersGetData();
			DateTime from = DateTime.MinValue, to = DateTime.MaxValue;
			switch (d.getDateRangeType() ?? "DEFAULT")
			{
				case "FULL": break;
				case "DEFAULT": from = DateTime.Now.Date.AddMonths(-DEFAULT_RANGE_MONTHS); break;
				case "CUSTOM":
					if (d.getStartDate() == null || d.getEndDate() == null) throw new Refusal("PCDH_400", "A custom date range needs a start and an end date");
					from = Day(d.getStartDate());
					to = Day(d.getEndDate()).AddDays(1);
					break;
				default: throw new Refusal("PCDH_400", "Unknown date range type " + d.getDateRangeType());
			}
			List<object> entries = RecordStore.Dispensations(patient)
				.Where(x => x.DataType == dataType && !(d.isExcludeOwnData() && x.Pharmacy == requestor))
				.Where(x => { DateTime at = Local(x.Entry.getDeliveryDate()); return at >= from && at < to; })
				.Select(x => (object)x.Entry).ToList();
			return RecordStore.Message(requestor, new object[] { History(patient, new[] { dataType }) }, entries);
		}

		private static SingleMessage DataTypes(GetDataRequestParameters p)
		{
			string requestor = Requestor(p), patient = Patient(p);
			string[] types = RecordStore.Dispensations(patient).Select(x => x.DataType).Distinct().ToArray();
			return RecordStore.Message(requestor, new object[] { History(patient, types) }, new object[0]);
		}

		private static SingleMessage PharmacyDetails(GetDataRequestParameters p)
		{
			string requestor = Requestor(p), patient = Patient(p);
			DataSpecificParametersPharmacyDetails d = p.getDataSpecificParametersPharmacyDetails();
			if (string.IsNullOrWhiteSpace(d?.getMotivation()?.getMotivationtype()) || string.IsNullOrWhiteSpace(d.getMotivation().getMotivationtext()))
				throw new Refusal("PCDH_400", "A motivation (type and text) is required");
			RecordStore.Dispensation found = RecordStore.Find(d.getDGuid());
			if (found == null || found.Patient != patient) throw new Refusal("PCDH_404", "No dispensation " + d.getDGuid() + " for patient " + patient);
			return RecordStore.Message(requestor, new object[0], new object[] { RecordStore.Pharmacy(found.Pharmacy) });
		}

		private static SingleMessage Timestamps(GetDataRequestParameters p)
		{
			DataSpecificParametersMedicationSchemeTimestamps t = p.getDataSpecificParametersMedicationSchemeTimestamps();
			MedicationSchemeTimestampsResponse response = new MedicationSchemeTimestampsResponse();
			Fill(response, t.getClientMessageId());
			response.setCurrentDateTime(RecordStore.Now());
			foreach (string subject in RecordStore.Items(t.getPatientINSS()).Cast<string>().Distinct())
			{
				MedicationSchemeResponse scheme = RecordStore.Scheme(subject);
				if (scheme == null) continue;
				MedicationSchemeTimestampsResponse.SubjectTimestamp s = new MedicationSchemeTimestampsResponse.SubjectTimestamp();
				s.setSubjectId(subject);
				s.setLastUpdated(scheme.getLastUpdated());
				s.setVersion(scheme.getVersion());
				response.getSubjectTimestamp().add(s);
			}
			return RecordStore.Message(Requestor(p), new object[] { response }, new object[0]);
		}

		/// <summary>One page of the subject's medication scheme (an empty scheme of version 0 when none was registered).</summary>
		private static SingleMessage Entries(GetDataRequestParameters p)
		{
			string subject = Patient(p);
			DataSpecificParametersMedicationSchemeEntries e = p.getDataSpecificParametersMedicationSchemeEntries();
			MedicationSchemeResponse scheme = RecordStore.Scheme(subject) ?? new MedicationSchemeResponse();
			if (scheme.getLastUpdated() == null) { scheme.setLastUpdated(RecordStore.Now()); scheme.setUpdatedBy(new ActorType()); }
			List<object> all = RecordStore.Items(scheme.getDataEntry()).ToList();
			int index = Math.Max(1, e.getPaginationIndex());
			scheme.getDataEntry().clear();
			all.Skip((index - 1) * PAGE_SIZE).Take(PAGE_SIZE).ToList().ForEach(x => scheme.getDataEntry().add(x));
			scheme.setPaginationInfo(new PaginationInfoType());
			scheme.getPaginationInfo().setPaginationSize(PAGE_SIZE);
			scheme.getPaginationInfo().setPaginationIndex(index);
			scheme.getPaginationInfo().setRecordCount(all.Count);
			MedicationSchemeEntriesResponse response = new MedicationSchemeEntriesResponse();
			Fill(response, e.getClientMessageId());
			response.setSubjectId(subject);
			response.setMedicationScheme(scheme);
			return RecordStore.Message(Requestor(p), new object[] { response }, new object[0]);
		}

		private static void Fill(AbstractMedicationSchemeResponse response, string clientMessageId)
		{
			response.setClientMessageId(clientMessageId);
			response.setServerMessageId(Guid.NewGuid().ToString());
			response.setStatus(new MedicationSchemeStatus());
			response.getStatus().setCode(MSStatusCode.MEDICATION_SCHEME_SUCCESS.name());
			response.getStatus().setMessage(MSStatusResolver.getStatusMessage(MSStatusCode.MEDICATION_SCHEME_SUCCESS));
		}

		private static MedicationHistoryEvent History(string patient, IEnumerable<string> dataTypes)
		{
			MedicationHistoryEvent e = new MedicationHistoryEvent();
			foreach (string type in dataTypes)
			{
				DataLocationType location = new DataLocationType();
				location.setDataType(type);
				location.setAbstractPatient(RecordStore.Patient(patient));
				e.getDataLocation().add(location);
			}
			return e;
		}

		private static DateTime Local(XMLGregorianCalendar x) => DateTimeOffset.FromUnixTimeMilliseconds(RecordStore.Millis(x)).LocalDateTime;

		private static DateTime Day(XMLGregorianCalendar x) => Local(x).Date;
	}
}
