/*
 * Checks three kinds of incoming medication-scheme requests (timestamp retrieval, data-entry fetch
 * and data-entry store) and returns the problems found as a list of Error objects; it does not
 * throw for invalid input, and an empty list means no check failed. Each validate overload runs
 * its checks in a fixed order and adds each failure through createError, which resolves a status
 * code and its message parameters into an Error. The store overload also parses each entry's
 * business data as XML through parseDocument, which uses a per-thread DocumentBuilder that
 * getSourceParser creates on first use. The parsed source and the entry's format code then go to
 * the external medication-scheme validator. A failure inside that validator, or in setting up the
 * parser, is raised as IntegrationModuleException instead of being reported as an error.
 */
using be.cyrevia.gfddpp.common.medicationscheme.status;
using be.cyrevia.gfddpp.common.medicationscheme.validator;
using be.cyrevia.standards.smoa.schema.v1;
using be.business.connector.core.exceptions;
using be.business.connector.gfddpp.domain.medicationscheme;
using be.business.connector.gfddpp.domain.medicationscheme.protocol;
using be.business.connector.projects.common.utils;
using org.apache.commons.collections;
using org.apache.commons.io;
using org.apache.commons.lang3;
using org.apache.log4j;
using org.xml.sax;
using javax.xml.parsers;
using javax.xml.transform;
using javax.xml.transform.dom;
using java.io;
using java.util;
using Error = be.business.connector.gfddpp.domain.medicationscheme.Error;
using Source = javax.xml.transform.Source;

namespace be.business.connector.gfddpp.utils
{
    public class GFDDPPValidationUtils
    {
        private static readonly Logger LOG = Logger.getLogger(ikvm.@internal.ClassLiteral<GFDDPPValidationUtils>.Value);
        /// <summary>
        /// Key in a data entry's metadata map that holds the availability status; its value is
        /// upper-cased and must match an AvailabilityStatus constant name.
        /// </summary>
        private const string AVAILABILITY_STATUS_KEY = "availabilityStatus";
        /// <summary>
        /// Key in a data entry's metadata map that holds the format code; its value is upper-cased
        /// and resolved with FormatCode.valueOf.
        /// </summary>
        private const string FORMAT_CODE_KEY = "formatCode";

        // One parser per thread: a DocumentBuilder is not safe for concurrent use.
        [global::System.ThreadStatic]
        private static DocumentBuilder sourceParser;

        /// <summary>
        /// Validates a timestamp request and returns every error found. A null request or one with
        /// no subject IDs produces only MEDICATION_SCHEME_NO_DATA, and no other check runs.
        /// </summary>
        public static List validate(RetrieveTimestampsRequest retrieveTimestampsRequest)
        {
            ArrayList errors = new ArrayList();
            if (retrieveTimestampsRequest == null
                || retrieveTimestampsRequest.getSubjectIDs().size() <= 0)
            {
                // For general validation errors, the reference is the 1-based position the error
                // will take in the list. With two errors already present, errors.size() + 1 gives
                // "3".
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_DATA, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
            }
            else
            {
                // More than 10 subject IDs is reported once, with 0 and 10 as message parameters.
                // The loop below still checks every ID, so 12 IDs with one bad INSZ give two
                // errors.
                if (retrieveTimestampsRequest.getSubjectIDs().size() > 10)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_SUBJECTID_COUNT, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1), java.lang.Integer.valueOf(0), java.lang.Integer.valueOf(10)));
                }
                Iterator subjectIds = retrieveTimestampsRequest.getSubjectIDs().iterator();
                while (subjectIds.hasNext())
                {
                    string subjectId = (string)subjectIds.next();
                    // Each null or invalid ID gets its own error, with the ID itself as a
                    // subject-SSIN reference. A null ID therefore produces an error with a null
                    // reference.
                    if (subjectId == null || !INSZUtils.isValidINSZ(subjectId))
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_INSZ, ReferenceType.subjectSsinType, subjectId));
                    }
                }
                // Person and organization information must be absent from this request. Their
                // presence is reported, not ignored.
                if (retrieveTimestampsRequest.getPersonInformation() != null)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_PERSON_INFORMATION_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                if (retrieveTimestampsRequest.getOrganizationInformation() != null)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_ORGANIZATION_INFORMATION_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
            }
            return errors;
        }

        /// <summary>
        /// Validates a fetch request. After the null check, all checks run independently, so one
        /// request can collect several errors. The subject ID must be a valid INSZ, version,
        /// break-the-glass, search criteria, person information and organization information must
        /// all be absent, and business data must be requested.
        /// </summary>
        public static List validate(FetchDataEntriesRequest getMedicationEntries)
        {
            ArrayList errors = new ArrayList();
            if (getMedicationEntries == null)
            {
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_DATA, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
            }
            else
            {
                string subjectId = getMedicationEntries.getSubjectID();
                // A blank subject gives NO_INSZ. The next check only runs for non-blank values, so
                // a subject is never reported as both missing and invalid.
                if (StringUtils.isBlank(java.lang.CharSequence.Cast(subjectId)))
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_INSZ, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                if (StringUtils.isNotBlank(java.lang.CharSequence.Cast(subjectId)) && !INSZUtils.isValidINSZ(subjectId))
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_INSZ, ReferenceType.subjectSsinType, subjectId));
                }
                if (getMedicationEntries.getVersion() != null)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_VERSION_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                if (getMedicationEntries.getBreakTheGlass() != null)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_BREAK_THE_GLASS_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                if (!getMedicationEntries.includeBusinessData())
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_REQUEST_NO_BUSINESSDATA, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                if (getMedicationEntries.getSearchCriteria() != null)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_SEARCHCRITERIA_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                if (getMedicationEntries.getPersonInformation() != null)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_PERSON_INFORMATION_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                if (getMedicationEntries.getOrganizationInformation() != null)
                {
                    errors.add(createError(MSStatusCode.MEDICATION_SCHEME_ORGANIZATION_INFORMATION_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                }
                // Pagination is optional. When present, its index must be at least 1, its URI must
                // be a read-all URI, and that URI must name the same subject as the request.
                if (getMedicationEntries.getPagination() != null)
                {
                    if (getMedicationEntries.getPagination().getPaginationIndex() <= 0)
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_PAGINATION_INDEX, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                    }
                    DataEntryURI dataEntryURI = new DataEntryURI(getMedicationEntries.getPagination().getUri());
                    if (!dataEntryURI.isReadAllURI())
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_FETCH_DATA_URI, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                    }
                    // The subject comparison is skipped when the request subject is blank, because
                    // that case already produced NO_INSZ.
                    if (StringUtils.isNotBlank(java.lang.CharSequence.Cast(subjectId)) && !subjectId.Equals(dataEntryURI.getSubjectId()))
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_SUBJECT_ID_MISMATCH, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                    }
                }
            }
            return errors;
        }

        /// <summary>
        /// Validates a store request, first at request level and then for each data entry. Errors
        /// about an entry carry its reference as a correlation-id reference, so callers can match
        /// errors to entries.
        /// </summary>
        public static List validate(StoreDataEntriesRequest storeDataEntriesRequest)
        {
            ArrayList errors = new ArrayList();

            if (storeDataEntriesRequest == null)
            {
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_DATA, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                // Returns early because every later check reads fields of the request.
                return errors;
            }

            string subjectId = storeDataEntriesRequest.getSubjectID();
            if (StringUtils.isBlank(java.lang.CharSequence.Cast(subjectId)))
            {
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_INSZ, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
            }
            if (StringUtils.isNotBlank(java.lang.CharSequence.Cast(subjectId)) && !INSZUtils.isValidINSZ(subjectId))
            {
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_INSZ, ReferenceType.subjectSsinType, subjectId));
            }
            if (storeDataEntriesRequest.getPersonInformation() != null)
            {
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_PERSON_INFORMATION_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
            }
            if (storeDataEntriesRequest.getOrganizationInformation() != null)
            {
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_ORGANIZATION_INFORMATION_SPECIFIED, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
            }
            // An empty or null entry list is reported once, and no per-entry checks run.
            if (CollectionUtils.isEmpty(storeDataEntriesRequest.getDataEntries()))
            {
                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_DATAENTRIES, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
            }
            else
            {
                // Both flags make their error appear at most once per request, however many
                // entries break the rule.
                bool noDataEntryReferenceError = false;
                // Every entry's node version is compared with the first entry's, including when
                // that first entry has a blank reference. Null matches only null: versions null,
                // null, 3 raise MULTIPLE_NODE_VERSIONS at the third entry.
                java.lang.Integer firstNodeVersion = ((DataEntry)storeDataEntriesRequest.getDataEntries().get(0)).getNodeVersion();
                bool multipleNodeVersionsError = false;
                Iterator dataEntries = storeDataEntriesRequest.getDataEntries().iterator();
                while (dataEntries.hasNext())
                {
                    DataEntry dataEntry = (DataEntry)dataEntries.next();
                    if (StringUtils.isBlank(java.lang.CharSequence.Cast(dataEntry.getReference())))
                    {
                        if (!noDataEntryReferenceError)
                        {
                            errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_DATA_ENTRY_REFERENCE, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                            noDataEntryReferenceError = true;
                        }
                        // An entry without a reference gets no further checks, because per-entry
                        // errors use the reference to identify the entry.
                        continue;
                    }

                    if (!multipleNodeVersionsError)
                    {
                        if (firstNodeVersion == null && dataEntry.getNodeVersion() != null || firstNodeVersion != null && !firstNodeVersion.Equals(dataEntry.getNodeVersion()))
                        {
                            errors.add(createError(MSStatusCode.MEDICATION_SCHEME_MULTIPLE_NODE_VERSIONS, ReferenceType.validationErrorType, java.lang.Integer.toString(errors.size() + 1)));
                            multipleNodeVersionsError = true;
                        }
                    }

                    Map metadata = dataEntry.getMetadata();

                    if (!metadata.containsKey(AVAILABILITY_STATUS_KEY))
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_AVAILABILITY_STATUS, ReferenceType.correlationIdType, dataEntry.getReference()));
                    }
                    else if (!EnumUtils.isValidEnum(ikvm.@internal.ClassLiteral<AvailabilityStatus>.Value, ((string)metadata.get(AVAILABILITY_STATUS_KEY)).ToUpper()))
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_AVAILABILITY_STATUS, ReferenceType.correlationIdType, dataEntry.getReference(), EnumUtils.getEnumList(ikvm.@internal.ClassLiteral<AvailabilityStatus>.Value)));
                    }

                    Source source = null;
                    // Null or zero-length business data is reported, and the entry's source stays
                    // null. Parse failures are logged inside parseDocument and become
                    // UNPARSEABLE_BUSINESSDATA here.
                    if (dataEntry.getBusinessData() == null || dataEntry.getBusinessData().Length == 0)
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_BUSINESSDATA, ReferenceType.correlationIdType, dataEntry.getReference()));
                    }
                    else
                    {
                        source = parseDocument(dataEntry.getBusinessData());
                        if (source == null)
                        {
                            errors.add(createError(MSStatusCode.MEDICATION_SCHEME_UNPARSEABLE_BUSINESSDATA, ReferenceType.correlationIdType, dataEntry.getReference()));
                        }
                    }

                    FormatCode formatCode = null;
                    if (!metadata.containsKey(FORMAT_CODE_KEY))
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_NO_FORMAT_CODE, ReferenceType.correlationIdType, dataEntry.getReference()));
                    }
                    else
                    {
                        try
                        {
                            formatCode = FormatCode.valueOf(((string)metadata.get(FORMAT_CODE_KEY)).ToUpper());
                        }
                        catch (System.Exception)
                        {
                            errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_FORMAT_CODE, ReferenceType.correlationIdType, dataEntry.getReference(), EnumUtils.getEnumList(ikvm.@internal.ClassLiteral<FormatCode>.Value)));
                        }
                    }

                    // Schema validation needs both a parsed document and a known format code. If
                    // either is missing, an error for it has already been added, and this step is
                    // skipped.
                    if (formatCode != null && source != null)
                    {
                        try
                        {
                            Iterator results = MedicationSchemeValidator.validateMedicationScheme(source, formatCode).iterator();
                            while (results.hasNext())
                            {
                                string error = (string)results.next();
                                // Each message string from the validator becomes a separate
                                // INVALID_BUSINESSDATA error, with that string as the message
                                // parameter.
                                errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_BUSINESSDATA, ReferenceType.correlationIdType, dataEntry.getReference(), error));
                            }
                        }
                        catch (ValidatorException e)
                        {
                            // A validator failure stops the whole validation. Errors collected so
                            // far are not returned; the exception propagates instead.
                            throw new IntegrationModuleException(e.getMessage(), e.getCause());
                        }
                    }

                    DataEntryURI dataEntryURI = new DataEntryURI(dataEntry.getDataEntryURI());
                    // A store URI must be a create or an update URI. The subject match against the
                    // request is only checked for such URIs and only when the request subject is
                    // not blank.
                    if ((!dataEntryURI.isCreateURI() && !dataEntryURI.isUpdateURI()))
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_INVALID_STORE_DATA_URI, ReferenceType.correlationIdType, dataEntry.getReference()));
                    }
                    else if (StringUtils.isNotBlank(java.lang.CharSequence.Cast(subjectId)) && !subjectId.Equals(dataEntryURI.getSubjectId()))
                    {
                        errors.add(createError(MSStatusCode.MEDICATION_SCHEME_SUBJECT_ID_MISMATCH, ReferenceType.correlationIdType, dataEntry.getReference()));
                    }
                }
            }

            return errors;
        }

        /// <summary>
        /// Builds an Error from the code's numeric code, the message resolved from the code and
        /// parameters, the reference type's enum name, and the reference string.
        /// </summary>
        private static Error createError(MSStatusCode code, ReferenceType type, string reference, params object[] parameters)
        {
            return new Error(code.getCode(), MSStatusResolver.getStatusMessage(code, parameters), type.name(), reference);
        }

        /// <summary>
        /// Parses raw bytes into a DOM and wraps it in a DOMSource. Read or parse failures are
        /// logged at error level and return null, which the caller turns into a validation error.
        /// Other exceptions are not caught here.
        /// </summary>
        private static Source parseDocument(byte[] businessData)
        {
            ByteArrayInputStream stream = null;
            try
            {
                stream = new ByteArrayInputStream(businessData);
                return new DOMSource(getSourceParser().parse(stream));
            }
            catch (IOException e)
            {
                if (LOG.isEnabledFor(Level.ERROR))
                {
                    LOG.error("Failed to read input file", e);
                }
            }
            catch (SAXException e)
            {
                if (LOG.isEnabledFor(Level.ERROR))
                {
                    LOG.error("Failed to parse input file to w3c structure", e);
                }
            }
            finally
            {
                // The stream is closed in every case, including when parsing fails.
                IOUtils.closeQuietly(stream);
            }

            return null;
        }

        /// <summary>
        /// Creates the calling thread's parser on first use and reuses it afterwards. Because the
        /// field is per-thread, each thread builds its own instance once.
        /// </summary>
        private static DocumentBuilder getSourceParser()
        {
            if (sourceParser == null)
            {
                try
                {
                    DocumentBuilderFactory factory = DocumentBuilderFactory.newInstance();
                    // Namespace awareness keeps element namespaces in the parsed DOM that goes to
                    // the scheme validator.
                    factory.setNamespaceAware(true);
                    // These three features turn off external general entities, external parameter
                    // entities and loading of external DTDs. Parsing then does not read resources
                    // outside the supplied bytes.
                    factory.setFeature("http://xml.org/sax/features/external-general-entities", false);
                    factory.setFeature("http://xml.org/sax/features/external-parameter-entities", false);
                    factory.setFeature("http://apache.org/xml/features/nonvalidating/load-external-dtd", false);
                    sourceParser = factory.newDocumentBuilder();
                }
                catch (ParserConfigurationException e)
                {
                    // setFeature also throws ParserConfigurationException when the XML
                    // implementation does not support a feature, so that case ends here too. The
                    // field stays null, and the next call tries the setup again.
                    throw new IntegrationModuleException("XML/XSD parser could not be set up.", e);
                }
            }

            return sourceParser;
        }
    }
}
