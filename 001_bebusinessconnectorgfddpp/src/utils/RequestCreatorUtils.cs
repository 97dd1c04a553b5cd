/*
 * Builds the XML request payloads and authorization structures that the connector sends for
 * patient data queries. Each GetData-style builder fills a GetDataRequestParameters with a
 * requestor from createRequestor, a data type string and one data-specific parameter block. It
 * then logs the object as created and marshals it to an XML string. The authorization builders
 * come in two parallel families, one for the tipsystem service types and one for the pcdh types.
 * When a patient signature is requested, they call the signature methods, which take the national
 * number and key pair either from configuration plus the supplied EncryptionUtils or from the eID
 * card through initNiss and BeIDCredential. The only shared state is the static logger and
 * JaxContextCentralizer, both set once in the static constructor.
 */
using be.cyrevia.gfddpp.common.constants;
using be.cyrevia.gfddpp.common.exceptions;
using be.cyrevia.gfddpp.common.log;
using be.cyrevia.gfddpp.common.status;
using be.cyrevia.gfddpp.common.utils;
using be.cyrevia.gfddpp.domain;
using be.cyrevia.standards.gfddpp.constants.request;
using be.cyrevia.standards.gfddpp.patient.signature;
using be.cyrevia.standards.gfddpp.request;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using be.business.connector.gfddpp.domain;
using be.ehealth.technicalconnector.beid;
using be.ehealth.technicalconnector.exception;
using be.ehealth.technicalconnector.service.sts.security;
using be.ehealth.technicalconnector.service.sts.security.impl;
using org.apache.commons.codec.binary;
using org.apache.commons.io;
using org.apache.commons.lang;
using org.apache.log4j;
using PrivateKey = java.security.PrivateKey;
using PublicKey = java.security.PublicKey;
using DatatypeConfigurationException = javax.xml.datatype.DatatypeConfigurationException;
using DatatypeFactory = javax.xml.datatype.DatatypeFactory;
using XMLGregorianCalendar = javax.xml.datatype.XMLGregorianCalendar;
using Calendar = java.util.Calendar;
using GregorianCalendar = java.util.GregorianCalendar;
using DateFormat = java.text.DateFormat;
using Integer = java.lang.Integer;
using List = java.util.List;
using SimpleDateFormat = java.text.SimpleDateFormat;
using StringBuilder = java.lang.StringBuilder;
using String = java.lang.String;
using Throwable = java.lang.Throwable;

namespace be.business.connector.gfddpp.utils;

/// <summary>
/// Every member is static and no request data is kept between calls. Each builder starts from new
/// objects and returns a finished value.
/// </summary>
public class RequestCreatorUtils
{
	/// <summary>
	/// Used only by the two signature methods, for debug tracing and for logging marshalling
	/// errors.
	/// </summary>
	private static readonly Logger LOG;
	/// <summary>
	/// Turns PatientSignature objects into XML inside the signature methods. createGetDataParams
	/// calls JaxContextCentralizer.getInstance() itself instead of reading this field.
	/// </summary>
	private static JaxContextCentralizer jaxContextCentralizer;

	/// <summary>
	/// Runs once before the first static member is used, so both fields are assigned before any
	/// builder or signature method runs.
	/// </summary>
	static RequestCreatorUtils()
	{
		RequestCreatorUtils.LOG = Logger.getLogger(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(RequestCreatorUtils).TypeHandle));
		RequestCreatorUtils.jaxContextCentralizer = JaxContextCentralizer.getInstance();
	}

	/// <summary>
	/// Builds a timestamps query for several patients at once. The subjectIds are appended to the
	/// patient INSS list in their given order, and no single patient element is set. An empty list
	/// gives a request with no patient numbers. The XML is produced before returning, so later
	/// changes to subjectIds do not affect the result.
	/// </summary>
	public static string createRequestMedicationSchemeTimestamps(string requestorId, string requestorType, List subjectIds, string clientMessageId)
	{
		// A new helper per call, bound to the GetDataRequestParameters class. Its marsh call turns
		// the finished object into the returned XML string.
		MarshallerHelper marshallerHelper = new MarshallerHelper(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(object).TypeHandle), global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(GetDataRequestParameters).TypeHandle));
		GetDataRequestParameters getDataRequestParameters = new GetDataRequestParameters();
		getDataRequestParameters.setRequestor(RequestCreatorUtils.createRequestor(requestorId, requestorType));
		getDataRequestParameters.setDataType(SupportedDataTypes.MEDICATION_SCHEME_TIMESTAMPS.getName());
		DataSpecificParametersMedicationSchemeTimestamps dataSpecificParametersMedicationSchemeTimestamps = new DataSpecificParametersMedicationSchemeTimestamps();
		// isBlank skips null, empty and whitespace-only IDs alike, so the element is left out
		// rather than sent empty.
		if (!StringUtils.isBlank(clientMessageId))
		{
			dataSpecificParametersMedicationSchemeTimestamps.setClientMessageId(clientMessageId);
		}
		dataSpecificParametersMedicationSchemeTimestamps.getPatientINSS().addAll(subjectIds);
		getDataRequestParameters.setDataSpecificParametersMedicationSchemeTimestamps(dataSpecificParametersMedicationSchemeTimestamps);
		LogsGetDataParameters.logs(getDataRequestParameters, LogsGetDataParameters.IntermediateMessage.REQUEST_CREATED, global::be.cyrevia.gfddpp.common.utils.Operation.MEDICATIONSCHEME_GET_TIMESTAMPS);
		return marshallerHelper.marsh(getDataRequestParameters);
	}

	/// <summary>
	/// Requests the entries of a single patient's medication scheme for one page. The patient
	/// number is always typed as INSS, and paginationIndex is passed through without any range
	/// check, so the caller decides which page is fetched.
	/// </summary>
	public static string createRequestMedicationSchemeEntries(string requestorId, string requestorType, string patientId, int paginationIndex, string clientMessageId)
	{
		MarshallerHelper marshallerHelper = new MarshallerHelper(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(object).TypeHandle), global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(GetDataRequestParameters).TypeHandle));
		GetDataRequestParameters getDataRequestParameters = new GetDataRequestParameters();
		getDataRequestParameters.setRequestor(RequestCreatorUtils.createRequestor(requestorId, requestorType));
		getDataRequestParameters.setPatient(RequestCreatorUtils.createPatientType(patientId, PersonIdType.INSS.name()));
		getDataRequestParameters.setDataType(SupportedDataTypes.MEDICATION_SCHEME_ENTRIES.getName());
		DataSpecificParametersMedicationSchemeEntries dataSpecificParametersMedicationSchemeEntries = new DataSpecificParametersMedicationSchemeEntries();
		if (!StringUtils.isBlank(clientMessageId))
		{
			dataSpecificParametersMedicationSchemeEntries.setClientMessageId(clientMessageId);
		}
		dataSpecificParametersMedicationSchemeEntries.setPaginationIndex(paginationIndex);
		getDataRequestParameters.setDataSpecificParametersMedicationSchemeEntries(dataSpecificParametersMedicationSchemeEntries);
		LogsGetDataParameters.logs(getDataRequestParameters, LogsGetDataParameters.IntermediateMessage.REQUEST_CREATED, global::be.cyrevia.gfddpp.common.utils.Operation.MEDICATIONSCHEME_GET_ENTRIES);
		return marshallerHelper.marsh(getDataRequestParameters);
	}

	/// <summary>
	/// Also used by createRequestMedicationSchemeEntries. Both values are stored exactly as given,
	/// with no trimming or validation.
	/// </summary>
	public static PatientType createPatientType(string patientId, string patientIdType)
	{
		be.cyrevia.standards.gfddpp.request.ObjectFactory objectFactory = new be.cyrevia.standards.gfddpp.request.ObjectFactory();
		PatientType patientType = objectFactory.createPatientType();
		patientType.setPatientId(patientId);
		patientType.setPatientIdType(patientIdType);
		return patientType;
	}

	/// <summary>
	/// Unlike the scheme builders, the data type here is a literal string. A Motivation is always
	/// attached, even when both motivationType and motivationText are null. The patient object is
	/// used as passed in.
	/// </summary>
	public static string createRequestPharmacyDetails(string requestorId, string requestorType, PatientType patient, string dGuid, string motivationType, string motivationText)
	{
		MarshallerHelper marshallerHelper = new MarshallerHelper(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(object).TypeHandle), global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(GetDataRequestParameters).TypeHandle));
		GetDataRequestParameters getDataRequestParameters = new GetDataRequestParameters();
		getDataRequestParameters.setPatient(patient);
		getDataRequestParameters.setRequestor(RequestCreatorUtils.createRequestor(requestorId, requestorType));
		getDataRequestParameters.setDataType("pharmacydetails");
		DataSpecificParametersPharmacyDetails dataSpecificParametersPharmacyDetails = new DataSpecificParametersPharmacyDetails();
		dataSpecificParametersPharmacyDetails.setDGuid(dGuid);
		Motivation motivation = new Motivation();
		motivation.setMotivationtext(motivationText);
		motivation.setMotivationtype(motivationType);
		dataSpecificParametersPharmacyDetails.setMotivation(motivation);
		getDataRequestParameters.setDataSpecificParametersPharmacyDetails(dataSpecificParametersPharmacyDetails);
		LogsGetDataParameters.logs(getDataRequestParameters, LogsGetDataParameters.IntermediateMessage.REQUEST_CREATED, global::be.cyrevia.gfddpp.common.utils.Operation.GETPHARMACYDETAILS);
		return marshallerHelper.marsh(getDataRequestParameters);
	}

	/// <summary>
	/// The consent element is always present, and it comes from createPCDHPatientConsent, whose
	/// flag is fixed to false. The therapeutic relationship element is added only when a real true
	/// or false value is supplied.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.pcdh.AuthorizationParametersType createPCDHAuthorizationParameters(bool requestPatientSignature, ThreeStateBoolean therapeuticRelationShip, string dGuid, string patientid, EncryptionUtils encryptionUtils)
	{
		be.ehealth.cyrevia.gfddpp.services.pcdh.AuthorizationParametersType authorizationParametersType = new be.ehealth.cyrevia.gfddpp.services.pcdh.AuthorizationParametersType();
		authorizationParametersType.setPatientConsent(RequestCreatorUtils.createPCDHPatientConsent(requestPatientSignature, dGuid, patientid, encryptionUtils));
		// Skipping a null flag or one with no value keeps createPCDHTherapeuticalRelationShip from
		// unboxing a missing value. Such a flag simply leaves the element out of the request.
		if (therapeuticRelationShip != null && therapeuticRelationShip.getBooleanValue() != null)
		{
			authorizationParametersType.setTherapeuticalRelationShip(RequestCreatorUtils.createPCDHTherapeuticalRelationShip(therapeuticRelationShip));
		}
		return authorizationParametersType;
	}

	/// <summary>
	/// General data query. range picks the date window: the exact names FULL and DEFAULT are passed
	/// on as they are, and any other value is parsed as a custom start-end pair. Unlike the other
	/// builders, the result is marshalled through JaxContextCentralizer.toXml rather than a
	/// MarshallerHelper.
	/// </summary>
	public static string createGetDataParams(PatientType patient, string requestorId, string requestorType, bool excludeOwnData, string range, string dataType)
	{
		GetDataRequestParameters getDataRequestParameters = new GetDataRequestParameters();
		getDataRequestParameters.setPatient(patient);
		getDataRequestParameters.setRequestor(RequestCreatorUtils.createRequestor(requestorId, requestorType));
		// The data type is lower-cased, so "ABC" is sent as "abc". A null dataType leaves the
		// element unset.
		if (dataType != null)
		{
			getDataRequestParameters.setDataType(String.instancehelper_toLowerCase(dataType));
		}
		DataSpecificParametersGetData dataSpecificParametersGetData = new DataSpecificParametersGetData();
		dataSpecificParametersGetData.setExcludeOwnData(excludeOwnData);
		DatatypeFactory datatypeFactory = DatatypeFactory.newInstance();
		GregorianCalendar gregorianCalendar = new GregorianCalendar();
		// StringUtils.equals is null-safe and case-sensitive. A lower-case "full" therefore does
		// not match and ends up in the custom branch.
		if (StringUtils.equals(range, DateRangeTypes.FULL.name()))
		{
			dataSpecificParametersGetData.setDateRangeType(DateRangeTypes.FULL.name());
		}
		else if (StringUtils.equals(range, DateRangeTypes.DEFAULT.name()))
		{
			dataSpecificParametersGetData.setDateRangeType(DateRangeTypes.DEFAULT.name());
		}
		else
		{
			dataSpecificParametersGetData.setDateRangeType(DateRangeTypes.CUSTOM.name());
			// A custom range is expected as two yyyyMMdd values joined by a hyphen, with dates[0]
			// as the start and dates[1] as the end. A value with no hyphen leaves a single
			// element, so reading dates[1] throws. Parts that are too short or not numeric make
			// substring or parseInt throw.
			string[] dates = String.instancehelper_split(range, "-");
			// Characters 0 to 3 give the year, 4 to 5 the month and 6 onward the day. One is taken
			// from the month because Calendar months count from zero, so "03" becomes 2. set(year,
			// month, day) leaves the time fields untouched, so the date keeps the time of day at
			// which the calendar was created.
			gregorianCalendar.set(Integer.parseInt(String.instancehelper_substring(dates[0], 0, 4)), Integer.parseInt(String.instancehelper_substring(dates[0], 4, 6)) - 1, Integer.parseInt(String.instancehelper_substring(dates[0], 6)));
			dataSpecificParametersGetData.setStartDate(datatypeFactory.newXMLGregorianCalendar(gregorianCalendar));
			// The same calendar is reused for the end date, after the start date has already been
			// converted into its own XMLGregorianCalendar.
			gregorianCalendar.set(Integer.parseInt(String.instancehelper_substring(dates[1], 0, 4)), Integer.parseInt(String.instancehelper_substring(dates[1], 4, 6)) - 1, Integer.parseInt(String.instancehelper_substring(dates[1], 6)));
			dataSpecificParametersGetData.setEndDate(datatypeFactory.newXMLGregorianCalendar(gregorianCalendar));
		}
		getDataRequestParameters.setDataSpecificParametersGetData(dataSpecificParametersGetData);
		LogsGetDataParameters.logs(getDataRequestParameters, LogsGetDataParameters.IntermediateMessage.REQUEST_CREATED, global::be.cyrevia.gfddpp.common.utils.Operation.GETDATA);
		return JaxContextCentralizer.getInstance().toXml(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(GetDataRequestParameters).TypeHandle), getDataRequestParameters);
	}

	/// <summary>
	/// Asks which data types are available for the patient. The data-specific block is attached
	/// empty, because this query has no parameters of its own.
	/// </summary>
	public static string createGetDataTypesParams(PatientType patient, string requestorId, string requestorType)
	{
		MarshallerHelper marshallerHelper = new MarshallerHelper(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(object).TypeHandle), global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(GetDataRequestParameters).TypeHandle));
		GetDataRequestParameters getDataRequestParameters = new GetDataRequestParameters();
		getDataRequestParameters.setPatient(patient);
		getDataRequestParameters.setRequestor(RequestCreatorUtils.createRequestor(requestorId, requestorType));
		getDataRequestParameters.setDataType("dataTypes");
		DataSpecificParametersGetDataTypes dataSpecificParametersGetDataTypes = new DataSpecificParametersGetDataTypes();
		getDataRequestParameters.setDataSpecificParametersGetDataTypes(dataSpecificParametersGetDataTypes);
		LogsGetDataParameters.logs(getDataRequestParameters, LogsGetDataParameters.IntermediateMessage.REQUEST_CREATED, global::be.cyrevia.gfddpp.common.utils.Operation.GETDATATYPES);
		return marshallerHelper.marsh(getDataRequestParameters);
	}

	/// <summary>
	/// Status query by sGuid, dGuid, or both. Either identifier may be omitted. This is the only
	/// builder here that sets a version on the request.
	/// </summary>
	public static string createRequestGetStatus(string requestorId, string requestorType, string sGuid, string dGuid)
	{
		MarshallerHelper marshallerHelper = new MarshallerHelper(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(object).TypeHandle), global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(GetDataRequestParameters).TypeHandle));
		GetDataRequestParameters getDataRequestParameters = new GetDataRequestParameters();
		getDataRequestParameters.setRequestor(RequestCreatorUtils.createRequestor(requestorId, requestorType));
		getDataRequestParameters.setDataType("StatusMessage");
		DataSpecificParametersGetStatus dataSpecificParametersGetStatus = new DataSpecificParametersGetStatus();
		// Unlike the isBlank checks elsewhere, isEmpty lets a whitespace-only value through, so "
		// " would be sent as an identifier.
		if (!StringUtils.isEmpty(sGuid))
		{
			dataSpecificParametersGetStatus.setSGUID(sGuid);
		}
		if (!StringUtils.isEmpty(dGuid))
		{
			dataSpecificParametersGetStatus.setDGUID(dGuid);
		}
		getDataRequestParameters.setVersion("1.0");
		getDataRequestParameters.setDataSpecificParametersGetStatus(dataSpecificParametersGetStatus);
		LogsGetDataParameters.logs(getDataRequestParameters, LogsGetDataParameters.IntermediateMessage.REQUEST_CREATED, global::be.cyrevia.gfddpp.common.utils.Operation.GETSTATUS);
		return marshallerHelper.marsh(getDataRequestParameters);
	}

	/// <summary>
	/// The consent flag is set only when patientConsent holds a value; otherwise it stays unset,
	/// whereas the pcdh variant always sends false. A signature is added only on request, and
	/// createPatientSignature throws if the signer's number differs from patientid.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientConsentType createPatientConsent(bool requestPatientSignature, ThreeStateBoolean patientConsent, string patientid, EncryptionUtils encryptionUtils)
	{
		be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientConsentType patientConsentType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientConsentType();
		if (patientConsent != null && patientConsent.getBooleanValue() != null)
		{
			patientConsentType.setPatientConsentFlag(patientConsent.getBooleanValue());
		}
		if (requestPatientSignature)
		{
			patientConsentType.setPatientSignature(RequestCreatorUtils.createPatientSignature(patientid, encryptionUtils));
		}
		return patientConsentType;
	}

	/// <summary>
	/// Precondition: both the flag and its boolean value must be non-null, because the value is
	/// unboxed directly. createAuthorizationParameters checks this before calling.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.tipsystem.TherapeuticalRelationShipType createTherapeuticalRelationShip(ThreeStateBoolean therapeuticalRelationShipTypeFlag)
	{
		be.ehealth.cyrevia.gfddpp.services.tipsystem.TherapeuticalRelationShipType therapeuticalRelationShipType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.TherapeuticalRelationShipType();
		therapeuticalRelationShipType.setTherapeuticalRelationShipFlag(therapeuticalRelationShipTypeFlag.getBooleanValue().booleanValue());
		return therapeuticalRelationShipType;
	}

	/// <summary>
	/// The consent flag is always false, whatever the inputs. When a signature is requested, dGuid
	/// is passed on, and it decides what text is signed.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.pcdh.PatientConsentType createPCDHPatientConsent(bool requestPatientSignature, string dGuid, string patientid, EncryptionUtils encryptionUtils)
	{
		be.ehealth.cyrevia.gfddpp.services.pcdh.PatientConsentType patientConsentType = new be.ehealth.cyrevia.gfddpp.services.pcdh.PatientConsentType();
		patientConsentType.setPatientConsentFlag(global::java.lang.Boolean.valueOf(false));
		if (requestPatientSignature)
		{
			patientConsentType.setPatientSignature(RequestCreatorUtils.createPCDHPatientSignature(dGuid, patientid, encryptionUtils));
		}
		return patientConsentType;
	}

	/// <summary>
	/// Same precondition as the tipsystem version: a non-null flag holding a value.
	/// createPCDHAuthorizationParameters checks this before calling.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.pcdh.TherapeuticalRelationShipType createPCDHTherapeuticalRelationShip(ThreeStateBoolean therapeuticalRelationShipTypeFlag)
	{
		be.ehealth.cyrevia.gfddpp.services.pcdh.TherapeuticalRelationShipType therapeuticalRelationShipType = new be.ehealth.cyrevia.gfddpp.services.pcdh.TherapeuticalRelationShipType();
		therapeuticalRelationShipType.setTherapeuticalRelationShipFlag(therapeuticalRelationShipTypeFlag.getBooleanValue().booleanValue());
		return therapeuticalRelationShipType;
	}

	/// <summary>
	/// Signs a patient statement for the pcdh service in five steps. It takes the current time,
	/// gets a national number and key pair from configuration or from the card, and checks that
	/// number against patientid. It then signs either "dGuid;yyyyMMdd" or "niss;yyyyMMdd". Finally,
	/// it wraps the signature with the public key as XML bytes.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.pcdh.PatientSignatureType createPCDHPatientSignature(string dGuid, string patientid, EncryptionUtils encryptionUtils)
	{
		RequestCreatorUtils.LOG.debug(new StringBuilder().append("********** Create strong patient signature for patient: ").append(patientid).append(" *************").toString());
		be.ehealth.cyrevia.gfddpp.services.pcdh.PatientSignatureType patientSignatureType = new be.ehealth.cyrevia.gfddpp.services.pcdh.PatientSignatureType();
		XMLGregorianCalendar currentXmlGregorianCalendar = RequestCreatorUtils.createCurrentXmlGregorianCalendar();
		// This single calendar value is both stored as the DateTime and formatted into the signed
		// text, so the two always refer to the same day.
		patientSignatureType.setDateTime(currentXmlGregorianCalendar);
		SimpleDateFormat simpleDateFormat = new SimpleDateFormat("yyyyMMdd");
		PrivateKey privateKey = null;
		PublicKey publicKey = null;
		string niss;
		// The configured path is taken only when both properties exist, the enable value is
		// exactly "true", and the niss value is non-empty. The comparison is case-sensitive, so
		// "TRUE" falls through to the card path. In this path the keys come from encryptionUtils.
		if (PropertyHandler.getInstance().hasProperty("patientsignature.mock.enable") && PropertyHandler.getInstance().hasProperty("patientsignature.mock.niss") && !StringUtils.isEmpty(PropertyHandler.getInstance().getProperty("patientsignature.mock.enable")) && String.instancehelper_equals(PropertyHandler.getInstance().getProperty("patientsignature.mock.enable"), "true") && !StringUtils.isEmpty(PropertyHandler.getInstance().getProperty("patientsignature.mock.niss")))
		{
			publicKey = encryptionUtils.getPublicKey();
			privateKey = encryptionUtils.getPrivateKey();
			niss = PropertyHandler.getInstance().getProperty("patientsignature.mock.niss");
		}
		else
		{
			// Otherwise the national number is read from the inserted card, and that number's
			// "Signature" credential supplies the key pair. A TechnicalConnectorException goes to
			// Exceptionutils.errorHandler.
			niss = RequestCreatorUtils.initNiss();
			try
			{
				BeIDCredential credential = BeIDCredential.getInstance(niss, "Signature");
				privateKey = credential.getPrivateKey();
				publicKey = credential.getPublicKey();
			}
			catch (TechnicalConnectorException ex)
			{
				Exceptionutils.errorHandler(ex);
			}
		}
		// Signing is refused unless the signer's number equals patientid. Only patientid is
		// trimmed, so " 123 " matches a niss of "123", but a niss containing spaces would not
		// match.
		if (!String.instancehelper_equals(niss, String.instancehelper_trim(patientid)))
		{
			throw new IntegrationModuleException(I18nHelper.getLabel("validation.patient.signature.not.equal", new object[]
			{
				patientid
			}));
		}
		string formattedDate = simpleDateFormat.format(currentXmlGregorianCalendar.toGregorianCalendar().getTime());
		string content;
		// When dGuid is given it replaces the national number in the signed text. For example, a
		// dGuid of "abc" gives "abc;" followed by the eight-digit day.
		if (dGuid == null)
		{
			content = new StringBuilder().append(niss).append(";").append(formattedDate).toString();
		}
		else
		{
			content = new StringBuilder().append(dGuid).append(";").append(formattedDate).toString();
		}
		byte[] encodedSignature;
		try
		{
			// Signed with SHA1withRSA and Base64-encoded. Any exception from signing or encoding
			// is rethrown as IntegrationModuleException under the
			// error.patient.signature.generation label, with the original as the cause.
			encodedSignature = Base64.encodeBase64(SignatureGenerator.sign(content, privateKey, "SHA1withRSA"));
		}
		catch (global::System.Exception ex)
		{
			throw new IntegrationModuleException(I18nHelper.getLabel("error.patient.signature.generation"), ex);
		}
		// The encoded public key travels with the signature in a PatientSignature. That object is
		// marshalled to XML and stored as UTF-8 bytes in the result.
		PatientSignature patientSignature = new PatientSignature();
		patientSignature.setPublickey(publicKey.getEncoded());
		patientSignature.setSignature(encodedSignature);
		try
		{
			patientSignatureType.setSignature(String.instancehelper_getBytes(RequestCreatorUtils.jaxContextCentralizer.toXml(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(PatientSignature).TypeHandle), patientSignature), Charsets.UTF_8));
		}
		catch (GFDDPPException ex)
		{
			ex.printStackTrace();
			// The exception's status code and placeholders are resolved into a localized message
			// for the new IntegrationModuleException.
			throw new IntegrationModuleException(StatusResolver.resolveMessage(StatusResolver.getLocalResourceBundle(), ex.getStatusCode(), ex.getPlaceHolders()), ex);
		}
		RequestCreatorUtils.LOG.debug("********** Strong patient signature created *************");
		return patientSignatureType;
	}

	/// <summary>
	/// Same steps as createPCDHPatientSignature, except that the signed text is always
	/// "niss;yyyyMMdd" and no dGuid is involved.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientSignatureType createPatientSignature(string patientid, EncryptionUtils encryptionUtils)
	{
		RequestCreatorUtils.LOG.debug(new StringBuilder().append("********** Create strong patient signature for patient: ").append(patientid).append(" *************").toString());
		be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientSignatureType patientSignatureType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientSignatureType();
		XMLGregorianCalendar currentXmlGregorianCalendar = RequestCreatorUtils.createCurrentXmlGregorianCalendar();
		patientSignatureType.setDateTime(currentXmlGregorianCalendar);
		SimpleDateFormat simpleDateFormat = new SimpleDateFormat("yyyyMMdd");
		PrivateKey privateKey = null;
		PublicKey publicKey = null;
		string niss;
		// Same selection rules as the pcdh version: both properties must be present, the enable
		// value must be exactly "true", and the niss value must be non-empty.
		if (PropertyHandler.getInstance().hasProperty("patientsignature.mock.enable") && PropertyHandler.getInstance().hasProperty("patientsignature.mock.niss") && !StringUtils.isEmpty(PropertyHandler.getInstance().getProperty("patientsignature.mock.enable")) && String.instancehelper_equals(PropertyHandler.getInstance().getProperty("patientsignature.mock.enable"), "true") && !StringUtils.isEmpty(PropertyHandler.getInstance().getProperty("patientsignature.mock.niss")))
		{
			publicKey = encryptionUtils.getPublicKey();
			privateKey = encryptionUtils.getPrivateKey();
			niss = PropertyHandler.getInstance().getProperty("patientsignature.mock.niss");
		}
		else
		{
			niss = RequestCreatorUtils.initNiss();
			try
			{
				BeIDCredential credential = BeIDCredential.getInstance(niss, "Signature");
				privateKey = credential.getPrivateKey();
				publicKey = credential.getPublicKey();
			}
			catch (TechnicalConnectorException ex)
			{
				Exceptionutils.errorHandler(ex);
			}
		}
		// The number from configuration or card must equal patientid after patientid alone is
		// trimmed.
		if (!String.instancehelper_equals(niss, String.instancehelper_trim(patientid)))
		{
			throw new IntegrationModuleException(I18nHelper.getLabel("validation.patient.signature.not.equal", new object[]
			{
				patientid
			}));
		}
		// For a niss of "123" this gives "123;" followed by the eight-digit day, taken from the
		// same moment stored in DateTime.
		string content = new StringBuilder().append(niss).append(";").append(simpleDateFormat.format(currentXmlGregorianCalendar.toGregorianCalendar().getTime())).toString();
		byte[] encodedSignature;
		try
		{
			encodedSignature = Base64.encodeBase64(SignatureGenerator.sign(content, privateKey, "SHA1withRSA"));
		}
		catch (global::System.Exception ex)
		{
			throw new IntegrationModuleException(I18nHelper.getLabel("error.patient.signature.generation"), ex);
		}
		PatientSignature patientSignature = new PatientSignature();
		patientSignature.setPublickey(publicKey.getEncoded());
		patientSignature.setSignature(encodedSignature);
		try
		{
			patientSignatureType.setSignature(String.instancehelper_getBytes(RequestCreatorUtils.jaxContextCentralizer.toXml(global::ikvm.runtime.Util.getClassFromTypeHandle(typeof(PatientSignature).TypeHandle), patientSignature), Charsets.UTF_8));
		}
		catch (GFDDPPException ex)
		{
			// Here the failure is written to LOG with its stack trace before it is rethrown as a
			// localized IntegrationModuleException.
			RequestCreatorUtils.LOG.error("Exception in : createPatientSignature", ex);
			throw new IntegrationModuleException(StatusResolver.resolveMessage(StatusResolver.getLocalResourceBundle(), ex.getStatusCode(), ex.getPlaceHolders()), ex);
		}
		RequestCreatorUtils.LOG.debug("********** Strong patient signature created *************");
		return patientSignatureType;
	}

	/// <summary>
	/// Returns the current moment in the default time zone as an XMLGregorianCalendar. A
	/// DatatypeConfigurationException becomes an IntegrationModuleException with the
	/// error.technical label.
	/// </summary>
	private static XMLGregorianCalendar createCurrentXmlGregorianCalendar()
	{
		GregorianCalendar gregorianCalendar = (GregorianCalendar)Calendar.getInstance();
		XMLGregorianCalendar xmlgregorianCalendar;
		try
		{
			xmlgregorianCalendar = DatatypeFactory.newInstance().newXMLGregorianCalendar(gregorianCalendar);
		}
		catch (DatatypeConfigurationException ex)
		{
			ex.printStackTrace();
			throw new IntegrationModuleException(I18nHelper.getLabel("error.technical"));
		}
		return xmlgregorianCalendar;
	}

	/// <summary>
	/// Reads the national number from the eID card's identity through BeIDInfo. The value is
	/// returned as given and is then compared with the patient id by the signature methods.
	/// </summary>
	private static string initNiss()
	{
		BeIDInfo beIDInfo = null;
		try
		{
			beIDInfo = BeIDInfo.getInstance("test");
		}
		catch (TechnicalConnectorException ex)
		{
			// Both sides are lower-cased, so the check ignores letter case and "eid is NOT
			// present" also matches. This case becomes error.eid.read; any other
			// TechnicalConnectorException is passed to Exceptionutils.errorHandler.
			if (StringUtils.contains(String.instancehelper_toLowerCase(ex.getMessage()), String.instancehelper_toLowerCase("EID is not present")))
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.eid.read"), ex);
			}
			Exceptionutils.errorHandler(ex);
		}
		return beIDInfo.getIdentity().getNationalNumber();
	}

	/// <summary>
	/// Used by every GetDataRequestParameters builder. The id and type are stored exactly as given.
	/// </summary>
	private static be.cyrevia.standards.gfddpp.request.RequestorType createRequestor(string requestorId, string requestorType)
	{
		be.cyrevia.standards.gfddpp.request.RequestorType requestor = new be.cyrevia.standards.gfddpp.request.RequestorType();
		requestor.setRequestorId(requestorId);
		requestor.setRequestorType(requestorType);
		return requestor;
	}

	/// <summary>
	/// Wraps the TIP id, exactly as given, in a routing element for tipsystem calls.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.tipsystem.RoutingParametersType createRoutingParameter(string tipId)
	{
		be.ehealth.cyrevia.gfddpp.services.tipsystem.RoutingParametersType routingParametersType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.RoutingParametersType();
		routingParametersType.setTIPId(tipId);
		return routingParametersType;
	}

	/// <summary>
	/// The consent element is always attached through createPatientConsent, and may carry a
	/// signature. The therapeutic relationship element is added only under the check below.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.tipsystem.AuthorizationParametersType createAuthorizationParameters(bool requestPatientSignature, ThreeStateBoolean patientConsent, ThreeStateBoolean therapeuticalRelationShipTypeFlag, string patientid, EncryptionUtils encryptionUtils)
	{
		be.ehealth.cyrevia.gfddpp.services.tipsystem.AuthorizationParametersType authorizationParametersType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.AuthorizationParametersType();
		authorizationParametersType.setPatientConsent(RequestCreatorUtils.createPatientConsent(requestPatientSignature, patientConsent, patientid, encryptionUtils));
		// Left out when the flag is null or holds no boolean, as createTherapeuticalRelationShip
		// unboxes its boolean value directly.
		if (therapeuticalRelationShipTypeFlag != null && therapeuticalRelationShipTypeFlag.getBooleanValue() != null)
		{
			authorizationParametersType.setTherapeuticalRelationShip(RequestCreatorUtils.createTherapeuticalRelationShip(therapeuticalRelationShipTypeFlag));
		}
		return authorizationParametersType;
	}

	/// <summary>
	/// Revocation sends consent set to false, with no signature and no therapeutic relationship
	/// element, so no card or keys are needed.
	/// </summary>
	public static be.ehealth.cyrevia.gfddpp.services.tipsystem.AuthorizationParametersType createAuthorizationRevokeParameters()
	{
		be.ehealth.cyrevia.gfddpp.services.tipsystem.AuthorizationParametersType authorizationParametersType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.AuthorizationParametersType();
		be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientConsentType patientConsentType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.PatientConsentType();
		patientConsentType.setPatientConsentFlag(global::java.lang.Boolean.valueOf(false));
		authorizationParametersType.setPatientConsent(patientConsentType);
		return authorizationParametersType;
	}
}
