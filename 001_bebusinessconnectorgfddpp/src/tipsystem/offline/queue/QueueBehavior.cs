/*
 * Drains a persistent outgoing message queue one head item at a time and delivers each item to the
 * TIP service as a sealed request. For each item, run locks it, checks the eHealth session and
 * unpacks the request and its inner single message. It then validates and rewrites that message,
 * resolves the TIP id and its encryption token, seals the message and calls the register, update
 * or delete operation named by the item. A normal response goes to proceedResponse. A failure sets
 * flags on an OfflineQueueAssitant, and proceedIntegrationModuleException applies them: it can
 * create status messages on the status queue, remove the item, re-append it or move it to a
 * failure folder. It then sleeps for a back-off that doubles on transient errors.
 */
using System;
using System.Linq;
using System.Text;
using System.Runtime.CompilerServices;
using System.Collections.Generic;
using System.Collections;

namespace be.business.connector.gfddpp.tipsystem.offline.queue
{

	using I18nHelper = be.business.connector.core.utils.I18nHelper;
	using IntegrationModuleException = be.business.connector.core.exceptions.IntegrationModuleException;
	using IntegrationModuleRuntimeException = be.business.connector.core.exceptions.IntegrationModuleRuntimeException;
	using ETKHelper = be.business.connector.core.utils.ETKHelper;
	using EncryptionUtils = be.business.connector.core.utils.EncryptionUtils;
	using PropertyHandler = be.business.connector.core.utils.PropertyHandler;
	using SealedProcessor = be.business.connector.core.utils.SealedProcessor;
	using SessionValidator = be.business.connector.core.utils.SessionValidator;
	using SystemServicesUtils = be.business.connector.projects.common.utils.SystemServicesUtils;
	using ValidationUtils = be.business.connector.projects.common.utils.ValidationUtils;
	using TipSystemServiceImpl = be.business.connector.projects.common.services.tipsystem.TipSystemServiceImpl;
	using SingleMessageInfo = be.business.connector.gfddpp.utils.SingleMessageInfo;
	using StandaloneRequestorProvider = be.business.connector.common.StandaloneRequestorProvider;
	using StatusMessageQueue = be.business.connector.gfddpp.tipsystem.status.offline.queue.StatusMessageQueue;
	using SingleMessageValidationHelper = be.cyrevia.gfddpp.helper.SingleMessageValidationHelper;
	using SingleMessageValidationException = be.cyrevia.gfddpp.validation.exception.SingleMessageValidationException;
	using JaxContextCentralizer = be.cyrevia.gfddpp.common.utils.JaxContextCentralizer;
	using GFDDPPException = be.cyrevia.gfddpp.common.exceptions.GFDDPPException;
	using SealedMessageRequestType = be.ehealth.cyrevia.gfddpp.services.tipsystem.SealedMessageRequestType;
	using SimpleResponseType = be.ehealth.cyrevia.gfddpp.services.tipsystem.SimpleResponseType;
	using SystemError_Exception = be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception;
	using LocalisedString = be.ehealth.cyrevia.gfddpp.services.tipsystem.LocalisedString;
	using SealedMessageRequestTypeXml = be.business.connector.gfddpp.domain.SealedMessageRequestTypeXml;
	using Log = org.apache.log4j.Logger;
	using DatatypeConfigurationException = javax.xml.datatype.DatatypeConfigurationException;
	using DatatypeFactory = javax.xml.datatype.DatatypeFactory;
	using SOAPFaultException = javax.xml.ws.soap.SOAPFaultException;
	using StatusMessageType = be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType;
	using MessageInformation = be.cyrevia.standards.smoa.schema.model.v1.MessageInformation;
	using ObjectFactory = be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory;
	using OriginatorType = be.cyrevia.standards.smoa.schema.model.v1.OriginatorType;
	using SubjectReferenceType = be.cyrevia.standards.smoa.schema.model.v1.SubjectReferenceType;
	using TargetType = be.cyrevia.standards.smoa.schema.model.v1.TargetType;
	using MessageType = be.cyrevia.standards.smoa.schema.v1.MessageType;
	using ServiceType = be.cyrevia.standards.smoa.schema.v1.ServiceType;
	using SingleMessage = be.cyrevia.standards.smoa.schema.v1.SingleMessage;
	using TextType = be.cyrevia.standards.smoa.schema.v1.TextType;
	using EncryptionToken = be.fgov.ehealth.etee.crypto.encrypt.EncryptionToken;
	using FileUtils = org.apache.commons.io.FileUtils;
	using StringUtils = org.apache.commons.lang.StringUtils;
	using TechnicalConnectorException = be.ehealth.technicalconnector.exception.TechnicalConnectorException;
	using Session = be.ehealth.technicalconnector.session.Session;
	using ClientTransportException = com.sun.xml.ws.client.ClientTransportException;
	using File = java.io.File;
	using Locale = java.util.Locale;
	using GregorianCalendar = java.util.GregorianCalendar;


	/// <summary>
	/// Works only on the head of the queue. The queue's lock on its first file marks the item in
	/// progress, and the handlers below decide whether that item is removed, appended again, moved
	/// to a folder or unlocked for a later attempt.
	/// </summary>
	public class QueueBehavior : java.lang.Runnable
	{
		/// <summary>
		/// Runs once for the type. stopRequested is static, so the flag is shared by every
		/// QueueBehavior instance.
		/// </summary>
		static QueueBehavior()
		{
			LOG = Log.getLogger(typeof(QueueBehavior));
			stopRequested = false;
		}

		/// <summary>
		/// Property keys read by initFailedMsgFolders. Both must be present or construction fails.
		/// </summary>
		private const string UNENCRYPTED_FOLDER_PROPERTY_NAME = "UNENCRYPTED_FOLDER";
		private const string INVALID_MESSAGES_FOLDER_PROPERTY_NAME = "INVALID_FOLDER";

		/// <summary>
		/// Folder paths set once during construction by initFailedMsgFolders. Undecryptable items
		/// are moved to the first, invalid items and their plain-text copies to the second.
		/// </summary>
		private string unencrypted_folder_name;
		private string invalid_folder_name;
		private readonly MessageQueue queue;
		private readonly StatusMessageQueue statusQueue;
		private readonly ETKHelper etkHelper;
		private readonly PropertyHandler propertyHandler;
		private readonly JaxContextCentralizer jaxContextCentralizer;
		/// <summary>
		/// Fault codes treated as transient. They are matched against a SystemError_Exception fault
		/// code and against the message text of a SOAPFaultException, and a match keeps the item
		/// for a later send instead of dropping it.
		/// </summary>
		private readonly HashSet<string> retransmissionErrors;
		private readonly SingleMessageValidationHelper xmlValidationhelper;
		/// <summary>
		/// Response codes checked in proceedResponse. TIP_200 removes the item, TIP_201 appends it
		/// to the end of the queue again, and any other code removes it and reports a status
		/// message.
		/// </summary>
		private const string SUCCESS = "TIP_200";
		private const string TIP_201 = "TIP_201";
		private const string ERROR = "500";
		/// <summary>
		/// Back-off multiplier for the pause in proceedIntegrationModuleException. It starts at 1,
		/// is doubled on each transient send failure and returns to 1 once a send call returns.
		/// With MESSAGE_QUEUE_TIMER at 30, two transient failures give 4, so the pause is 1000 * 30
		/// * 4 = 120000 ms.
		/// </summary>
		private int sendRetryCount;
		/// <summary>
		/// Base pause in seconds, read from MESSAGE_QUEUE_TIMER. It is multiplied by 1000 and by
		/// sendRetryCount to get milliseconds.
		/// </summary>
		private readonly int rescheduledTime;
		private static Log LOG;

		/// <param name="queue"> </param>
		/// <exception cref="IntegrationModuleException"> </exception>
		public QueueBehavior(MessageQueue queue, StatusMessageQueue statusQueue) : base()
		{
			// One shared marshalling helper serves every XML conversion in this class. The
			// contexts added below must be registered before any item is unmarshalled.
			jaxContextCentralizer = JaxContextCentralizer.getInstance();
			retransmissionErrors = new HashSet<string>(new string[] { "SOA-00001", "SOA-01001", "SOA-01002", "SOA-02001" });
			xmlValidationhelper = new SingleMessageValidationHelper();

			sendRetryCount = 1;
			this.queue = queue;
			// Gives access to the TIP encryption keys used by extractEncryptionToken.
			this.etkHelper = new ETKHelper(PropertyHandler.getInstance(), EncryptionUtils.getInstance());

			this.propertyHandler = PropertyHandler.getInstance();
   
			this.statusQueue = statusQueue;
			// Events is the type parsed from each item's dGuidSGuid string when status messages
			// are built, and SealedMessageRequestTypeXml wraps the stored item bytes.
			jaxContextCentralizer.addContext(typeof(be.cyrevia.gfddpp.rtrn.registerdata.Events));
			jaxContextCentralizer.addContext(typeof(SealedMessageRequestTypeXml));
			// Throws a RuntimeException if a folder property is missing or a folder cannot be
			// created, so no instance exists without both folders.
			initFailedMsgFolders(propertyHandler);
			rescheduledTime = this.propertyHandler.getIntegerProperty("MESSAGE_QUEUE_TIMER").intValue();
		}

		/// <param name="propertyHandler"> </param>
		protected internal virtual void initFailedMsgFolders(PropertyHandler propertyHandler)
		{
			// Each folder property is checked before any directory is touched, so a missing key
			// fails without creating anything. A folder that already exists is reused; otherwise
			// mkdirs creates it together with any missing parent directories.
			if(propertyHandler.hasProperty(UNENCRYPTED_FOLDER_PROPERTY_NAME))
			{
				unencrypted_folder_name = propertyHandler.getProperty(UNENCRYPTED_FOLDER_PROPERTY_NAME);
			}
			else
			{
				throw new java.lang.RuntimeException("UNENCRYPTED_FOLDER not found in properties file !");
			}
			if(propertyHandler.hasProperty(INVALID_MESSAGES_FOLDER_PROPERTY_NAME))
			{
				invalid_folder_name = propertyHandler.getProperty(INVALID_MESSAGES_FOLDER_PROPERTY_NAME);
			}
			else
			{
				throw new java.lang.RuntimeException("INVALID FOLDER not found in properties file !");
			}
			File unencrypted_folder = new File(unencrypted_folder_name);
			File invalid_folder = new File(invalid_folder_name);
			if(!unencrypted_folder.exists() && !unencrypted_folder.mkdirs())
			{
				throw new java.lang.RuntimeException(new StringBuilder("Not able to create folder ").Append(unencrypted_folder_name).ToString());
			}
			if(!invalid_folder.exists() && !invalid_folder.mkdirs())
			{
				throw new java.lang.RuntimeException(new StringBuilder("Not able to create folder ").Append(invalid_folder_name).ToString());
			}
		}

		/// <param name="ehealthMessage"> </param>
		/// <param name="simpleResponseType"> </param>
		/// <param name="e"> </param>
		private void createPutStatusMessage(EHealthMessage ehealthMessage, SimpleResponseType simpleResponseType, IntegrationModuleException e)
		{
			// Builds one status message per delivery id found in the item and appends each to the
			// status queue. When no id can be read, nothing is queued.
			putStatusMessageOnQueue(createStatusMessage(ehealthMessage, simpleResponseType, e));
			LOG.info("Local status message created locally for : " + ehealthMessage.getdGuidSGuid());
		}

		/// <param name="ehealthMessage"> </param>
		/// <returns> sealedMessageRequestType </returns>
		/// <exception cref="IntegrationModuleException"> </exception>
		private SealedMessageRequestType extractSealedMessageRequest(EHealthMessage ehealthMessage)
		{
			// The stored bytes are XML of the SealedMessageRequestTypeXml wrapper. A
			// GFDDPPException is turned into an IntegrationModuleException carrying its cause,
			// which run treats as an invalid item.
			LOG.info("extracting SealedMessagerRequestType from EHealthMessage");
			byte[] messageBytes = ehealthMessage.getMessage();
			SealedMessageRequestTypeXml unmarshalledMessage;
			try
			{
			 unmarshalledMessage = (SealedMessageRequestTypeXml) jaxContextCentralizer.toObject(typeof(SealedMessageRequestTypeXml), messageBytes);
			}
			catch(GFDDPPException e)
			{
				throw new IntegrationModuleException("Couldn't unmarshal Object SealedMessageRequestTypeXml",e.getCause());
			}
			return unmarshalledMessage.getSealedMessageRequestType();
		}

		/// <param name="sealedMessageRequestType"> </param>
		/// <returns> singleMessage </returns>
		/// <exception cref="IntegrationModuleException"> </exception>
		private SingleMessage extractSingleMessage(SealedMessageRequestType sealedMessageRequestType)
		{
			// At this point the single-message field still holds plain XML. run replaces it with
			// sealed bytes only after validation, so this method works only on an item not yet
			// sealed.
			LOG.info("extracting SingleMessage from SealedMessagerRequestType");
			byte[] messageBytes = sealedMessageRequestType.getSingleMessageSealed();
			SingleMessage unmarshalledMessage;
			try
			{
				unmarshalledMessage = (SingleMessage) jaxContextCentralizer.toObject(typeof(SingleMessage), messageBytes);
			}
			catch(GFDDPPException e)
			{
				throw new IntegrationModuleException("Couldn't unmarshal Object SingleMessage ",e.getCause());
			}
			return unmarshalledMessage;
		}

		/// <param name="sealedMessageRequestType"> </param>
		private bool isTipIDEmpty(SealedMessageRequestType sealedMessageRequestType)
		{
			// Dereferences the routing parameters, so callers must first make sure they exist.
			// Null and empty ids both count as empty.
			return StringUtils.isEmpty(sealedMessageRequestType.getRoutingParameters().getTIPId());
		}

		/// <param name="tipid"> </param>
		/// <returns> EncryptionToken itself </returns>
		/// <exception cref="IntegrationModuleException"> </exception>
		private EncryptionToken extractEncryptionToken(string tipid)
		{
			EncryptionToken encryptionToken;
			// A missing multitenancy.disabled property, or the exact value "false", selects the
			// key of the message's own TIP. Any other value, such as "true", selects the key of
			// the TIP system named by tipsystem.id. In both cases the first token of the returned
			// list is used.
			if(propertyHandler.hasProperty("multitenancy.disabled"))
			{
				if("false".Equals(propertyHandler.getProperty("multitenancy.disabled")))
				{
					encryptionToken = (EncryptionToken) etkHelper.getTIP_ETK(tipid).get(0);
				}
				else
				{
					encryptionToken = (EncryptionToken) etkHelper.getTIPSystem_ETK(propertyHandler.getProperty("tipsystem.id")).get(0);
				}
			}
			else
			{
				encryptionToken = (EncryptionToken) etkHelper.getTIP_ETK(tipid).get(0);
			}

			return encryptionToken;
		}

		/// <param name="methodName"> </param>
		/// <param name="sealedMessageRequestType"> </param>
		/// <param name="tipId"> </param>
		/// <param name="offlineQueueHelper"> </param>
		/// <returns> SimpleResponseType itself </returns>
		/// <exception cref="SystemError_Exception"> </exception>
		/// <exception cref="IntegrationModuleException"> </exception>
		private SimpleResponseType sendMessage(string methodName, SealedMessageRequestType sealedMessageRequestType, string tipId, OfflineQueueAssitant offlineQueueHelper)
		{
			// Looks up the TIP service endpoint for the configured tipsystem.id. The endpoint is
			// only checked and logged here; the service calls below do not take it as an argument.
			string endpoint = SystemServicesUtils.getInstance(propertyHandler).getEndpointOutOfSystemConfiguration(propertyHandler.getProperty("tipsystem.id"), "TIP", "TIPService");
			if(endpoint == null)
			{
				// Without an endpoint the item is flagged for removal with a status message, and
				// the run stops. The thrown exception has no TechnicalConnectorException cause, so
				// run passes it on to proceedIntegrationModuleException unchanged.
				LOG.error("***** No endpoint found in system services configuration for TIP: " + tipId + " - Not going to send message to TIP! ****");
				offlineQueueHelper.removeAndCreateStatusMessage();
				offlineQueueHelper.setStopOfflineQueue(true);
				throw new IntegrationModuleException(I18nHelper.getLabel("error.technical.endpoint.not.found"));
			}
			LOG.debug("***** Send message to endpoint: " + endpoint + "****");
			LOG.debug("***** Send message from queue: " + methodName + "****");
			// The item's method name must equal an operation name exactly. Any other name reaches
			// return null, which proceedResponse only logs, so the item is neither removed nor
			// unlocked by that path.
			if(methodName.Equals(MethodName.RegisterDataInstance.ToString()))
			{
				return TipSystemServiceImpl.getInstance().registerData(sealedMessageRequestType);
			}
			else if(methodName.Equals(MethodName.UpdateDataInstance.ToString()))
			{
				return TipSystemServiceImpl.getInstance().updateData(sealedMessageRequestType);
			}
			else if(methodName.Equals(MethodName.RevokeDataInstance.ToString()))
			{
				return TipSystemServiceImpl.getInstance().deleteData(sealedMessageRequestType);
			}
			return null;
		}

		/// <param name="simpleResponseType"> </param>
		/// <param name="ehealthMessage"> </param>
		/// <param name="messageQueue"> </param>
		private void proceedResponse(SimpleResponseType simpleResponseType, EHealthMessage ehealthMessage, MessageQueue messageQueue)
		{
			// Called only after a send returned without an exception.
			if(simpleResponseType != null)
			{
				// A response without a status has no code, and is handled as a failure below.
				string code = simpleResponseType.getStatus() != null ? simpleResponseType.getStatus().getCode() : null;
				LOG.info("The response code: " + code + " is returned from TIP System.");
				if(StringUtils.equals(code, SUCCESS))
				{
					// Drops the item just sent, which run locked at the head of the queue.
					messageQueue.remove();
					LOG.info("Send to tip success, Removed from local queue " + ehealthMessage.getdGuidSGuid() + " for operation " + ehealthMessage.getMethodName());
				}
				else if(StringUtils.equals(code, TIP_201))
				{
					LOG.info("Send to tip success with TIP_201. Message is removed an put back on queue for retransmission.");
					// Removing and then adding moves the item from the head to the end, so the
					// items behind it are sent before it is tried again.
					messageQueue.remove();
					messageQueue.add(ehealthMessage);
				}
				else
				{
					// The item is not retried. Its failure is reported through a status message
					// built from the TIP's own status texts and code.
					messageQueue.remove();
					LOG.info("Send to tip failed, Removed from local queue " + ehealthMessage.getdGuidSGuid());
					createPutStatusMessage(ehealthMessage, simpleResponseType, null);
					LOG.info("Send to tip success, Removed from local queue " + ehealthMessage.getdGuidSGuid());
				}
			}
			else
			{
				LOG.info("Response from the tip is null, something went wrong while trying to send a message to the tip");
			}
		}

		/// <param name="ie"> </param>
		/// <param name="ehealthMessage"> </param>
		/// <param name="offlineQueueHelper"> </param>
		private void proceedIntegrationModuleException(IntegrationModuleException ie, EHealthMessage ehealthMessage, OfflineQueueAssitant offlineQueueHelper)
		{
			// Applies the flags in a fixed order: status message, removal, re-append, moves, and
			// then the pause. Several flags can be set together, such as both create and remove
			// from removeAndCreateStatusMessage.
			if(offlineQueueHelper.isCreateStatusMessage())
			{
				putStatusMessageOnQueue(createStatusMessage(ehealthMessage, null, ie));
			}

			if(offlineQueueHelper.isRemoveFromQueue())
			{
				// ehealthMessage is null when the queue could not decode the item, so it is
				// checked here before logging.
				if(ehealthMessage != null)
				{
					LOG.info("Message containing : " + ehealthMessage.getdGuidSGuid() + " will be removed from queue.");
				}
				this.queue.remove();
				LOG.info("Message removed");
			}

			if(offlineQueueHelper.isAddBackToQueue())
			{
				this.queue.remove();
				this.queue.add(ehealthMessage);
				LOG.info("Message containing : " + ehealthMessage.getdGuidSGuid() + " added back to queue");
			}
			if(offlineQueueHelper.isMoveToInvalid())
			{
				// The plain-text copy is written first because it takes its file name from the
				// locked head file, which moveAbnormal then moves away.
				moveQueueMsgPlainText(ehealthMessage);
				this.queue.moveAbnormal(invalid_folder_name);
			}
			if(offlineQueueHelper.isMoveToUnencryptable())
			{
				this.queue.moveAbnormal(unencrypted_folder_name);
			}
			try
			{
				// Every handled failure pauses the thread before the loop checks the queue again.
				// For example, with rescheduledTime 10 and sendRetryCount 2 the pause is 20000 ms.
				// An interrupt only cuts the pause short and is logged.
				java.lang.Thread.sleep(1000L * rescheduledTime * sendRetryCount);
			}
			catch(java.lang.InterruptedException e)
			{
				LOG.warn("Error occurs: ", e);
			}
		}

		/// <param name="ehealthMessage"> </param>
		/// <param name="simpleResponseType"> </param>
		/// <param name="e"> </param>
		/// <returns> list </returns>
		private IList<StatusMessageType> createStatusMessage(EHealthMessage ehealthMessage, SimpleResponseType simpleResponseType, IntegrationModuleException e)
		{
			LOG.debug("***** CREATE STATUS MESSAGE ****");
			ObjectFactory factory = new ObjectFactory();
			be.cyrevia.gfddpp.rtrn.registerdata.Events events = null;

			try
			{
				// The item's dGuidSGuid string is XML of an Events document. If it cannot be
				// parsed, events stays null and the method returns an empty list, so no status
				// message is produced.
				events = (be.cyrevia.gfddpp.rtrn.registerdata.Events) jaxContextCentralizer.toObject(typeof(be.cyrevia.gfddpp.rtrn.registerdata.Events), Encoding.Default.GetBytes(ehealthMessage.getdGuidSGuid()));
			}
			catch(GFDDPPException ex)
			{
				LOG.error("A problem occur while trying to unmarshall DeliveryIds" + ex.Message);
			}
			IList<StatusMessageType> list = new List<StatusMessageType>();
			if(events != null && events.getPharmaceuticalCareEventType() != null)
			{
				// One status message per dispensation. Each takes its own dguid but shares the
				// sguid of the pharmaceutical care event.
				java.util.Iterator dispensations = events.getPharmaceuticalCareEventType().getDispensation().iterator();
				while(dispensations.hasNext())
				{
					be.cyrevia.gfddpp.rtrn.registerdata.Dispensation disEventType = (be.cyrevia.gfddpp.rtrn.registerdata.Dispensation) dispensations.next();
					StatusMessageType msg = factory.createStatusMessageType();
					msg.setSubjectReference(createSubjectReferenceType(disEventType.getDguid(), events.getPharmaceuticalCareEventType().getSguid(), ehealthMessage.getMessageId()));
					msg.setOriginator(createOriginator(ehealthMessage.getPharmacyId()));
					msg.setTarget(createTargetType(ehealthMessage.getPharmacyId()));
					msg.setMessageInformation(createMessageInformation(simpleResponseType, e));
					list.Add(msg);
					try
					{
						// The XML is built only for debug logging. A marshalling failure is
						// logged, and the message stays in the list.
						string xml = jaxContextCentralizer.toXml(typeof(StatusMessageType), msg);
						LOG.debug("***** STATUS MESSAGE : " + xml + " ****");
					}
					catch(GFDDPPException ex)
					{
						LOG.error("A problem occur while trying to marshal PharmaceuticalCareIds" + ex.Message);
					}
				}
			}
			// An archived prescription event adds one more status message, using its own dguid and
			// sguid.
			if(events != null && events.getArchivePrescriptionEventType() != null)
			{
				be.cyrevia.gfddpp.rtrn.registerdata.ArchivePrescriptionEventType prescriptionEventType = events.getArchivePrescriptionEventType();
				StatusMessageType msg = factory.createStatusMessageType();
				msg.setSubjectReference(createSubjectReferenceType(prescriptionEventType.getDguid(), prescriptionEventType.getSguid(), ehealthMessage.getMessageId()));
				msg.setOriginator(createOriginator(ehealthMessage.getPharmacyId()));
				msg.setTarget(createTargetType(ehealthMessage.getPharmacyId()));
				msg.setMessageInformation(createMessageInformation(simpleResponseType, e));
				list.Add(msg);
				try
				{
					string xml = jaxContextCentralizer.toXml(typeof(StatusMessageType), msg);
					LOG.debug("***** STATUS MESSAGE : " + xml + " ****");
				}
				catch(GFDDPPException ex)
				{
					LOG.error("A problem occur while trying to marshal PharmaceuticalCareIds" + ex.Message);
				}
			}
			// A prescription comment event adds one more status message in the same way. The three
			// event kinds are checked independently, so one item can produce messages from all
			// three.
			if(events != null && events.getArchivePrescriptionCommentEventType() != null)
			{
				be.cyrevia.gfddpp.rtrn.registerdata.ArchivePrescriptionCommentEventType prescriCommentEventType = events.getArchivePrescriptionCommentEventType();
				StatusMessageType msg = factory.createStatusMessageType();
				msg.setSubjectReference(createSubjectReferenceType(prescriCommentEventType.getDguid(), prescriCommentEventType.getSguid(), ehealthMessage.getMessageId()));
				msg.setOriginator(createOriginator(ehealthMessage.getPharmacyId()));
				msg.setTarget(createTargetType(ehealthMessage.getPharmacyId()));
				msg.setMessageInformation(createMessageInformation(simpleResponseType, e));
				list.Add(msg);
				try
				{
					string xml = jaxContextCentralizer.toXml(typeof(StatusMessageType), msg);
					LOG.debug("***** STATUS MESSAGE : " + xml + " ****");
				}
				catch(GFDDPPException ex)
				{
					LOG.error("A problem occur while trying to marshal PharmaceuticalCareIds" + ex.Message);
				}
			}
			return list;
		}

		/// <param name="statusMessages"> </param>
		private void putStatusMessageOnQueue(IList<StatusMessageType> statusMessages)
		{
			LOG.debug("***** ADDING NEW STATUS MESSAGE ON QUEUE****");
			// An empty list queues nothing.
			foreach(StatusMessageType statusMessage in statusMessages)
			{
				statusQueue.add(statusMessage);
				LOG.debug("***** NEW STATUS MESSAGE ON QUEUE****");
			}
		}

		/// <param name="ehealthMessage"> </param>
		private void moveQueueMsgPlainText(EHealthMessage ehealthMessage)
		{
			// Saves a readable copy of a rejected item's single message to the invalid folder.
			// Unpacking, marshalling and IO errors are only logged, so the item is still moved
			// afterwards.
			try
			{
				SealedMessageRequestType sealedMessageRequestType = extractSealedMessageRequest(ehealthMessage);
				SingleMessage singleMessage = extractSingleMessage(sealedMessageRequestType);
				byte[] singleMessageXmlBytes = Encoding.UTF8.GetBytes(jaxContextCentralizer.toXml(typeof(SingleMessage), singleMessage));

				string currLockedFilename = queue.getFirstFileName();
				// The copy is named after the locked head file, with the text from the last
				// "_LOCK" onward replaced by ".xml"; for example "item42_LOCK" becomes
				// "item42.xml". The head file name must contain "_LOCK" for Substring to accept
				// the index.
				string invFilePath = invalid_folder_name + java.io.File.separator + currLockedFilename.Substring(0, currLockedFilename.LastIndexOf("_LOCK", StringComparison.Ordinal)) + ".xml";
				File fileInv = new File(invFilePath);

				FileUtils.writeByteArrayToFile(fileInv, singleMessageXmlBytes);
			}
			catch(IntegrationModuleException e)
			{
				LOG.error(e);
			}
			catch(GFDDPPException e)
			{
				LOG.error(e);
			}
			catch(java.io.IOException e)
			{
				LOG.error(e);
			}
		}

		/// <param name="guid"> </param>
		/// <param name="sessionGuid"> </param>
		/// <param name="messageGuid"> </param>
		/// <returns> subjectType </returns>
		private SubjectReferenceType createSubjectReferenceType(string guid, string sessionGuid, string messageGuid)
		{
			ObjectFactory factory = new ObjectFactory();
			SubjectReferenceType subjectType = factory.createSubjectReferenceType();
			// The first argument is stored as the dispensation GUID, including for archive
			// prescription and comment events.
			subjectType.setDispensationGUID(guid);
			subjectType.setSessionGUID(sessionGuid);
			subjectType.setMessageGUID(messageGuid);
			return subjectType;
		}

		/// <param name="pharmacyId"> </param>
		/// <returns> originatorType </returns>
		private OriginatorType createOriginator(string pharmacyId)
		{
			ObjectFactory factory = new ObjectFactory();
			OriginatorType originatorType = factory.createOriginatorType();
			// The originator and the target are both the item's pharmacy, identified by NIHII
			// number, so the status message is addressed back to its sender.
			originatorType.setServiceType(ServiceType.CM.ToString());
			originatorType.setOriginatorType("NIHII");
			originatorType.setOriginatorId(pharmacyId);
			return originatorType;
		}

		/// <param name="pharmacyId"> </param>
		/// <returns> targetType </returns>
		private TargetType createTargetType(string pharmacyId)
		{
			ObjectFactory factory = new ObjectFactory();
			TargetType targetType = factory.createTargetType();
			targetType.setTargetId(pharmacyId);
			targetType.setTargetType("NIHII");
			return targetType;
		}

		/// <param name="simpleResponseType"> </param>
		/// <param name="integrationModuleException"> </param>
		/// <returns> messageInformationType </returns>
		private MessageInformation createMessageInformation(SimpleResponseType simpleResponseType, IntegrationModuleException integrationModuleException)
		{
			// Picks the message contents by what is available. A response with a status gives INFO
			// with the TIP's texts and code. A response without a status gives INFO with a fixed
			// label. No response but an exception gives ERROR with the exception's localized text.
			// Neither gives ERROR with the unknown-error label.
			ObjectFactory factory = new ObjectFactory();
			MessageInformation messageInformation = factory.createMessageInformation();
			if(simpleResponseType != null)
			{
				LOG.debug("***** RESPONSE FROM TIP SYSTEM NOT NULL ****");
				if(simpleResponseType.getStatus() != null)
				{
					LOG.debug("***** STATUS IN RESPONSE NOT NULL ****");
					fillMessageInformationResponse(messageInformation, MessageType.INFO, simpleResponseType);
				}
				else
				{
					LOG.debug("***** STATUS IN RESPONSE NULL ****");
					fillMessageInformationLabel(messageInformation, MessageType.INFO, I18nHelper.getAllLanguagesLabels("statusmanagement.empty.status.response"));
				}
			}
			else if(integrationModuleException != null)
			{
				LOG.debug("***** RESPONSE is NULL but got an exception: " + integrationModuleException + "****");
				fillMessageInformationLabelLocal(messageInformation, MessageType.ERROR, integrationModuleException.getLocalizedMessage());
			}
			else
			{
				LOG.debug("***** RESPONSE is NULL but got an exception: " + integrationModuleException + "****");
				fillMessageInformationLabel(messageInformation, MessageType.ERROR, I18nHelper.getAllLanguagesLabels("statusmanagement.unknown.error"));
			}
			return messageInformation;
		}

		/// <param name="messageInformation"> </param>
		/// <param name="messageType"> </param>
		/// <param name="response"> </param>
		private void fillMessageInformationResponse(MessageInformation messageInformation, MessageType messageType, SimpleResponseType response)
		{
			// Copies each localized text from the TIP status, then stamps the current time and
			// uses the TIP status code as the subtype.
			java.util.Iterator localisedStrings = response.getStatus().getMessage().iterator();
			while(localisedStrings.hasNext())
			{
				LocalisedString localisedString = (LocalisedString) localisedStrings.next();
				TextType textType = new TextType();
				textType.setLanguage(localisedString.getLang().ToString());
				textType.setValue(localisedString.getValue());
				messageInformation.getMessageText().add(textType);
			}
			DatatypeFactory df;
			try
			{
				df = DatatypeFactory.newInstance();
			}
			catch(DatatypeConfigurationException e)
			{
				// A missing XML datatype implementation is turned into an unchecked
				// IntegrationModuleRuntimeException.
				throw new IntegrationModuleRuntimeException(e.getCause());
			}
			GregorianCalendar gregCalendar = new GregorianCalendar();
			gregCalendar.setTimeInMillis(java.lang.System.currentTimeMillis());
			messageInformation.setDateTime(df.newXMLGregorianCalendar(gregCalendar));
			messageInformation.setMessageType(messageType);
			messageInformation.setMessageSubType(response.getStatus().getCode());
		}

		/// <param name="messageInformation"> </param>
		/// <param name="messageType"> </param>
		/// <param name="language_value_map"> </param>
		private void fillMessageInformationLabel(MessageInformation messageInformation, MessageType messageType, java.util.Map language_value_map)
		{
			// Each label value must hold a code, a comma and a text. For "X01,Failed" the text is
			// "Failed" and the code is "X01". Only the part between the first and second comma
			// becomes the text, and only the code of the ENG label becomes the subtype.
			string labelNL = (string) language_value_map.get("NL");
			string labelFR = (string) language_value_map.get("FR");
			string labelENG = (string) language_value_map.get("ENG");

			string[] valueNL = labelNL.Split(',');
			string[] valueFR = labelFR.Split(',');
			string[] valueENG = labelENG.Split(',');

			TextType textTypeNL = new TextType();
			textTypeNL.setLanguage("NL");
			textTypeNL.setValue(valueNL[1]);
			messageInformation.getMessageText().add(textTypeNL);
			TextType textTypeFR = new TextType();
			// Locale.FRENCH and Locale.ENGLISH give "fr" and "en", so these texts are tagged "FR"
			// and "EN", not "ENG" as in the map key.
			textTypeFR.setLanguage(Locale.FRENCH.toString().ToUpper());
			textTypeFR.setValue(valueFR[1]);
			messageInformation.getMessageText().add(textTypeFR);
			TextType textTypeENG = new TextType();
			textTypeENG.setLanguage(Locale.ENGLISH.toString().ToUpper());
			textTypeENG.setValue(valueENG[1]);
			messageInformation.getMessageText().add(textTypeENG);
			fillMessageInformation(messageInformation, messageType, valueENG[0]);
		}

		/// <param name="messageInformation"> </param>
		/// <param name="messageType"> </param>
		/// <param name="s"> </param>
		private void fillMessageInformationLabelLocal(MessageInformation messageInformation, MessageType messageType, string s)
		{
			// Adds one text in the user's locale, upper-cased, and leaves the subtype null because
			// there is no response code.
			TextType textTypeLoc = new TextType();

			textTypeLoc.setLanguage(IntegrationModuleException.getUserLocale().ToUpper());
			textTypeLoc.setValue(s);
			messageInformation.getMessageText().add(textTypeLoc);

			fillMessageInformation(messageInformation, messageType, null);
		}

		/// <param name="messageInformation"> </param>
		/// <param name="messageType"> </param>
		/// <param name="messageSubType"> </param>
		private void fillMessageInformation(MessageInformation messageInformation, MessageType messageType, string messageSubType)
		{
			// Builds a new DatatypeFactory on each call and stamps the message with the current
			// time.
			DatatypeFactory df;
			try
			{
				df = DatatypeFactory.newInstance();
			}
			catch(DatatypeConfigurationException e)
			{
				throw new IntegrationModuleRuntimeException(e.getCause());
			}
			GregorianCalendar gregCalendar = new GregorianCalendar();
			gregCalendar.setTimeInMillis(java.lang.System.currentTimeMillis());
	
			messageInformation.setDateTime(df.newXMLGregorianCalendar(gregCalendar));
			messageInformation.setMessageType(messageType);
			messageInformation.setMessageSubType(messageSubType);
		}

		/// <exception cref="Exception"> </exception>
		public virtual void run()
		{
			LOG.debug(">>> daemon process");
			// Created before the loop so that the first check of the stop flag has an object to
			// read. Each pass then replaces it.
			OfflineQueueAssitant offlineQueueHelper = new OfflineQueueAssitant();
			EHealthMessage messageToSend = null;
			// as long as there are messages on the queue and no integration error occured we keep
			// sending messages to tip
			while(!this.queue.isEmpty() && !offlineQueueHelper.isStopOfflineQueue() && !this.queue.isFirstItemLocked())
			{
				LOG.debug("***** Retrieve message from queue ....****");
				try
				{
					offlineQueueHelper = new OfflineQueueAssitant();
					try
					{
						// Locks the head item for this pass. A null result means the item could
						// not be decoded, so it is sent to the unencrypted folder through the flag
						// below.
						messageToSend = (EHealthMessage) queue.elementAndLockItem();
						if(messageToSend == null)
						{
							offlineQueueHelper.setMoveToUnencryptable(true);
							throw new IntegrationModuleException("unable to decrypt message");
						}
						string methodName = messageToSend.getMethodName();
						LOG.info("Message picked from offline queue for " + methodName + " operation. Contain : " + messageToSend.getdGuidSGuid());
						// Without a valid session the item is unlocked and the stop flag set.
						// continue then ends the loop without a pause, leaving the item for the
						// next run.
						if(SessionValidator.isValidSession(Session.getInstance().getSession()))
						{
							LOG.info("Has a Valid session to ehealth");
						}
						else
						{
							LOG.info("No valid session with eHealth. Retry after: " + propertyHandler.getProperty("MESSAGE_QUEUE_TIMER"));
							offlineQueueHelper.setStopOfflineQueue(true);
							queue.unlockFirstFile();
							continue;
						}
						SealedMessageRequestType sealedMessageRequestType = null;
						SingleMessage singleMessage = null;
						try
						{
							sealedMessageRequestType = extractSealedMessageRequest(messageToSend);
							singleMessage = extractSingleMessage(sealedMessageRequestType);
							LOG.debug("******************** Validate nihii pharmacy  and set Headers in single message **********************");
							SingleMessageInfo singleMessageInfo = new SingleMessageInfo();
							singleMessageInfo.initSingleMessageInfo(singleMessage);
							// The pharmacy number in the message must match the one taken from the
							// requestor's certificate. The headers are then checked and the
							// message bytes replaced with the rewritten XML before XSD validation.
							string nihiiFromCertificate = singleMessageInfo.validateNihiiPharmacyId(StandaloneRequestorProvider.getRequestorIdInformation());
							singleMessageInfo.validateSingleMessageHeaderFilled(nihiiFromCertificate);
							sealedMessageRequestType.setSingleMessageSealed(singleMessageInfo.getXmlBytes());
							xmlValidationhelper.assertValidSingleMessage(sealedMessageRequestType.getSingleMessageSealed());
						}
						catch(IntegrationModuleException)
						{
							LOG.error("The message couldn't be extracted. Incorrect message in queue");
							offlineQueueHelper.setMoveToInvalid(true);
							throw;
						}
						catch(GFDDPPException e)
						{
							offlineQueueHelper.setMoveToInvalid(true);
							LOG.error("Error transforming SingleMessage to XML ");
							throw new IntegrationModuleException("Error transforming SingleMessage to XML", e);
						}
						catch(SingleMessageValidationException e)
						{
							LOG.error("single message not valid to XSD");
							offlineQueueHelper.setMoveToInvalid(true);
							throw new IntegrationModuleException("single message content INVALID TO xsd", e);
						}
						string tipId;
						// The default TIP id is applied only when routing parameters exist and the
						// id is empty. Without routing parameters there is no TIP id, and the
						// validation below refuses the message.
						if(sealedMessageRequestType.getRoutingParameters() != null && isTipIDEmpty(sealedMessageRequestType))
						{
							sealedMessageRequestType.getRoutingParameters().setTIPId(propertyHandler.getProperty("default.tip.id"));
						}
						tipId = sealedMessageRequestType.getRoutingParameters() != null ? sealedMessageRequestType.getRoutingParameters().getTIPId() : null;
						try
						{
							// An unknown or missing TIP id moves the item to the invalid folder
							// and reports it as a status message.
							ValidationUtils.validateExistingTipId(tipId, propertyHandler);
						}
						catch(IntegrationModuleException)
						{
							LOG.info("TIP ID validation exception :" + tipId + " invalid");
							offlineQueueHelper.setMoveToInvalid(true);
							offlineQueueHelper.setCreateStatusMessage(true);
							throw;
						}
						EncryptionToken encryptionToken;
						try
						{
							encryptionToken = extractEncryptionToken(tipId);
						}
						catch(IntegrationModuleException)
						{
							LOG.info("====================Couldn't retrieve ETK==============================");
							// Key or sealing failures stop the whole run rather than moving the
							// message. The message is neither removed nor moved, and later
							// messages would need the same key; it is unlocked for the next run.
							offlineQueueHelper.setStopOfflineQueue(true);
							queue.unlockFirstFile();
							throw;
						}
						byte[] singleMessageBytes = sealedMessageRequestType.getSingleMessageSealed();
						byte[] sealedSingleMessageBytes;
						try
						{
							// Seals the validated plain XML with the TIP's encryption token. The
							// sealed bytes replace the plain ones in the request just before the
							// send.
							sealedSingleMessageBytes = SealedProcessor.createSealedAsync(encryptionToken, singleMessageBytes, "SingleMessage");
						}
						catch(IntegrationModuleException)
						{
							LOG.info("Can not seal the request for the tip for the following dispensation: " + messageToSend.getdGuidSGuid());
							offlineQueueHelper.setStopOfflineQueue(true);
							queue.unlockFirstFile();
							throw new IntegrationModuleException(I18nHelper.getLabel("error.data.seal"));
						}
						sealedMessageRequestType.setSingleMessageSealed(sealedSingleMessageBytes);
						LOG.debug("***** Send retrieved message from queue start ....****");
						SimpleResponseType simpleResponseType;
						try
						{
							LOG.info("Try to send message with id: " + messageToSend.getdGuidSGuid());
							// The TIP id argument is used only in sendMessage's log text.
							simpleResponseType = sendMessage(methodName, sealedMessageRequestType, sealedMessageRequestType.getRoutingParameters().getTIPId(), offlineQueueHelper);
						}
						catch(IntegrationModuleException e)
						{
							// A TechnicalConnectorException cause counts as transient: the
							// back-off doubles and the item is unlocked for another attempt. Other
							// integration errors keep whatever flags were already set.
							if(e.getCause() is TechnicalConnectorException)
							{
								sendRetryCount *= 2;
								queue.unlockFirstFile();
							}
							throw;
						}
						catch(SystemError_Exception e)
						{
							// Codes listed in retransmissionErrors double the back-off and unlock
							// the file, so the message is sent again. Every other fault code
							// removes the message and turns the fault into a status message.
							if (e.getFaultInfo() != null && retransmissionErrors.Contains(e.getFaultInfo().getCode()))
							{
								LOG.info("Send to tip failed with  error: " + e.getFaultInfo().getCode() + ". File not removed from queue. Will try to send the message again the next time");
								sendRetryCount *= 2;
								queue.unlockFirstFile();
							}
							else
							{
								LOG.info("Send to tip failed, invalid request, Removed from local queue " + messageToSend.getdGuidSGuid());
								offlineQueueHelper.removeAndCreateStatusMessage();
							}
							throw new IntegrationModuleException(e.getMessage());
						}
						catch(SOAPFaultException e)
						{
							// The SOAP fault message text is compared with the same retransmission
							// codes as the fault code above, with the same outcomes.
							if (retransmissionErrors.Contains(e.getMessage()))
							{
								LOG.info("Send to tip failed but was error: " + e.getMessage() + ". File not removed from queue. Will try to send the message again the next time");
								queue.unlockFirstFile();
								sendRetryCount *= 2;
							}
							else
							{
								LOG.info("Send to tip failed, invalid request, Removed from local queue " + messageToSend.getdGuidSGuid());
								offlineQueueHelper.removeAndCreateStatusMessage();
							}
							throw new IntegrationModuleException(e.getMessage());
						}
						catch(ClientTransportException e)
						{
							// A transport failure is transient. The item is unlocked and the
							// back-off doubles, and the stop flag stays unset, so after the pause
							// the loop picks the same head item again.
							LOG.error("No connection could be made with the TIP System. Retry after: " + propertyHandler.getProperty("MESSAGE_QUEUE_TIMER") + " for the following sguid dguid : " + messageToSend.getdGuidSGuid());
							LOG.error(e);
							queue.unlockFirstFile();
							sendRetryCount *= 2;
							throw new IntegrationModuleException(I18nHelper.getLabel("error.connection.tip"));
						}
						LOG.debug("***** Check response message send from TIP system....****");
						// Any send that returns, whatever its response code, resets the back-off.
						sendRetryCount = 1;
						proceedResponse(simpleResponseType, messageToSend, this.queue);
					}
					catch(IntegrationModuleException ie)
					{
						// Every IntegrationModuleException from this pass ends here, so the flags
						// set above are applied and the pause always follows.
						proceedIntegrationModuleException(ie, messageToSend, offlineQueueHelper);
					}
				}
				catch(Exception unexpected)
				{
					LOG.error("Unexpected exception occured. Will try to unlock first file on queue.", unexpected);
					this.queue.unlockFirstFile();
				}
			}
			LOG.debug("<<< daemon process\n");
			// The stop request is checked only after the loop has ended, not between items. When
			// set, run ends by throwing an unchecked exception.
			if(stopRequested)
			{
				throw new java.lang.RuntimeException();
			}
		}

		/// <summary>
		/// Shared by every instance. Only shouldStopProcessing sets it, and nothing in this class
		/// sets it back to false.
		/// </summary>
		public static bool stopRequested = false;

		/// <summary>
		/// Sets the shared flag only. A run already in progress finishes its loop and then throws.
		/// </summary>
		public virtual void shouldStopProcessing()
		{
			stopRequested = true;
		}

	}

}
