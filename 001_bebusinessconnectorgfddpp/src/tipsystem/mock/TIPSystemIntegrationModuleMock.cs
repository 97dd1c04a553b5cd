/*
 * Stands in for the TIP integration module by parsing and validating messages locally instead of
 * exchanging them with the TIP system. registerData, revokeData and updateData decode the bytes as
 * UTF-8 XML into a SingleMessage through the JAXB context centralizer. They then run the matching
 * SingleMessageInfo validation and return the event string, or null when
 * Exceptionutils.errorHandler returns instead of throwing. registerEvent handles only the
 * "registerMedicationSchemeEntries" procedure itself and hands every other procedure to the base
 * implementation. getStatusMessages builds a fixed status message and returns it as XML. The
 * constructor replaces the shared static status message queue with a mock.
 */
using System;
using System.Text;
using java.util;
using javax.xml.datatype;
using be.cyrevia.gfddpp.common.exceptions;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using be.business.connector.gfddpp.domain;
using be.business.connector.gfddpp.tipsystem.status.offline.queue;
using be.business.connector.gfddpp.utils;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using ikvm.@internal;
using org.apache.log4j;

namespace be.business.connector.gfddpp.tipsystem.mock
{
	public class TIPSystemIntegrationModuleMock : TIPSystemIntegrationModuleImpl
	{
		/// <summary>
		/// Stamps the header with the current time and sets the sender to a reference pharmacy
		/// identified by the given NIHII number. The model-schema factory wraps the pharmacy as the
		/// abstract pharmacy element.
		/// </summary>
		private HeaderType createHeader(string pharmacyId, DatatypeFactory datatypeFactory, be.cyrevia.standards.smoa.schema.v1.ObjectFactory of)
		{
			HeaderType headerType = of.createHeaderType();
			GregorianCalendar gregorianCalendar = new GregorianCalendar();
			gregorianCalendar.setTimeInMillis(java.lang.System.currentTimeMillis());
			headerType.setMessageCreateDate(datatypeFactory.newXMLGregorianCalendar(gregorianCalendar));
			SenderType senderType = of.createSenderType();
			ReferencePharmacyType referencePharmacyType = new ReferencePharmacyType();
			NihiiIdType nihiiIdType = new NihiiIdType();
			nihiiIdType.setNihiiPharmacyNumber(pharmacyId);
			referencePharmacyType.setPharmacyId(nihiiIdType);
			be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory objectFactory = new be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory();
			senderType.setAbstractPharmacy(objectFactory.createAbstractPharmacy(referencePharmacyType));
			headerType.setSender(senderType);
			return headerType;
		}

		static TIPSystemIntegrationModuleMock()
		{
			TIPSystemIntegrationModuleMock.LOG = Logger.getLogger(ClassLiteral<TIPSystemIntegrationModuleMock>.Value);
		}

		public TIPSystemIntegrationModuleMock() : base(false)
		{
			// statusMessageQueue is static, so from here on every instance reading it sees the
			// mock queue until something assigns it again.
			TIPSystemIntegrationModuleImpl.statusMessageQueue = new StatusMessageQueueMock();
		}

		public override string registerData(byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent)
		{
			string result = null;
			try
			{
				LOG.debug("******************** Marshal byte[] to SMOAMessagetype  **********************");
				// The input must be UTF-8. Bytes in any other encoding are decoded incorrectly
				// before unmarshalling.
				string xml = Encoding.UTF8.GetString(singleMessage);
				SingleMessage message = (SingleMessage)this.getJaxContextCentralizer().toObject(ClassLiteral<SingleMessage>.Value, xml);
				SingleMessageInfo singleMessageInfo = new SingleMessageInfo();
				singleMessageInfo.initSingleMessageInfo(message);
				LOG.debug("******************** Validate event type **********************");
				singleMessageInfo.validateRegisterData();
				LOG.debug("******************** get all ids **********************");
				// setGuids runs before getEvents, so the returned events reflect it. updateData
				// does not call this step.
				singleMessageInfo.setGuids();
				result = singleMessageInfo.getEvents();
				LOG.info("Data is Registered!");
			}
			catch (Exception ex)
			{
				// All exceptions, including validation failures, go to errorHandler. If it returns
				// without throwing, the method returns null.
				Exceptionutils.errorHandler(ex);
			}
			return result;
		}

		/// <summary>
		/// For the intercepted procedure, the message is validated and given GUIDs, and its header
		/// pharmacy id is overwritten with a fixed value. The result is then wrapped with a TIP_200
		/// status. Nothing is sent on this path, and any exception yields null after errorHandler.
		/// </summary>
		protected internal override TIPSystemIntegrationModuleImpl.RegisterEventResponse registerEvent(byte[] singleMessage, string info, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent, string procedure, long startTimeStamp)
		{
			SingleMessageInfo singleMessageInfo = new SingleMessageInfo(singleMessage);
			// The literal is the receiver, so a null procedure does not throw and falls through to
			// base.registerEvent.
			if ("registerMedicationSchemeEntries".Equals(procedure))
			{
				try
				{
					singleMessageInfo.validateRegisterData();
					singleMessageInfo.setGuids();
					string pharmacyId = "62599147";
					singleMessageInfo.setHeaderNihiiPharmacyId(pharmacyId);
					be.ehealth.cyrevia.gfddpp.services.tipsystem.SimpleResponseType simpleResponseType = new be.ehealth.cyrevia.gfddpp.services.tipsystem.SimpleResponseType();
					simpleResponseType.setStatus(new be.ehealth.cyrevia.gfddpp.services.tipsystem.StatusType());
					simpleResponseType.getStatus().setCode(be.cyrevia.gfddpp.common.status.StatusCode.TIP_200.name());
					// RegisterEventResponse is an inner class built with the module instance as
					// its outer reference.
					TIPSystemIntegrationModuleImpl.RegisterEventResponse registerEventResponse = new TIPSystemIntegrationModuleImpl.RegisterEventResponse(this);
					registerEventResponse.setSingleMessageInfo(singleMessageInfo);
					registerEventResponse.setTipResponse(simpleResponseType);
					return registerEventResponse;
				}
				catch (Exception ex)
				{
					Exceptionutils.errorHandler(ex);
					return null;
				}
			}
			return base.registerEvent(singleMessage, info, tipId, requestPatientSignature, patientConsent, procedure, startTimeStamp);
		}

		/// <summary>
		/// Only validates revoke data. No result is returned, and nothing is queued or sent.
		/// </summary>
		public override void revokeData(byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent)
		{
			try
			{
				LOG.debug("******************** Marshal byte[] to SMOAMessagetype  **********************");
				string xml = Encoding.UTF8.GetString(singleMessage);
				SingleMessage message = (SingleMessage)this.getJaxContextCentralizer().toObject(ClassLiteral<SingleMessage>.Value, xml);
				SingleMessageInfo singleMessageInfo = new SingleMessageInfo();
				singleMessageInfo.initSingleMessageInfo(message);
				LOG.debug("******************** Validate event type **********************");
				singleMessageInfo.validateRevokeData();
				LOG.info("Data is Revoked!");
			}
			catch (Exception ex)
			{
				Exceptionutils.errorHandler(ex);
			}
		}

		/// <summary>
		/// Mirrors registerData but uses validateUpdateData and skips setGuids.
		/// </summary>
		public override string updateData(byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent)
		{
			string result = null;
			try
			{
				LOG.debug("******************** Marshal byte[] to SMOAMessagetype  **********************");
				string xml = Encoding.UTF8.GetString(singleMessage);
				SingleMessage message = (SingleMessage)this.getJaxContextCentralizer().toObject(ClassLiteral<SingleMessage>.Value, xml);
				SingleMessageInfo singleMessageInfo = new SingleMessageInfo();
				singleMessageInfo.initSingleMessageInfo(message);
				LOG.debug("******************** Validate event type **********************");
				singleMessageInfo.validateUpdateData();
				LOG.debug("******************** get all ids **********************");
				result = singleMessageInfo.getEvents();
				LOG.info("Data is Updated!");
			}
			catch (Exception ex)
			{
				Exceptionutils.errorHandler(ex);
			}
			return result;
		}

		/// <summary>
		/// Ignores sGuid and dGuid and always builds the same single status message. It has a fixed
		/// originator with service type CM, an ERROR entry with subtype "401000", fixed subject
		/// GUIDs and the current time. The status message sits in the entity space of an otherwise
		/// empty event folder.
		/// </summary>
		public override string getStatusMessages(string sGuid, string dGuid)
		{
			be.cyrevia.standards.smoa.schema.v1.ObjectFactory objectFactory = new be.cyrevia.standards.smoa.schema.v1.ObjectFactory();
			be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory modelFactory = new be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory();
			new be.cyrevia.standards.smoa.schema.id.v1.ObjectFactory();
			string result;
			try
			{
				DatatypeFactory datatypeFactory = DatatypeFactory.newInstance();
				LOG.debug("********************** getStatusMessage - creating Single Message Structure ********************** ");
				SingleMessage singleMessage = objectFactory.createSingleMessage();
				SmoaMessageType smoaMessageType = objectFactory.createSmoaMessageType();
				string pharmacyId = "62599147";
				smoaMessageType.setHeader(this.createHeader(pharmacyId, datatypeFactory, objectFactory));
				EventFolderType eventFolderType = objectFactory.createEventFolderType();
				eventFolderType.setEvents(new EventFolderType.Events());
				EventFolderType.EntitySpace entitySpace = new EventFolderType.EntitySpace();
				eventFolderType.setEntitySpace(entitySpace);
				StatusMessageType statusMessageType = new StatusMessageType();
				OriginatorType originatorType = modelFactory.createOriginatorType();
				originatorType.setOriginatorId("62599147");
				originatorType.setServiceType(ServiceType.CM.ToString());
				statusMessageType.setOriginator(originatorType);
				MessageInformation messageInformation = modelFactory.createMessageInformation();
				messageInformation.setMessageSubType("401000");
				messageInformation.setMessageType(MessageType.ERROR);
				messageInformation.setMessageDetails("Failed to write to audit log");
				GregorianCalendar gregorianCalendar = new GregorianCalendar();
				gregorianCalendar.setTimeInMillis(java.lang.System.currentTimeMillis());
				messageInformation.setDateTime(datatypeFactory.newXMLGregorianCalendar(gregorianCalendar));
				statusMessageType.setMessageInformation(messageInformation);
				SubjectReferenceType subjectReferenceType = modelFactory.createSubjectReferenceType();
				subjectReferenceType.setMessageGUID("12345678-1234-1234-1234-0123456789AB");
				subjectReferenceType.setDispensationGUID("12345678-1234-1234-1234-0123456789AB");
				subjectReferenceType.setSessionGUID("12345678-5234-1244-1634-0123467789DB");
				statusMessageType.setSubjectReference(subjectReferenceType);
				entitySpace.getEntity().add(statusMessageType);
				smoaMessageType.setAbstractFolder(objectFactory.createEventFolder(eventFolderType));
				singleMessage.setUnsigned(smoaMessageType);
				// The XML string is turned into bytes and back with the same Encoding.Default, so
				// the result equals the toXml output only for characters that encoding can
				// represent.
				byte[] bytes = Encoding.Default.GetBytes(this.getJaxContextCentralizer().toXml(ClassLiteral<SingleMessage>.Value, singleMessage));
				result = Encoding.Default.GetString(bytes);
			}
			catch (DatatypeConfigurationException)
			{
				// Only these two exception types are wrapped into IntegrationModuleException. Any
				// other exception propagates unchanged.
				throw new IntegrationModuleException(I18nHelper.getLabel("error.technical"));
			}
			catch (GFDDPPException ex)
			{
				throw new IntegrationModuleException(ex);
			}
			return result;
		}

		/// <summary>
		/// Overrides the base shutdown with a no-op.
		/// </summary>
		public override void shutdownGracefully()
		{
		}

		private static Logger LOG;

		private new const string STATUS_MESSAGE_QUEUE_FOLDER_PROPERTY_NAME = "STATUS_MESSAGE_QUEUE_FOLDER";

		private const string FILE_NAME_SEPARATOR = "_";
	}
}
