// Stand-in for the TIP web service: unseals the single message with the TIP's key, files what is registered, updated or revoked
// in the record store, answers with a TIP status code and keeps a status message per dispensation for the pharmacy.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using be.business.connector.core.technical.connector.utils;
using be.business.connector.core.utils;
using be.cyrevia.standards.gfddpp.request;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using be.ehealth.cyrevia.gfddpp.services.tipsystem;
using MessageType = be.cyrevia.standards.smoa.schema.v1.MessageType;

namespace stubs.servers
{
	internal static class TipServer
	{
		internal enum Op { Register, Update, Revoke }

		internal const string OK = "TIP_200";

		internal static SimpleResponseType handle(SealedMessageRequestType request, Op op, string tipId)
		{
			SimpleResponseType response = new SimpleResponseType();
			List<string[]> ids = new List<string[]>();
			string pharmacy = null;
			lock (RecordStore.Lock)
			{
				try
				{
					SingleMessage message = (SingleMessage)Open(request?.getSingleMessageSealed(), tipId, typeof(SingleMessage));
					string sender = (message.getUnsigned()?.getHeader()?.getSender()?.getAbstractPharmacy() as ReferencePharmacyType)?.getPharmacyId() is NihiiIdType n ? n.getNihiiPharmacyNumber() : null;
					pharmacy = RecordStore.Name(sender, "sender pharmacy (NIHII)");
					List<object> events = RecordStore.Items((message.getUnsigned().getAbstractFolder() as EventFolderType)?.getEvents()?.getEvent()).ToList();
					if (events.Count == 0) throw new Refusal("TIP_400", "The single message holds no event");
					foreach (object e in events) ids.AddRange(Ids(e));
					List<Action> changes = new List<Action>();
					Lazy<string> kgssKey = new Lazy<string>(ServiceKeys.newKgssKey);
					foreach (object e in events) changes.AddRange(Changes(e, op, pharmacy, kgssKey));
					changes.ForEach(c => c());
					Status(response, OK, op + " done");
				}
				catch (Exception e) when (e is Refusal || e is be.cyrevia.gfddpp.common.exceptions.GFDDPPException)
				{
					Status(response, (e as Refusal)?.Code ?? "TIP_400", e.Message);
				}
				if (pharmacy != null)
					foreach (string[] id in ids) RecordStore.PutStatusMessage(pharmacy, StatusMessage(tipId, pharmacy, id, response.getStatus()));
			}
			return response;
		}

		/// <summary>The pharmacy's status messages for the sGuid and/or dGuid of the sealed GetDataRequestParameters, sealed for it.</summary>
		internal static RoutedSealedResponseType retrieveStatusMessages(RoutedSealedRequestType request, string tipId)
		{
			RoutedSealedResponseType response = new RoutedSealedResponseType();
			lock (RecordStore.Lock)
			{
				try
				{
					GetDataRequestParameters p = (GetDataRequestParameters)Open(request?.getRequestParametersSealed(), tipId, typeof(GetDataRequestParameters));
					string pharmacy = RecordStore.Name(p.getRequestor()?.getRequestorId(), "requestor");
					DataSpecificParametersGetStatus s = p.getDataSpecificParametersGetStatus() ?? throw new Refusal("TIP_400", "No status message parameters");
					List<StatusMessageType> found = RecordStore.StatusMessages(pharmacy, s.getSGUID(), s.getDGUID());
					response.setSingleMessageSealed(ServiceKeys.seal(ServiceKeys.SYSTEM, RecordStore.Bytes(RecordStore.Message(pharmacy, new object[0], found))));
					Status(response, OK, found.Count + " status message(s) found");
				}
				catch (Exception e) when (e is Refusal || e is be.cyrevia.gfddpp.common.exceptions.GFDDPPException)
				{
					Status(response, (e as Refusal)?.Code ?? "TIP_400", e.Message);
				}
			}
			return response;
		}

		/// <summary>Unseals with the key of the TIP addressed (or the TIP system's) and reads the content.</summary>
		private static object Open(byte[] sealedData, string tipId, Type type)
		{
			if (sealedData == null) throw new Refusal("TIP_400", "Nothing sealed was sent");
			byte[] plain = null;
			foreach (string id in new[] { tipId, PropertyHandler.getInstance()?.getProperty("tipsystem.id") }.Where(x => !string.IsNullOrWhiteSpace(x)).Distinct())
			{
				try { plain = ServiceKeys.unseal(ServiceKeys.tip(id), sealedData); break; }
				catch (be.business.connector.core.exceptions.IntegrationModuleException) { }
			}
			if (plain == null) throw new Refusal("TIP_401", "The message is not sealed for this TIP");
			return be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance().toObject(type, plain);
		}

		/// <summary>The (sGuid, dGuid) pairs of an event, that status messages refer to; data entries without dGuid get one here.</summary>
		private static IEnumerable<string[]> Ids(object e)
		{
			switch (e)
			{
				case PharmaceuticalCareEvent p: return RecordStore.Items(p.getDispensation()).Select(d => new[] { p.getSguid(), ((DispensationType)d).getDguid() });
				case ArchivePrescriptionEvent a: return new[] { new[] { a.getSguid(), a.getDguid() } };
				case ArchivePrescriptionCommentEvent c: return new[] { new[] { c.getSguid(), c.getDguid() } };
				case MedicationSchemeEntriesRequest m:
					foreach (AbstractDataEntry d in RecordStore.Items(m.getDataEntry()).Cast<AbstractDataEntry>())
						if (string.IsNullOrWhiteSpace(d.getDguid())) d.setDguid(Guid.NewGuid().ToString());
					return RecordStore.Items(m.getDataEntry()).Select(d => new[] { (string)null, ((AbstractDataEntry)d).getDguid() });
				default: return new string[0][];
			}
		}

		/// <summary>Checks an event against the store and gives the changes it makes; a refused event refuses the whole message.</summary>
		private static IEnumerable<Action> Changes(object e, Op op, string pharmacy, Lazy<string> kgssKey)
		{
			if (e is PharmaceuticalCareEvent care) return Dispensations(care, op, pharmacy, kgssKey);
			if (op != Op.Register) throw new Refusal("TIP_400", "A " + e.GetType().Name + " can only be registered");
			switch (e)
			{
				case ArchivePrescriptionEvent a: return Archive(a.getPrescriptionId(), a.getDguid(), a);
				case ArchivePrescriptionCommentEvent c: return Archive(c.getPrescriptionId(), c.getDguid(), c);
				case MedicationSchemeEntriesRequest m: return new Action[] { Scheme(m, pharmacy, kgssKey) };
				default: throw new Refusal("TIP_400", "Unknown event " + e?.GetType().Name);
			}
		}

		private static IEnumerable<Action> Dispensations(PharmaceuticalCareEvent care, Op op, string pharmacy, Lazy<string> kgssKey)
		{
			string patient = RecordStore.Name(((care.getAbstractPatient() as MinSetPatient)?.getPersonId() as InssIdType)?.getId(), "patient INSS");
			List<Action> changes = new List<Action>();
			foreach (DispensationType d in RecordStore.Items(care.getDispensation()).Cast<DispensationType>())
			{
				string dGuid = RecordStore.Name(d.getDguid(), "dGuid");
				RecordStore.Dispensation old = RecordStore.Find(dGuid);
				if (op == Op.Register && old != null) throw new Refusal("TIP_409", "dGuid " + dGuid + " is already registered");
				if (op != Op.Register && old == null) throw new Refusal("TIP_404", "dGuid " + dGuid + " is not registered");
				if (old != null && old.Pharmacy != pharmacy) throw new Refusal("TIP_403", "dGuid " + dGuid + " was registered by another pharmacy");
				if (op == Op.Revoke) { changes.Add(() => RecordStore.Remove(old)); continue; }
				if (d.getProduct() == null) throw new Refusal("TIP_400", "dGuid " + dGuid + " has no product");
				MedicationHistoryType entry = new MedicationHistoryType();
				entry.setEntityId(new EntityIdType());
				entry.getEntityId().setId(dGuid);
				entry.setSguid(care.getSguid());
				entry.setDguid(dGuid);
				entry.setDeliveryDate(d.getDeliveryDate() ?? RecordStore.Now());
				entry.setMinPatient(RecordStore.Patient(patient));
				string product = RecordStore.Xml(typeof(HistoryProductType), d.getProduct());
				changes.Add(() =>
				{
					entry.setEncryptedContent(new EncryptedContentType());
					entry.getEncryptedContent().setEncryptionKeyId(kgssKey.Value);
					entry.getEncryptedContent().setProduct(ServiceKeys.sealForUnknown(kgssKey.Value, Encoding.UTF8.GetBytes(product)));
					if (old != null) RecordStore.Remove(old);
					RecordStore.Put(patient, RecordStore.MEDICATION_HISTORY, pharmacy, entry);
				});
			}
			return changes;
		}

		private static IEnumerable<Action> Archive(string rid, string dGuid, object archiveEvent)
		{
			if (System.IO.File.Exists(RecordStore.PrescriptionFile(rid, dGuid))) throw new Refusal("TIP_409", "dGuid " + dGuid + " is already registered");
			return new Action[] { () => RecordStore.PutPrescriptionEvent(rid, dGuid, archiveEvent) };
		}

		/// <summary>An entry without id (or "new") gets one; an entry id not in the scheme starts at version 1, a known one takes the next version; the scheme's version goes up by one.</summary>
		private static Action Scheme(MedicationSchemeEntriesRequest request, string pharmacy, Lazy<string> kgssKey)
		{
			string subject = RecordStore.Name(request.getSubjectId(), "subject id");
			MedicationSchemeResponse scheme = RecordStore.Scheme(subject) ?? new MedicationSchemeResponse();
			if (scheme.getSguid() == null) scheme.setSguid(Guid.NewGuid().ToString());
			List<DataEntryResponse> entries = RecordStore.Items(scheme.getDataEntry()).Cast<DataEntryResponse>().ToList();
			List<Action> puts = new List<Action>();
			foreach (AbstractDataEntry e in RecordStore.Items(request.getDataEntry()).Cast<AbstractDataEntry>())
			{
				bool create = string.IsNullOrWhiteSpace(e.getDataEntryId()) || e.getDataEntryId() == "new";
				DataEntryResponse old = create ? null : entries.FirstOrDefault(x => x.getDataEntryId() == e.getDataEntryId());
				if (e.getEncryptedData()?.getData() == null) throw new Refusal("TIP_400", "Data entry " + e.getDataEntryId() + " has no business data");
				DataEntryResponse entry = new DataEntryResponse();
				entry.setDataEntryId(create ? Guid.NewGuid().ToString() : e.getDataEntryId());
				entry.setDataEntryVersion(java.lang.Integer.valueOf(old == null ? 1 : old.getDataEntryVersion().intValue() + 1));
				entry.setDguid(e.getDguid());
				entry.setAvailabilityStatus(e.getAvailabilityStatus() ?? AvailabilityStatus.ACTIVE);
				entry.setFormatCode(e.getFormatCode() ?? FormatCode.KMEHR);
				entry.setMetaDataList(e.getMetaDataList());
				entry.setAuthor(Author(pharmacy));
				EncryptedDataType data = e.getEncryptedData();
				puts.Add(() =>
				{
					if (string.IsNullOrWhiteSpace(data.getEncryptionKeyId()))
					{
						data.setData(ServiceKeys.sealForUnknown(kgssKey.Value, data.getData()));
						data.setEncryptionKeyId(kgssKey.Value);
					}
					entry.setEncryptedData(data);
					if (old != null) entries.Remove(old);
					entries.Add(entry);
				});
			}
			return () =>
			{
				puts.ForEach(p => p());
				scheme.getDataEntry().clear();
				entries.ForEach(x => scheme.getDataEntry().add(x));
				scheme.setVersion(scheme.getVersion() + 1);
				scheme.setLastUpdated(RecordStore.Now());
				scheme.setUpdatedBy(Author(pharmacy));
				RecordStore.PutScheme(subject, scheme);
			};
		}

		private static ActorType Author(string pharmacy)
		{
			Organization o = new Organization();
			o.setOrganizationId(pharmacy);
			o.setOrganizationIdType(OrganizationIdType.NIHII);
			o.setRole(RoleType.PHARMACIST);
			o.setName("Pharmacy " + pharmacy);
			ActorType a = new ActorType();
			a.setOrganization(o);
			return a;
		}

		private static StatusMessageType StatusMessage(string tipId, string pharmacy, string[] id, StatusType status)
		{
			StatusMessageType m = new StatusMessageType();
			m.setSubjectReference(new SubjectReferenceType());
			m.getSubjectReference().setSessionGUID(id[0]);
			m.getSubjectReference().setDispensationGUID(id[1]);
			m.getSubjectReference().setMessageGUID(Guid.NewGuid().ToString());
			m.setOriginator(new OriginatorType());
			m.getOriginator().setServiceType(ServiceType.TIP.name());
			m.getOriginator().setOriginatorType("CBE");
			m.getOriginator().setOriginatorId(tipId);
			m.setTarget(new TargetType());
			m.getTarget().setTargetType("NIHII");
			m.getTarget().setTargetId(pharmacy);
			MessageInformation info = new MessageInformation();
			info.setMessageType(status.getCode() == OK ? MessageType.INFO : MessageType.ERROR);
			info.setMessageSubType(status.getCode());
			info.setDateTime(RecordStore.Now());
			foreach (LocalisedString text in RecordStore.Items(status.getMessage()).Cast<LocalisedString>())
			{
				TextType t = new TextType();
				t.setLanguage(text.getLang().name());
				t.setValue(text.getValue());
				info.getMessageText().add(t);
			}
			m.setMessageInformation(info);
			return m;
		}

		private static void Status(ResponseType response, string code, string text)
		{
			response.setStatus(new StatusType());
			response.getStatus().setCode(code);
			LocalisedString s = new LocalisedString();
			s.setLang(LanguageType.EN);
			s.setValue(text);
			response.getStatus().getMessage().add(s);
		}
	}
}
