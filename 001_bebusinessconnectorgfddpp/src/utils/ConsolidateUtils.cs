/*
 * Parses both messages, collects the dGuids of the answer's medication history, and appends local
 * entries to the answer's entity space through add. add shares that dGuid set across both loops,
 * so a dGuid is taken only once. Local dispensations come first and are turned into history
 * entries; then the local history entries follow. The parsed answer is changed in place and
 * returned.
 */
using be.cyrevia.gfddpp.common.utils;
using be.cyrevia.gfddpp.helper;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using ikvm.@internal;
using org.apache.log4j;
using HashSet = java.util.HashSet;
using Iterator = java.util.Iterator;
using List = java.util.List;
using Set = java.util.Set;

namespace be.business.connector.gfddpp.utils
{
	/// <summary>
	/// Merges the pharmacy's own (local) data into a get data answer: the local dispensations and
	/// medication history entries of the patient become entries of the answer's entity space,
	/// except those whose dGuid the answer already holds.
	/// </summary>
	public class ConsolidateUtils : java.lang.Object
	{
		private static readonly Logger LOG = Logger.getLogger(ClassLiteral<ConsolidateUtils>.Value);

		public ConsolidateUtils() : base()
		{
		}

		/// <summary>
		/// The local data must be a valid single message (else SingleMessageValidationException).
		/// Local entries of another patient are left out; those without patient get this one.
		/// </summary>
		public static SingleMessage createConsolidatedGetDataResponse(byte[] pcdhResponse, byte[] localData, string patientId)
		{
			// Only the local data is checked here; the answer in pcdhResponse is parsed without
			// this validation.
			new SingleMessageValidationHelper().assertValidSingleMessage(localData);
			JaxContextCentralizer jaxContextCentralizer = JaxContextCentralizer.getInstance();
			SingleMessage response = (SingleMessage)jaxContextCentralizer.toObject(ClassLiteral<SingleMessage>.Value, pcdhResponse);
			SingleMessageWrapper local = new SingleMessageWrapper((SingleMessage)jaxContextCentralizer.toObject(ClassLiteral<SingleMessage>.Value, localData));
			// The set starts with the answer's dGuids and grows with every local entry that add
			// appends. If a dispensation and a local history entry share a dGuid, only the
			// dispensation's entry is kept.
			Set dguids = new HashSet();
			Iterator iterator = new SingleMessageWrapper(response).getAllMedicationHistoryEntries().iterator();
			while (iterator.hasNext())
			{
				dguids.add(((MedicationHistoryType)iterator.next()).getDguid());
			}
			// Getting the entity space may create the unsigned part, the folder and the space on
			// response. The list filled below is therefore the one the returned message carries.
			List entities = getEntitySpace(response).getEntity();
			// The log reports only the added count: with 3 entries in the answer and 2 local ones
			// added, it reads 5 - 3 = 2.
			int before = entities.size();
			iterator = local.getEvents().iterator();
			while (iterator.hasNext())
			{
				// Other event kinds are skipped. So are care events whose patient is missing or
				// not this INSS, because isPatient gives false for a null patient.
				if (iterator.next() is PharmaceuticalCareEvent care && isPatient(care.getAbstractPatient() as MinSetPatient, patientId))
				{
					Iterator dispensations = care.getDispensation().iterator();
					while (dispensations.hasNext())
					{
						DispensationType dispensation = (DispensationType)dispensations.next();
						// Both the entity id and the dGuid of the new entry are the dispensation's
						// dGuid, and its sGuid is the care event's.
						MedicationHistoryType entry = new MedicationHistoryType();
						entry.setEntityId(new EntityIdType());
						entry.getEntityId().setId(dispensation.getDguid());
						entry.setSguid(care.getSguid());
						entry.setDguid(dispensation.getDguid());
						entry.setDeliveryDate(dispensation.getDeliveryDate());
						entry.setProduct(dispensation.getProduct());
						add(entities, dguids, entry, patientId);
					}
				}
			}
			iterator = local.getAllMedicationHistoryEntries().iterator();
			while (iterator.hasNext())
			{
				MedicationHistoryType entry = (MedicationHistoryType)iterator.next();
				// Unlike care events, history entries without a patient are kept; add then gives
				// them this patient.
				if (entry.getMinPatient() == null || isPatient(entry.getMinPatient(), patientId))
				{
					add(entities, dguids, entry, patientId);
				}
			}
			LOG.debug(new java.lang.StringBuilder().append("Consolidated ").append(entities.size() - before).append(" local entries for the patient").toString());
			return response;
		}

		/// <summary>
		/// An entry with a null dGuid skips the set check, so it is always appended. Each appended
		/// entry gets a new MinSetPatient whose INSS is patientId, replacing any patient it had.
		/// The same entry object then goes into the answer's list.
		/// </summary>
		private static void add(List entities, Set dguids, MedicationHistoryType entry, string patientId)
		{
			// A dGuid known to the answer (or already added) is the same dispensation.
			if (entry.getDguid() != null && !dguids.add(entry.getDguid()))
			{
				return;
			}
			MinSetPatient patient = new be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory().createMinSetPatient();
			InssIdType inssIdType = new InssIdType();
			inssIdType.setId(patientId);
			patient.setPersonId(inssIdType);
			entry.setMinPatient(patient);
			entities.add(entry);
		}

		private static bool isPatient(MinSetPatient patient, string patientId)
		{
			// A null patientId matches nothing, and a person id of a type other than INSS never
			// matches.
			return patient != null && patient.getPersonId() is InssIdType inss && patientId != null && patientId.Equals(inss.getId());
		}

		private static EventFolderType.EntitySpace getEntitySpace(SingleMessage response)
		{
			if (response.getUnsigned() == null)
			{
				response.setUnsigned(new SmoaMessageType());
			}
			// A folder of any other type is replaced by an empty event folder, so its earlier
			// content is not in the result.
			if (!(response.getUnsigned().getAbstractFolder() is EventFolderType))
			{
				response.getUnsigned().setAbstractFolder(new EventFolderType());
			}
			EventFolderType folder = (EventFolderType)response.getUnsigned().getAbstractFolder();
			if (folder.getEntitySpace() == null)
			{
				folder.setEntitySpace(new EventFolderType.EntitySpace());
			}
			return folder.getEntitySpace();
		}
	}
}
