/*
 * Converts medication-scheme responses from the remote service into the connector's own response
 * objects. mapMedicationSchemeTimestampsResponse copies message ids, per-subject timestamps and
 * status. mapMedicationSchemeEntriesResponse copies status the same way and, only on success,
 * builds one node whose data entries carry decrypted business data and a flat metadata map. Status
 * and error codes in both methods pass through mapStatusCode, which turns unknown codes into an
 * IntegrationModuleException. Decryption runs in parallel in doDecryptions, bounded by a fair
 * semaphore of threadLimit permits, and that wait ends before any decoded value is read.
 */
using be.cyrevia.gfddpp.common.medicationscheme.status;
using be.cyrevia.standards.smoa.schema.v1;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using be.business.connector.gfddpp.domain.medicationscheme.protocol;
using be.business.connector.gfddpp.tipsystem.threading;
using ikvm.@internal;
using java.lang;
using java.util;
using java.util.concurrent;
using net.sf.ehcache;
using org.apache.commons.lang3;
using org.apache.log4j;
using SubjectTimestamp = be.business.connector.gfddpp.domain.medicationscheme.SubjectTimestamp;
using Status = be.business.connector.gfddpp.domain.medicationscheme.Status;
using UpdatedBy = be.business.connector.gfddpp.domain.medicationscheme.UpdatedBy;
using Source = be.business.connector.gfddpp.domain.medicationscheme.Source;
using DataEntry = be.business.connector.gfddpp.domain.medicationscheme.DataEntry;
using Error = be.cyrevia.standards.smoa.schema.v1.Error;

namespace be.business.connector.gfddpp.utils
{
    /// <summary>
    /// Holds only static helpers; the logger is the only shared state, and the public constructor
    /// creates nothing else.
    /// </summary>
    public class MappingUtils : java.lang.Object
    {

        public static RetrieveTimestampsResponse mapMedicationSchemeTimestampsResponse(MedicationSchemeTimestampsResponse pcdhResponse)
        {
            RetrieveTimestampsResponse retrieveTimestampsResponse = new RetrieveTimestampsResponse();
            retrieveTimestampsResponse.setCurrentDateTime(pcdhResponse.getCurrentDateTime().toGregorianCalendar());
            retrieveTimestampsResponse.setClientMessageID(pcdhResponse.getClientMessageId());
            retrieveTimestampsResponse.setServerMessageID(pcdhResponse.getServerMessageId());
            // Each subject timestamp from the response becomes one domain SubjectTimestamp, in the
            // same order.
            Iterator iterator = pcdhResponse.getSubjectTimestamp().iterator();
            while (iterator.hasNext())
            {
                MedicationSchemeTimestampsResponse.SubjectTimestamp subjectTimestamp = (MedicationSchemeTimestampsResponse.SubjectTimestamp)iterator.next();
                retrieveTimestampsResponse.getSubjects().add(new SubjectTimestamp(subjectTimestamp.getSubjectId(), subjectTimestamp.getLastUpdated().toGregorianCalendar(), subjectTimestamp.getVersion()));
            }
            MSStatusCode statusCode = mapStatusCode(pcdhResponse.getStatus().getCode());
            // The status message comes from MSStatusResolver for the mapped code, not from the
            // message text in the response.
            retrieveTimestampsResponse.setStatus(new Status(statusCode.getCode(), MSStatusResolver.getStatusMessage(statusCode)));
            // Each error gets its own code mapped and resolved to a message, so one unknown error
            // code fails the whole mapping with an exception.
            Iterator errors = pcdhResponse.getStatus().getError().iterator();
            while (errors.hasNext())
            {
                Error error = (Error)errors.next();
                MSStatusCode errorCode = mapStatusCode(error.getCode());
                retrieveTimestampsResponse.getStatus().getErrors().add(new be.business.connector.gfddpp.domain.medicationscheme.Error(errorCode.getCode(), MSStatusResolver.getStatusMessage(errorCode), error.getReferenceType().name(), error.getReference()));
            }
            return retrieveTimestampsResponse;
        }

        public static FetchDataEntriesResponse mapMedicationSchemeEntriesResponse(MedicationSchemeEntriesResponse pcdhResponse,
            Cache kgssCache, int threadLimit)
        {
            FetchDataEntriesResponse fetchDataEntriesResponse = new FetchDataEntriesResponse();
            fetchDataEntriesResponse.setClientMessageID(pcdhResponse.getClientMessageId());
            fetchDataEntriesResponse.setServerMessageID(pcdhResponse.getServerMessageId());
            fetchDataEntriesResponse.setSubjectID(pcdhResponse.getSubjectId());
            fetchDataEntriesResponse.setStatus(new Status());
            // Unlike the timestamps mapping, the message is taken as the service sent it, and the
            // code is mapped separately.
            fetchDataEntriesResponse.getStatus().setMessage(pcdhResponse.getStatus().getMessage());
            MSStatusCode statusCode = mapStatusCode(pcdhResponse.getStatus().getCode());
            fetchDataEntriesResponse.getStatus().setCode(statusCode.getCode());
            Iterator errors = pcdhResponse.getStatus().getError().iterator();
            while (errors.hasNext())
            {
                Error error = (Error)errors.next();
                MSStatusCode errorCode = mapStatusCode(error.getCode());
                fetchDataEntriesResponse.getStatus().getErrors().add(new be.business.connector.gfddpp.domain.medicationscheme.Error(errorCode.getCode(), MSStatusResolver.getStatusMessage(errorCode), error.getReferenceType().name(), error.getReference()));
            }
            // Any code other than success returns here with status and errors only, so nodes,
            // lastUpdated and version stay unset.
            if (!MSStatusCode.MEDICATION_SCHEME_SUCCESS.equals(statusCode))
            {
                return fetchDataEntriesResponse;
            }
            MedicationSchemeResponse medicationScheme = pcdhResponse.getMedicationScheme();
            // A success status without a scheme body is treated as an integration error rather
            // than an empty result.
            if (medicationScheme == null)
            {
                throw new IntegrationModuleException(I18nHelper.getLabel("error.no.medication.node"));
            }
            fetchDataEntriesResponse.setLastUpdated(medicationScheme.getLastUpdated().toGregorianCalendar());
            fetchDataEntriesResponse.setVersion(medicationScheme.getVersion());
            // Exactly one node is built, and it is added to the response before its fields are
            // filled in.
            be.business.connector.gfddpp.domain.medicationscheme.Node node = new be.business.connector.gfddpp.domain.medicationscheme.Node();
            fetchDataEntriesResponse.getNodes().add(node);
            node.setName("medication-scheme");
            node.setVersion(java.lang.Integer.valueOf(medicationScheme.getVersion()));
            node.setUpdatedBy(new UpdatedBy());
            if (medicationScheme.getUpdatedBy().getOrganization() != null)
            {
                var organization = medicationScheme.getUpdatedBy().getOrganization();
                be.business.connector.gfddpp.domain.medicationscheme.Organization updater = new be.business.connector.gfddpp.domain.medicationscheme.Organization();
                updater.setName(organization.getName());
                updater.setActorIdValue(organization.getOrganizationId());
                updater.setActorIdSource(Source.fromValue(organization.getOrganizationIdType().name()));
                updater.setRole(organization.getRole().name());
                node.getUpdatedBy().setOrganization(updater);
            }
            if (medicationScheme.getUpdatedBy().getPerson() != null)
            {
                var person = medicationScheme.getUpdatedBy().getPerson();
                be.business.connector.gfddpp.domain.medicationscheme.Person updater = new be.business.connector.gfddpp.domain.medicationscheme.Person();
                updater.setFirstName(person.getFirstName());
                updater.setLastName(person.getLastName());
                Iterator personIds = person.getPersonId().iterator();
                while (personIds.hasNext())
                {
                    var personIdentifier = (PersonIdentifier)personIds.next();
                    // Both id types are checked for every identifier, so if several identifiers
                    // share a type, the last one in the list wins.
                    if (PersonIdType.NIHII.equals(personIdentifier.getIdType()))
                    {
                        updater.setNihii(personIdentifier.getIdValue());
                    }
                    if (PersonIdType.INSS.equals(personIdentifier.getIdType()))
                    {
                        updater.setSsin(personIdentifier.getIdValue());
                    }
                }
                updater.setRole(person.getRole().name());
                node.getUpdatedBy().setPerson(updater);
            }
            var paginationInfo = medicationScheme.getPaginationInfo();
            node.setPagination(new be.business.connector.gfddpp.domain.medicationscheme.PaginationInfo());
            // The pagination URI is derived from the subject id alone, while size, index and
            // record count are copied from the service.
            node.getPagination().setUri(DataEntryURI.readAllURI(pcdhResponse.getSubjectId()).toString());
            node.getPagination().setPaginationSize(paginationInfo.getPaginationSize());
            node.getPagination().setPaginationIndex(paginationInfo.getPaginationIndex());
            node.getPagination().setRecordCount(paginationInfo.getRecordCount());
            var dataEntries = new ArrayList();
            node.setDataEntries(dataEntries);
            // All entries are decrypted before any is mapped, so an entry without encrypted data
            // aborts the mapping before the first DataEntry is built.
            var decryptors = doDecryptions(medicationScheme.getDataEntry(), kgssCache, threadLimit);
            Iterator dataEntryResponses = medicationScheme.getDataEntry().iterator();
            while (dataEntryResponses.hasNext())
            {
                DataEntryResponse dataEntryResponse = (DataEntryResponse)dataEntryResponses.next();
                DataEntry dataEntry = new DataEntry();
                dataEntry.setNodeVersion(node.getVersion());
                dataEntry.setDataEntryURI(DataEntryURI.readURI(pcdhResponse.getSubjectId(), dataEntryResponse.getDataEntryId(), dataEntryResponse.getDataEntryVersion().intValue()).toString());
                // The lookup uses the same DataEntryResponse objects that served as keys in
                // doDecryptions, since both iterate the same list.
                dataEntry.setBusinessData(((GeneralDecryptorThread)decryptors.get(dataEntryResponse)).getDecoded());
                dataEntry.getMetadata().put("sguid", medicationScheme.getSguid());
                dataEntry.getMetadata().put("dguid", dataEntryResponse.getDguid());
                dataEntry.getMetadata().put("tguid", dataEntryResponse.getDataEntryId());
                dataEntry.getMetadata().put("availabilityStatus", dataEntryResponse.getAvailabilityStatus().name());
                dataEntry.getMetadata().put("formatCode", dataEntryResponse.getFormatCode().name());
                // The author block is optional; when it is absent, no author keys are written.
                if (dataEntryResponse.getAuthor() != null)
                {
                    if (dataEntryResponse.getAuthor().getOrganization() != null)
                    {
                        Organization organization = dataEntryResponse.getAuthor().getOrganization();
                        // Name fields go through addIfNotBlank, while ids and roles are put even
                        // when they are empty.
                        addIfNotBlank(dataEntry.getMetadata(), "authorName", organization.getName());
                        dataEntry.getMetadata().put("authorOrganizationId", organization.getOrganizationId());
                        dataEntry.getMetadata().put("authorOrganizationIdSource", organization.getOrganizationIdType().name());
                        dataEntry.getMetadata().put("authorRole", organization.getRole().name());
                    }
                    if (dataEntryResponse.getAuthor().getPerson() != null)
                    {
                        Person person = dataEntryResponse.getAuthor().getPerson();
                        addIfNotBlank(dataEntry.getMetadata(), "authorFirstName", person.getFirstName());
                        addIfNotBlank(dataEntry.getMetadata(), "authorLastName", person.getLastName());
                        Iterator personIds = person.getPersonId().iterator();
                        while (personIds.hasNext())
                        {
                            PersonIdentifier personIdentifier = (PersonIdentifier)personIds.next();
                            // Each identifier becomes a key made of "author" followed by its id
                            // type, so several ids of one type collapse into the last one.
                            dataEntry.getMetadata().put(new StringBuilder().append("author").append(personIdentifier.getIdType()).toString(), personIdentifier.getIdValue());
                        }
                        // When both an organization and a person author are present, the person's
                        // role overwrites the organization's authorRole.
                        dataEntry.getMetadata().put("authorRole", person.getRole().name());
                    }
                }
                // The free-form metadata is written last, so a key such as sguid or authorRole
                // sent here replaces the value set above.
                if (dataEntryResponse.getMetaDataList() != null)
                {
                    var metadata = dataEntryResponse.getMetaDataList().getMetaData();
                    for (var i = 0; i < metadata.size(); i++)
                    {
                        dataEntry.getMetadata().put(((MetaDataType)metadata.get(i)).getKey(), ((MetaDataType)metadata.get(i)).getValue());
                    }
                }
                dataEntries.add(dataEntry);
            }
            return fetchDataEntriesResponse;
        }

        /// <summary>
        /// Turns a status string into the enum constant whose name matches exactly.
        /// </summary>
        public static MSStatusCode mapStatusCode(string statusCode)
        {
            try
            {
                // Enum valueOf throws IllegalArgumentException for an unknown name, which is
                // swallowed here so that the localized exception below is thrown instead; a null
                // code raises a NullPointerException that is not caught.
                return MSStatusCode.valueOf(statusCode);
            }
            catch (IllegalArgumentException)
            {
            }
            throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.status.code"));
        }

        /// <summary>
        /// Builds one decryptor per entry, starts them with at most threadLimit in flight, and
        /// returns them keyed by their entry.
        /// </summary>
        private static Map doDecryptions(List dataEntries, Cache kgssCache, int threadLimit)
        {
            // The fair semaphore starts threads in the order they are iterated once permits free
            // up.
            var semaphore = new Semaphore(threadLimit, true);
            var decryptors = new HashMap();
            Iterator iterator = dataEntries.iterator();
            while (iterator.hasNext())
            {
                var dataEntryResponse = (DataEntryResponse)iterator.next();
                // A missing encrypted-data element fails the whole batch, naming the entry's dguid
                // in the message.
                if (dataEntryResponse.getEncryptedData() == null)
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.no.business.data", new object[]{
                            dataEntryResponse.getDguid()
                        }));
                }
                string encryptionKeyId = dataEntryResponse.getEncryptedData().getEncryptionKeyId();
                var data = dataEntryResponse.getEncryptedData().getData();
                // Each decryptor receives the shared semaphore; nothing in this method releases a
                // permit, so returning permits is left to GeneralDecryptorThread.
                var generalDecryptorThread = new GeneralDecryptorThread(semaphore, data, encryptionKeyId, kgssCache);
                decryptors.put(dataEntryResponse, generalDecryptorThread);
            }
            // Starting happens in a second pass, so no thread runs unless every entry passed the
            // check above.
            iterator = decryptors.values().iterator();
            while (iterator.hasNext())
            {
                var generalDecryptorThread = (GeneralDecryptorThread)iterator.next();
                // Taking a permit before each start caps concurrency; with a limit of 2 and five
                // entries, the third start waits until a permit comes back.
                semaphore.acquireUninterruptibly();
                generalDecryptorThread.start();
            }
            try
            {
                // Taking all threadLimit permits at once succeeds only when every permit is back,
                // which makes the caller wait until the started decryptors have returned theirs.
                semaphore.acquireUninterruptibly(threadLimit);
            }
            catch (IllegalArgumentException illegalArgumentException)
            {
                LOG.debug(new StringBuilder().append("Incorrect Thread configuration : ").append(illegalArgumentException).toString());
            }
            return decryptors;
        }

        /// <summary>
        /// Skips null, empty and whitespace-only values, so no blank key is written to the
        /// metadata.
        /// </summary>
        private static void addIfNotBlank(Map metadata, string key, string value)
        {
            if (StringUtils.isNotBlank(value))
            {
                metadata.put(key, value);
            }
        }

        static MappingUtils()
        {
            LOG = Logger.getLogger(ClassLiteral<MappingUtils>.Value);
        }

        public MappingUtils()
        {
        }


        private static readonly Logger LOG;
    }
}
