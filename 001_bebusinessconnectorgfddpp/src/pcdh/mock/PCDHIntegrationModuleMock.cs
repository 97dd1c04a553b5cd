/*
 * Stands in for the PCDH integration module by answering calls from configured resources instead
 * of a service. Each file-backed call looks up a property key, loads the resource that property
 * names and unmarshals it as a SingleMessage. getData and getDataTypes validate their inputs,
 * write the caller's patient ID into the message and marshal it back to an XML string. getData
 * also merges any local data it is given. The two medication scheme calls map the first event of
 * the loaded message into a response object. getPharmacyDetails returns a fixed string, and most
 * other arguments are only validated or go unused.
 */
namespace be.business.connector.gfddpp.pcdh.mock
{
	/// <summary>
	/// Replaces the base module's remote calls with canned data while keeping everything else
	/// inherited from PCDHIntegrationModuleImpl.
	/// </summary>
	public class PCDHIntegrationModuleMock : global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl
	{
		/// <summary>
		/// The logger for this class; getData uses it for the consolidation debug line and for
		/// logging validation failures.
		/// </summary>
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Private | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final)]
		private static global::org.apache.log4j.Logger LOG;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::System.Runtime.CompilerServices.SpecialName]
		public static void InitializeMembers()
		{
		}
		
		/// <summary>
		/// Turns the property key into a resource path through getPropertyHandler, then reads that
		/// whole resource into memory. An IOException is rethrown as an unchecked RuntimeException,
		/// and the stream is closed on every path.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 89, 114, 108, 104, 119, 98 })]
		private byte[] getResponse(string propertyKey)
		{
			global::java.io.InputStream stream = null;
			try
			{
				stream = global::be.business.connector.core.utils.IOUtils.getResourceAsStream(getPropertyHandler().getProperty(propertyKey));
				// Reads to the end of the stream, so the whole file is returned however the
				// stream hands it out.
				global::java.io.ByteArrayOutputStream response = new global::java.io.ByteArrayOutputStream();
				int b;
				// read() returns each byte as 0 to 255 and returns -1 at the end, so the >= 0 test
				// stops exactly at the end. For example, a 3-byte resource loops three times and
				// then sees -1.
				while ((b = stream.read()) >= 0)
				{
					response.write(b);
				}
				return response.toByteArray();
			}
			catch (global::java.io.IOException ex)
			{
				throw new global::java.lang.RuntimeException((global::System.Exception)ex);
			}
			finally
			{
				// closeQuietly accepts null and swallows close errors, so a failure before or
				// during reading is not hidden by a second error from closing.
				global::org.apache.commons.io.IOUtils.closeQuietly(stream);
			}
		}

		[global::IKVM.Attributes.LineNumberTable(33)]
		static PCDHIntegrationModuleMock()
		{
			global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.bd();
			// The logger is created after the base-class call above, in the static constructor's
			// fixed order.
			LOG = global::org.apache.log4j.Logger.getLogger(global::ikvm.@internal.ClassLiteral<global::be.business.connector.gfddpp.pcdh.mock.PCDHIntegrationModuleMock>.Value);
		}

		/// <summary>
		/// All setup is inherited. The base constructor may throw IntegrationModuleException, which
		/// the Throws attribute declares to Java callers.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 184, 104 })]
		public PCDHIntegrationModuleMock() : base()
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 189, 138, 108, 98, 98, 144, 112, 143, 124, 100, 113, 149, 104, 98, 248, 70, 103, 105, 103, 104, 137, 126, 41, 201 })]
		public override string getData(string patientIdType, string patientId, string dataType, string dateRange, bool excludeOwnData, byte[] localData, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean therapeuticRelationShip)
		{
			// Validation comes first, so anything it raises happens before the mock resource is
			// loaded; patientIdType and dateRange are used only here.
			global::be.business.connector.projects.common.utils.ValidationUtils.validateIncomingFieldsGetData(patientIdType, patientId, dataType, dateRange);
			byte[] response = getResponse("MOCK_GETDATA");
			// A single MarshallerHelper bound to SingleMessage in both directions unmarshals the
			// canned bytes and later marshals the result.
			global::be.business.connector.core.utils.MarshallerHelper helper = new global::be.business.connector.core.utils.MarshallerHelper(global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value, global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value);
			global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper wrapper;
			// Null or empty localData skips consolidation. For example, a zero-length array takes
			// the else branch and the canned message is used as it is, while any non-empty array
			// is merged with the canned response for this patient ID.
			if (localData != null && localData.Length > 0)
			{
				((global::org.apache.log4j.Category)LOG).debug((object)"******************** Consolidation **********************");
				global::be.cyrevia.standards.smoa.schema.v1.SingleMessage consolidated;
				try
				{
					// The consolidated message, not the canned one, is what the wrapper holds and
					// what is marshalled at the end.
					consolidated = global::be.business.connector.gfddpp.utils.ConsolidateUtils.createConsolidatedGetDataResponse(response, localData, patientId);
				}
				catch (global::be.cyrevia.gfddpp.validation.exception.SingleMessageValidationException ex)
				{
					((global::org.apache.log4j.Category)LOG).error((object)"", (global::System.Exception)ex);
					// The validation failure is logged with its cause, and the caller receives
					// only a localized label in an IntegrationModuleException.
					throw new global::be.business.connector.core.exceptions.IntegrationModuleException(global::be.business.connector.core.utils.I18nHelper.getLabel("error.xml.invalid.singlemessage"));
				}
				wrapper = new global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper(consolidated);
			}
			else
			{
				wrapper = new global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper((global::be.cyrevia.standards.smoa.schema.v1.SingleMessage)helper.toObject(response));
			}
			global::be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory factory = new global::be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory();
			// Builds a minimal patient whose person ID is an InssIdType holding patientId,
			// whatever patientIdType says.
			global::be.cyrevia.standards.smoa.schema.model.v1.MinSetPatient patient = factory.createMinSetPatient();
			global::be.cyrevia.standards.smoa.schema.id.v1.InssIdType inssId = new global::be.cyrevia.standards.smoa.schema.id.v1.InssIdType();
			inssId.setId(patientId);
			patient.setPersonId((global::be.cyrevia.standards.smoa.schema.id.v1.AbstractPersonIdType)inssId);
			// Every medication history entry receives the same patient object, so the output names
			// the requested patient even though the resource is fixed. If there are no entries,
			// nothing is set.
			global::java.util.Iterator iterator = wrapper.getAllMedicationHistoryEntries().iterator();
			while (iterator.hasNext())
			{
				global::be.cyrevia.standards.smoa.schema.model.v1.MedicationHistoryType entry = (global::be.cyrevia.standards.smoa.schema.model.v1.MedicationHistoryType)iterator.next();
				entry.setMinPatient(patient);
			}
			return global::java.lang.String.newhelper(helper.toXMLByteArray((object)wrapper.getWrappedMessage()));
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 35, 140, 112, 119, 146, 127, 2, 98, 103 })]
		public override global::be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsResponse getMedicationSchemeTimestamps(global::be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsRequest retrieveTimestampsRequest)
		{
			// The resource is read outside the try, so a loading failure leaves as the
			// RuntimeException from getResponse and does not pass through errorHandler.
			byte[] response = getResponse("MOCK_GET_MEDICATIONSCHEME_TIMESTAMPS");
			try
			{
				global::be.business.connector.core.utils.MarshallerHelper helper = new global::be.business.connector.core.utils.MarshallerHelper(global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value, global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value);
				global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper wrapper = new global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper((global::be.cyrevia.standards.smoa.schema.v1.SingleMessage)helper.toObject(response));
				// Only the first event is used, and it is cast to
				// MedicationSchemeTimestampsResponse. An empty event list or a different event
				// type throws here, and that exception goes to errorHandler below. The request
				// argument is not read.
				global::be.cyrevia.standards.smoa.schema.v1.MedicationSchemeTimestampsResponse timestampsResponse = (global::be.cyrevia.standards.smoa.schema.v1.MedicationSchemeTimestampsResponse)wrapper.getEvents().@get(0);
				return global::be.business.connector.gfddpp.utils.MappingUtils.mapMedicationSchemeTimestampsResponse(timestampsResponse);
			}
			catch (global::System.Exception ex)
			{
				// MapException converts the caught exception into the form errorHandler expects.
				// The null below is returned only if errorHandler comes back without throwing.
				global::System.Exception exception = global::IKVM.Runtime.ByteCodeHelper.MapException<global::System.Exception>(ex, global::IKVM.Runtime.ByteCodeHelper.MapFlags.None);
				global::be.business.connector.core.utils.Exceptionutils.errorHandler(exception);
				return null;
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 50, 140, 112, 119, 114, 127, 5, 98, 103 })]
		public override global::be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesResponse getMedicationSchemeEntries(global::be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesRequest getMedicationEntriesRequest)
		{
			// Follows the timestamps pattern: the request is ignored, only the first event is
			// read, and failures after loading go to errorHandler.
			byte[] response = getResponse("MOCK_GET_MEDICATIONSCHEME_ENTRIES");
			try
			{
				global::be.business.connector.core.utils.MarshallerHelper helper = new global::be.business.connector.core.utils.MarshallerHelper(global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value, global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value);
				global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper wrapper = new global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper((global::be.cyrevia.standards.smoa.schema.v1.SingleMessage)helper.toObject(response));
				global::be.cyrevia.standards.smoa.schema.v1.MedicationSchemeEntriesResponse entriesResponse = (global::be.cyrevia.standards.smoa.schema.v1.MedicationSchemeEntriesResponse)wrapper.getEvents().@get(0);
				// The arguments null and 10 are always passed as they are, whatever the request
				// contains.
				return global::be.business.connector.gfddpp.utils.MappingUtils.mapMedicationSchemeEntriesResponse(entriesResponse, null, 10);
			}
			catch (global::System.Exception ex)
			{
				global::System.Exception exception = global::IKVM.Runtime.ByteCodeHelper.MapException<global::System.Exception>(ex, global::IKVM.Runtime.ByteCodeHelper.MapFlags.None);
				global::be.business.connector.core.utils.Exceptionutils.errorHandler(exception);
				return null;
			}
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 65, 135, 140, 112, 109, 103, 103, 105, 103, 104, 137, 109, 116, 135, 155 })]
		public override string getDataTypes(string patientIdType, string patientId, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean therapeuticRelationShip)
		{
			// This validator takes patientId before patientIdType, the reverse of the order in the
			// method's own parameter list.
			global::be.business.connector.projects.common.utils.ValidationUtils.validateIncomingFieldsGetDataTypes(patientId, patientIdType);
			byte[] response = getResponse("MOCK_GETDATATYPE");
			global::be.business.connector.core.utils.MarshallerHelper helper = new global::be.business.connector.core.utils.MarshallerHelper(global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value, global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.SingleMessage>.Value);
			// The message reference is kept because the message is what gets marshalled at the
			// end; the wrapper is used only to locate events.
			global::be.cyrevia.standards.smoa.schema.v1.SingleMessage message = (global::be.cyrevia.standards.smoa.schema.v1.SingleMessage)helper.toObject(response);
			global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper wrapper = new global::be.cyrevia.gfddpp.common.utils.SingleMessageWrapper(message);
			global::be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory factory = new global::be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory();
			global::be.cyrevia.standards.smoa.schema.model.v1.MinSetPatient patient = factory.createMinSetPatient();
			global::be.cyrevia.standards.smoa.schema.id.v1.InssIdType inssId = new global::be.cyrevia.standards.smoa.schema.id.v1.InssIdType();
			inssId.setId(patientId);
			patient.setPersonId((global::be.cyrevia.standards.smoa.schema.id.v1.AbstractPersonIdType)inssId);
			// Takes the first MedicationHistoryEvent and its first data location, and attaches the
			// caller's patient there. The resource must hold at least one such event with at least
			// one location, or get(0) throws IndexOutOfBoundsException, and nothing here catches
			// it.
			global::java.util.List events = wrapper.getAllEventsOfType(global::ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.v1.MedicationHistoryEvent>.Value);
			global::java.util.List dataLocations = ((global::be.cyrevia.standards.smoa.schema.v1.MedicationHistoryEvent)events.@get(0)).getDataLocation();
			global::be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory patientFactory = new global::be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory();
			((global::be.cyrevia.standards.smoa.schema.model.v1.DataLocationType)dataLocations.@get(0)).setAbstractPatient(patientFactory.createAbstractPatient((global::be.cyrevia.standards.smoa.schema.model.v1.AbstractPatientType)patient));
			return global::java.lang.String.newhelper(helper.toXMLByteArray((object)message));
		}

		/// <summary>
		/// Ignores every argument, validates nothing and reads no resource, so every call returns
		/// the same fixed string.
		/// </summary>
		[global::IKVM.Attributes.Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		public override string getPharmacyDetails(string patientIdType, string patientId, string dGuid, string motivationType, string motivationText, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean therapeuticRelationShip) => "62599147";
	}
}
