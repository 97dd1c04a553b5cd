/*
 * Every public call passes its closure number, name, parameter types and arguments to profiled.
 * profiled packs this module, the arguments and a join point into closure state and has the perf4j
 * timing aspect run that closure. The work of each call sits in a static aroundBody method that
 * takes the module as its first argument. Register, update, revoke and the two archive calls end
 * in registerEvent, as does registerMedicationSchemeEntries, which turns TIP's answer into a
 * protocol Status. getStatusMessages calls TIP directly and merges in matching status messages
 * from the static queue. The static constructor builds the join points, which every call reads by
 * index.
 */
namespace be.business.connector.gfddpp.tipsystem
{
    using ikvm.@internal;
    using be.business.connector.common;
    using be.business.connector.common.module;
    using be.business.connector.core.exceptions;
    using be.business.connector.core.utils;
    using be.business.connector.core.technical.connector.utils;
    using be.business.connector.gfddpp.domain;
    using be.business.connector.gfddpp.domain.medicationscheme.protocol;
    using be.business.connector.gfddpp.tipsystem.offline.queue;
    using be.business.connector.gfddpp.tipsystem.status.offline.queue;
    using be.business.connector.gfddpp.utils;
    using be.business.connector.projects.common.services.tipsystem;
    using be.cyrevia.gfddpp.common.medicationscheme.status;
    using be.cyrevia.gfddpp.helper;
    using be.cyrevia.standards.smoa.schema.model.v1;
    using be.cyrevia.standards.smoa.schema.v1;
    using be.ehealth.cyrevia.gfddpp.services.tipsystem;
    using be.fgov.ehealth.etee.crypto.encrypt;
    using org.apache.commons.collections;
    using org.apache.commons.lang;
    using org.apache.log4j;
    using org.aspectj.lang;
    using org.aspectj.runtime.@internal;
    using org.aspectj.runtime.reflect;
    using org.perf4j.aop;
    using org.perf4j.log4j.aop;
    using java.lang;
    using java.lang.annotation;
    using java.util;
    using Status = be.business.connector.gfddpp.domain.medicationscheme.Status;
    using DataEntry = be.business.connector.gfddpp.domain.medicationscheme.DataEntry;

    /// <summary>
    /// The writes to the shared record service. Register, update and revoke (and the archive events) are validated
    /// and put on the offline queue, which QueueBehavior sends on the MESSAGE_QUEUE_TIMER period; medication scheme
    /// entries and status messages are exchanged with TIP at once.
    /// </summary>
    public class TIPSystemIntegrationModuleImpl : AbstractIntegrationModule, TIPSystemIntegrationModule
    {
        /// <summary>
        /// Assigned in the static constructor, after the join points are built.
        /// </summary>
        private static Logger LOG;

        // Shared by every module instance; the mock replaces it with an in-memory queue.
        protected static StatusMessageQueue statusMessageQueue;

        /// <summary>
        /// A property key, not a TIP id: registerEvent and getStatusMessages read the actual TIP id
        /// from the property handler under this key.
        /// </summary>
        private const string DEFAULT_TIP_ID = "default.tip.id";

        /// <summary>
        /// The only TIP status code treated as success. registerMedicationSchemeEntries and
        /// getStatusMessages treat any other code as failure.
        /// </summary>
        private const string SUCCESS = "TIP_200";

        /// <summary>
        /// Null when the module is built with startOfflineQueue false. registerEvent then returns
        /// right after validation for every procedure that is not sent at once.
        /// </summary>
        private EHealthMessageQueueFacade messageQueueFacade;

        /// <summary>
        /// Set only when the offline queue is started, like messageQueueFacade.
        /// </summary>
        private QueueControle queueControle;

        /// <summary>
        /// Schema-checks the XML of a message that is sent at once, before it is sealed.
        /// </summary>
        private SingleMessageValidationHelper xmlValidationhelper;

        // Join points and annotations by closure number: archivePrescription 0, archivePrescriptionComment 1,
        // registerData 2, registerMedicationSchemeEntries 3, revokeData 4, updateData 5, getStatusMessages 6.
        private static JoinPoint.StaticPart[] staticParts;

        /// <summary>
        /// Filled lazily by profiled, one slot per closure number, for the seven profiled methods.
        /// </summary>
        private static Annotation[] annotations = new Annotation[7];

        /// <summary>
        /// Created on first use by GetCallerId and reused by every getDeclaredMethod lookup in
        /// profiled.
        /// </summary>
        private static CallerID callerId;

        /// <summary>
        /// What registerEvent did: the message with its identifiers and, when it was sent at once, TIP's answer.
        /// </summary>
        public class RegisterEventResponse : Object
        {
            /// <summary>
            /// Set by registerEvent as soon as validation passes, before any session check or send.
            /// </summary>
            private SingleMessageInfo singleMessageInfo;

            /// <summary>
            /// Set only when the message was sent to TIP at once; it stays null for queued or
            /// validated-only messages.
            /// </summary>
            private SimpleResponseType tipResponse;

            // Made by its module (a Java inner class).
            public RegisterEventResponse(TIPSystemIntegrationModuleImpl outer)
            {
            }

            public virtual SingleMessageInfo getSingleMessageInfo() => singleMessageInfo;

            public virtual void setSingleMessageInfo(SingleMessageInfo singleMessageInfo)
            {
                this.singleMessageInfo = singleMessageInfo;
            }

            public virtual SimpleResponseType getTipResponse() => tipResponse;

            public virtual void setTipResponse(SimpleResponseType tipResponse)
            {
                this.tipResponse = tipResponse;
            }
        }

        /// <summary>
        /// The default constructor always starts the offline queue.
        /// </summary>
        public TIPSystemIntegrationModuleImpl() : this(true)
        {
        }

        /// <summary>
        /// With startOfflineQueue the messages go to the MESSAGE_QUEUE_FOLDER queue, status messages to the
        /// STATUS_MESSAGE_QUEUE_FOLDER queue, and the queue is sent every MESSAGE_QUEUE_TIMER seconds.
        /// </summary>
        public TIPSystemIntegrationModuleImpl(bool startOfflineQueue)
        {
            xmlValidationhelper = new SingleMessageValidationHelper();
            if (startOfflineQueue)
            {
                // Both the queue facade and the status queue take the property handler and the
                // encryption utilities inherited from AbstractIntegrationModule.
                messageQueueFacade = new EHealthMessageQueueFacade(getPropertyHandler(), getEncryptionUtils());
                // Assigns the static field, so building another module with the queue replaces the
                // status queue that every instance reads in getStatusMessages.
                statusMessageQueue = new StatusMessageQueue(getPropertyHandler(), getEncryptionUtils());
                queueControle = new QueueControle();
                // QueueBehavior receives the message queue and the status queue together, so
                // processing starts only once both exist.
                queueControle.processMessages(new QueueBehavior(messageQueueFacade.getQueue(), statusMessageQueue));
            }
            LOG.debug("******************** TIP module init **********************");
        }

        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.TIPSystemIntegrationModuleImpl#archivePrescription", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string archivePrescription(string rid)
        {
            // Index 0 must match this method's slot in staticParts and annotations. The Class
            // array must match the declared parameters exactly, or getDeclaredMethod in profiled
            // finds no method.
            return (string)profiled(0, "archivePrescription", new Class[] { ClassLiteral<String>.Value }, new object[] { rid }, s => new ArchivePrescriptionClosure(s));
        }

        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.TIPSystemIntegrationModuleImpl#archivePrescriptionComment", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string archivePrescriptionComment(string rid, string comment)
        {
            return (string)profiled(1, "archivePrescriptionComment", new Class[] { ClassLiteral<String>.Value, ClassLiteral<String>.Value }, new object[] { rid, comment }, s => new ArchivePrescriptionCommentClosure(s));
        }

        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.TIPSystemIntegrationModuleImpl#registerData", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string registerData(byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent)
        {
            // dataTypes and dataArgs give the four-parameter shape that registerData, revokeData
            // and updateData share, so the three stay consistent with the join point built from
            // the same type string.
            return (string)profiled(2, "registerData", dataTypes(), dataArgs(singleMessage, tipId, requestPatientSignature, patientConsent), s => new RegisterDataClosure(s));
        }

        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.TIPSystemIntegrationModuleImpl#registerMedicationSchemeEntries", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual StoreDataEntriesResponse registerMedicationSchemeEntries(StoreDataEntriesRequest storeDataEntriesRequest)
        {
            // The aspect returns the closure's result as an object, so the cast yields the
            // StoreDataEntriesResponse built in registerMedicationSchemeEntries_aroundBody6.
            return (StoreDataEntriesResponse)profiled(3, "registerMedicationSchemeEntries", new Class[] { ClassLiteral<StoreDataEntriesRequest>.Value }, new object[] { storeDataEntriesRequest }, s => new RegisterMedicationSchemeEntriesClosure(s));
        }

        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.TIPSystemIntegrationModuleImpl#revokeData", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual void revokeData(byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent)
        {
            // The result of profiled is ignored because revokeData returns nothing.
            profiled(4, "revokeData", dataTypes(), dataArgs(singleMessage, tipId, requestPatientSignature, patientConsent), s => new RevokeDataClosure(s));
        }

        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.TIPSystemIntegrationModuleImpl#updateData", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string updateData(byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent)
        {
            return (string)profiled(5, "updateData", dataTypes(), dataArgs(singleMessage, tipId, requestPatientSignature, patientConsent), s => new UpdateDataClosure(s));
        }

        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.TIPSystemIntegrationModuleImpl#getStatusMessages", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string getStatusMessages(string sGuid, string dGuid)
        {
            // Closure number 6 and two String parameters, matching the last join point built in
            // InitializeJoinPoints.
            return (string)profiled(6, "getStatusMessages", new Class[] { ClassLiteral<String>.Value, ClassLiteral<String>.Value }, new object[] { sGuid, dGuid }, s => new GetStatusMessagesClosure(s));
        }

        /// <summary>
        /// Stops the offline queue: a run in progress ends, no further run starts.
        /// </summary>
        public virtual void shutdownGracefully()
        {
            LOG.info("******************** TIP module shutting down **********************");
            queueControle.shutdown();
        }

        /// <summary>
        /// Boolean.TYPE is the primitive boolean class, which matches the bool parameter; the boxed
        /// Boolean class would not match the declared method.
        /// </summary>
        private static Class[] dataTypes() => new Class[] { ClassLiteral<byte[]>.Value, ClassLiteral<String>.Value, Boolean.TYPE, ClassLiteral<ThreeStateBoolean>.Value };

        /// <summary>
        /// The order matches dataTypes: message, TIP id, the boxed signature flag, consent. The
        /// flag is boxed so it fits the object array.
        /// </summary>
        private static object[] dataArgs(byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent) =>
            new object[] { singleMessage, tipId, Conversions.booleanObject(requestPatientSignature), patientConsent };

        /// <summary>
        /// Woven call: the state holds this module, the arguments and the join point; the timing aspect runs the
        /// closure under the method's [Profiled] tag.
        /// </summary>
        private object profiled(int index, string methodName, Class[] parameterTypes, object[] args, global::System.Func<object[], AroundClosure> closure)
        {
            // The join point carries this module as both this and target, together with the call's
            // arguments.
            JoinPoint joinPoint = Factory.makeJP(staticParts[index], this, this, args);
            TimingAspect aspect = TimingAspect.aspectOf();
            // For registerData's four arguments the state has six slots: the module at 0, the
            // arguments at 1 to 4, and the join point at 5.
            object[] state = new object[args.Length + 2];
            state[0] = this;
            global::System.Array.Copy(args, 0, state, 1, args.Length);
            state[args.Length + 1] = joinPoint;
            // The annotation is looked up by reflection on a method's first call and cached in its
            // slot; later calls reuse it.
            if (annotations[index] == null)
            {
                annotations[index] = ClassLiteral<TIPSystemIntegrationModuleImpl>.Value.getDeclaredMethod(methodName, parameterTypes, GetCallerId()).getAnnotation(ClassLiteral<Profiled>.Value);
            }
            // The closure is linked to its join point, then doPerfLogging times it under the
            // cached [Profiled] annotation and returns the closure's result.
            return ((AbstractTimingAspect)aspect).doPerfLogging(closure(state).linkClosureAndJoinPoint(69648), (Profiled)annotations[index]);
        }

        /// <summary>
        /// Validates the single message for the call (info is the queue's method name) and hands it on: the
        /// medication scheme procedure is sealed for TIP and sent at once, every other one is put on the offline
        /// queue. Without an offline queue (mock) the validated message is only returned.
        /// </summary>
        protected internal virtual RegisterEventResponse registerEvent(byte[] singleMessage, string info, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent, string procedure, long startTimeStamp)
        {
            // Created first, so the validated-only return path can hand back the message info.
            RegisterEventResponse registerEventResponse = new RegisterEventResponse(this);
            try
            {
                LOG.debug(new StringBuilder().append("******************** ").append(procedure).append(" - Validate event type **********************").toString());
                SingleMessageInfo singleMessageInfo = new SingleMessageInfo(singleMessage);
                // info selects the validation: the REVOKEDATA name gets validateRevokeData and the
                // UPDATEDATA name gets validateUpdateData. Anything else, including REGISTERDATA
                // from the archive and medication scheme calls, gets register validation and
                // setGuids.
                bool revoke = String.instancehelper_equals(MethodName.REVOKEDATA.name(), info);
                if (revoke)
                {
                    singleMessageInfo.validateRevokeData();
                }
                else if (String.instancehelper_equals(MethodName.UPDATEDATA.name(), info))
                {
                    singleMessageInfo.validateUpdateData();
                }
                else
                {
                    singleMessageInfo.validateRegisterData();
                    // Only this branch calls setGuids; update and revoke messages are not given
                    // GUIDs here.
                    singleMessageInfo.setGuids();
                }
                registerEventResponse.setSingleMessageInfo(singleMessageInfo);
                // The test is on the procedure name, not on info, so only
                // registerMedicationSchemeEntries is sent at once.
                bool sendNow = String.instancehelper_equals("registerMedicationSchemeEntries", procedure);
                // Without a queue facade and with nothing to send at once, the method returns
                // before the session check, the sealing and the queueing.
                if (messageQueueFacade == null && !sendNow)
                {
                    return registerEventResponse;
                }
                // The session is asserted only after validation, so a malformed message fails
                // first. A failure here is caught below like any other.
                ApplicationConfig.getInstance().assertValidSession();
                // pharmacyId both checks the NIHII on the immediate path and is passed with each
                // queued message.
                string pharmacyId = StandaloneRequestorProvider.getRequestorIdInformation();
                SealedMessageRequestType request = new SealedMessageRequestType();
                // A null or empty tipId falls back to the id stored under the default.tip.id
                // property; a non-empty one is used as given.
                request.setRoutingParameters(RequestCreatorUtils.createRoutingParameter(StringUtils.isEmpty(tipId) ? getPropertyHandler().getProperty(DEFAULT_TIP_ID) : tipId));
                // Revoke uses the revoke authorization parameters and ignores the signature flag
                // and consent. Every other procedure passes them with the patient id read from the
                // message.
                request.setAuthorizationParameters(revoke ? RequestCreatorUtils.createAuthorizationRevokeParameters() : RequestCreatorUtils.createAuthorizationParameters(requestPatientSignature, patientConsent, null, singleMessageInfo.getPatientId(), getEncryptionUtils()));
                if (sendNow)
                {
                    // On the immediate path the pharmacy NIHII is validated, the header is checked
                    // to be filled, and the XML is schema-checked before sealing. Any failure
                    // throws and ends in the catch.
                    singleMessageInfo.validateSingleMessageHeaderFilled(singleMessageInfo.validateNihiiPharmacyId(pharmacyId));
                    byte[] xml = singleMessageInfo.getXmlBytes();
                    xmlValidationhelper.assertValidSingleMessage(xml);
                    // Only the first encryption token that getTIP_ETK returns for the routed TIP
                    // id is used to seal.
                    EncryptionToken etk = (EncryptionToken)getEtkHelper().getTIP_ETK(request.getRoutingParameters().getTIPId()).get(0);
                    request.setSingleMessageSealed(SealedProcessor.createSealedAsync(etk, xml, "SingleMessage"));
                    LOG.info(new StringBuilder().append("******************** ").append(procedure).append(" - CALL TIP **********************").toString());
                    // TIP's answer is kept in the response, where registerMedicationSchemeEntries
                    // reads its status.
                    registerEventResponse.setTipResponse(TipSystemServiceImpl.getInstance().registerData(request));
                }
                else
                {
                    // On the queued path the plain message XML goes into the sealed-message slot.
                    // The whole request is then written as XML and encoded as UTF-8 bytes to form
                    // the queued message.
                    request.setSingleMessageSealed(singleMessageInfo.getXmlBytes());
                    SealedMessageRequestTypeXml requestXml = new SealedMessageRequestTypeXml();
                    requestXml.setSealedMessageRequestType(request);
                    byte[] message = global::System.Text.Encoding.UTF8.GetBytes(getJaxContextCentralizer().toXml(ClassLiteral<SealedMessageRequestTypeXml>.Value, requestXml));
                    string events = singleMessageInfo.getEvents();
                    // Each queued message gets a fresh random UUID as its id.
                    string messageId = UUID.randomUUID().toString();
                    if (revoke)
                    {
                        // The same info test picks the queue operation: revoke maps to deleteData,
                        // update to updateData, and anything else to registerData.
                        messageQueueFacade.deleteData(message, events, messageId, pharmacyId);
                    }
                    else if (String.instancehelper_equals(MethodName.UPDATEDATA.name(), info))
                    {
                        messageQueueFacade.updateData(message, events, messageId, pharmacyId);
                    }
                    else
                    {
                        messageQueueFacade.registerData(message, events, messageId, pharmacyId);
                    }
                    LOG.info(new StringBuilder().append("******************** ").append(procedure).append(" - put on the offline queue **********************").toString());
                }
                // Logs at debug the time elapsed since the startTimeStamp that the calling
                // aroundBody method took.
                LOG.debug(new StringBuilder().append(procedure).append(" took ").append(java.lang.System.currentTimeMillis() - startTimeStamp).append(" ms").toString());
            }
            catch (global::System.Exception exception)
            {
                // Any exception goes to Exceptionutils.errorHandler. If the handler returns,
                // registerEvent returns null instead of a response.
                Exceptionutils.errorHandler(exception);
                return null;
            }
            return registerEventResponse;
        }

        internal static string archivePrescription_aroundBody0(TIPSystemIntegrationModuleImpl objectImpl, string rid, JoinPoint ajc_thisJoinPoint)
        {
            ArchivePrescriptionEvent archiveEvent = new ArchivePrescriptionEvent();
            archiveEvent.setPrescriptionId(rid);
            // Archive events go through the register path with no TIP id, no signature and no
            // consent, so the default TIP id is used. The result is the events string of the
            // validated message.
            return objectImpl.registerEvent(objectImpl.createSingleMessage(archiveEvent), MethodName.REGISTERDATA.name(), null, false, null, "archivePrescription", java.lang.System.currentTimeMillis()).getSingleMessageInfo().getEvents();
        }

        internal static string archivePrescriptionComment_aroundBody2(TIPSystemIntegrationModuleImpl objectImpl, string rid, string comment, JoinPoint ajc_thisJoinPoint)
        {
            ArchivePrescriptionCommentEvent archiveEvent = new ArchivePrescriptionCommentEvent();
            archiveEvent.setPrescriptionId(rid);
            archiveEvent.setComment(comment);
            // Same path as archivePrescription; the comment rides in the event itself.
            return objectImpl.registerEvent(objectImpl.createSingleMessage(archiveEvent), MethodName.REGISTERDATA.name(), null, false, null, "archivePrescriptionComment", java.lang.System.currentTimeMillis()).getSingleMessageInfo().getEvents();
        }

        internal static string registerData_aroundBody4(TIPSystemIntegrationModuleImpl objectImpl, byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent, JoinPoint ajc_thisJoinPoint)
        {
            // Returns the events string taken from the validated message, not a reply from TIP,
            // because this procedure is never sent at once.
            return objectImpl.registerEvent(singleMessage, MethodName.REGISTERDATA.name(), tipId, requestPatientSignature, patientConsent, "registerData", java.lang.System.currentTimeMillis()).getSingleMessageInfo().getEvents();
        }

        internal static StoreDataEntriesResponse registerMedicationSchemeEntries_aroundBody6(TIPSystemIntegrationModuleImpl objectImpl, StoreDataEntriesRequest request, JoinPoint ajc_thisJoinPoint)
        {
            LOG.debug("******************** REGISTER_MEDICATIONSCHEME_ENTRIES - Validate incoming fields **********************");
            StoreDataEntriesResponse response = new StoreDataEntriesResponse();
            // A new server message id for each call; the client message id is echoed, or left null
            // when the request itself is null.
            response.setServerMessageID(UUID.randomUUID().toString());
            response.setClientMessageID(request != null ? request.getClientMessageID() : null);
            // Validation comes before any conversion. If there are errors, they all go into one
            // Status with the validation error code, and TIP is not called.
            List errors = GFDDPPValidationUtils.validate(request);
            if (CollectionUtils.isNotEmpty(errors))
            {
                Status status = new Status(MSStatusCode.MEDICATION_SCHEME_VALIDATION_ERRORS.getCode(), MSStatusResolver.getStatusMessage(MSStatusCode.MEDICATION_SCHEME_VALIDATION_ERRORS));
                status.getErrors().addAll(errors);
                response.setStatus(status);
                return response;
            }
            MedicationSchemeEntriesRequest entries = new MedicationSchemeEntriesRequest();
            entries.setClientMessageId(request.getClientMessageID());
            entries.setSubjectId(request.getSubjectID());
            Iterator iterator = request.getDataEntries().iterator();
            while (iterator.hasNext())
            {
                DataEntry dataEntry = (DataEntry)iterator.next();
                DataEntryRequest entry = new DataEntryRequest();
                // The URI names the entry: /subject/{id}/medication-scheme/new, or .../{dataEntryId}/{version}.
                entry.setDataEntryId(dataEntry.getDataEntryURI().Split(new char[] { '/' }, global::System.StringSplitOptions.RemoveEmptyEntries)[3]);
                // The dguid, availabilityStatus and formatCode metadata keys are read by name. The
                // last two are upper-cased and must then name a constant of their enum.
                entry.setDguid((string)dataEntry.getMetadata().get("dguid"));
                entry.setAvailabilityStatus(AvailabilityStatus.valueOf(((string)dataEntry.getMetadata().get("availabilityStatus")).ToUpper()));
                entry.setFormatCode(FormatCode.valueOf(((string)dataEntry.getMetadata().get("formatCode")).ToUpper()));
                EncryptedDataType data = new EncryptedDataType();
                // The business bytes are placed in the encrypted data slot exactly as they come
                // from the entry.
                data.setData(dataEntry.getBusinessData());
                entry.setEncryptedData(data);
                MetaDataListType metaData = new MetaDataListType();
                // Every metadata pair is copied as a key and value, including the three keys
                // already read above.
                Iterator keys = dataEntry.getMetadata().keySet().iterator();
                while (keys.hasNext())
                {
                    MetaDataType item = new MetaDataType();
                    item.setKey((string)keys.next());
                    item.setValue((string)dataEntry.getMetadata().get(item.getKey()));
                    metaData.getMetaData().add(item);
                }
                entry.setMetaDataList(metaData);
                entries.getDataEntry().add(entry);
            }
            // The procedure name routes this through the immediate send path, with REGISTERDATA
            // validation and the default TIP id.
            RegisterEventResponse registerEventResponse = objectImpl.registerEvent(objectImpl.createSingleMessage(entries), MethodName.REGISTERDATA.name(), null, false, null, "registerMedicationSchemeEntries", java.lang.System.currentTimeMillis());
            // Reads TIP's status from the response that registerEvent stored on the immediate
            // path.
            StatusType tipStatus = ((ResponseType)registerEventResponse.getTipResponse()).getStatus();
            response.setSubjectID(request.getSubjectID());
            if (String.instancehelper_equals(SUCCESS, tipStatus.getCode()))
            {
                // On success, only the first entry's node version counts: null, meaning a new
                // node, gives version 1, otherwise the version plus one, so 4 gives 5.
                Integer nodeVersion = ((DataEntry)request.getDataEntries().get(0)).getNodeVersion();
                response.setStatus(new Status(MSStatusCode.MEDICATION_SCHEME_SUCCESS.getCode(), MSStatusResolver.getStatusMessage(MSStatusCode.MEDICATION_SCHEME_SUCCESS)));
                response.setVersion(nodeVersion == null ? 1 : nodeVersion.intValue() + 1);
                response.setLastUpdated(Calendar.getInstance());
                // The response returns the request's entries as they were sent, alongside the new
                // version and the current time.
                response.getDataEntries().addAll(request.getDataEntries());
            }
            else
            {
                // On failure the text is TIP's code in brackets followed by each localized
                // message, for example "[X] first second". It is reported under the technical
                // error code.
                StringBuilder statusText = new StringBuilder().append("[").append(tipStatus.getCode()).append("]");
                Iterator messages = tipStatus.getMessage().iterator();
                while (messages.hasNext())
                {
                    statusText.append(" ").append(((LocalisedString)messages.next()).getValue());
                }
                response.setStatus(new Status(MSStatusCode.MEDICATION_SCHEME_TECHNICAL_ERROR.getCode(), statusText.toString()));
            }
            return response;
        }

        internal static void revokeData_aroundBody8(TIPSystemIntegrationModuleImpl objectImpl, byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent, JoinPoint ajc_thisJoinPoint)
        {
            // The result of registerEvent is dropped; only a validation or send failure reaches
            // errorHandler.
            objectImpl.registerEvent(singleMessage, MethodName.REVOKEDATA.name(), tipId, requestPatientSignature, patientConsent, "revokeData", java.lang.System.currentTimeMillis());
        }

        internal static string updateData_aroundBody10(TIPSystemIntegrationModuleImpl objectImpl, byte[] singleMessage, string tipId, bool requestPatientSignature, ThreeStateBoolean patientConsent, JoinPoint ajc_thisJoinPoint)
        {
            // Like registerData, this returns the events string of the validated message.
            return objectImpl.registerEvent(singleMessage, MethodName.UPDATEDATA.name(), tipId, requestPatientSignature, patientConsent, "updateData", java.lang.System.currentTimeMillis()).getSingleMessageInfo().getEvents();
        }

        /// <summary>
        /// Asks TIP for the status messages of the GUIDs and adds those the offline queue made locally for them.
        /// </summary>
        internal static string getStatusMessages_aroundBody12(TIPSystemIntegrationModuleImpl objectImpl, string sGuid, string dGuid, JoinPoint ajc_thisJoinPoint)
        {
            // Asserted before the try, so a session failure propagates without passing through
            // errorHandler.
            ApplicationConfig.getInstance().assertValidSession();
            try
            {
                LOG.debug("******************** GETSTATUSMESSAGES - Create request **********************");
                // This call always uses the TIP id stored under the default.tip.id property; no
                // caller-supplied id exists here.
                string tipId = objectImpl.getPropertyHandler().getProperty(DEFAULT_TIP_ID);
                string requestXml = RequestCreatorUtils.createRequestGetStatus(StandaloneRequestorProvider.getRequestorIdInformation(), StandaloneRequestorProvider.getRequestorTypeInformation(), sGuid, dGuid);
                RoutedSealedRequestType request = new RoutedSealedRequestType();
                // The request parameters are sealed for TIP's keys and routed to the same default
                // TIP id.
                request.setRequestParametersSealed(SealedProcessor.createSealedSync(objectImpl.getEtkHelper().getTIP_ETK(tipId), requestXml, "GetStatusParams"));
                request.setRoutingParameters(RequestCreatorUtils.createRoutingParameter(tipId));
                LOG.info("******************** GETSTATUSMESSAGES - CALL TIP **********************");
                RoutedSealedResponseType response = TipSystemServiceImpl.getInstance().retrieveStatusMessages(request);
                StatusType status = ((ResponseType)response).getStatus();
                // A null status or any code other than TIP_200 throws IntegrationModuleException,
                // which the catch passes to errorHandler.
                if (status == null || !String.instancehelper_equals(SUCCESS, status.getCode()))
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.technical.status.null"));
                }
                // TIP's sealed single message is unsealed and parsed; its folder is expected to be
                // an event folder, into which local messages are merged.
                SingleMessage singleMessage = (SingleMessage)objectImpl.getJaxContextCentralizer().toObject(ClassLiteral<SingleMessage>.Value, Crypto.unseal(response.getSingleMessageSealed()));
                EventFolderType folder = (EventFolderType)singleMessage.getUnsigned().getAbstractFolder();
                List local = new ArrayList();
                // The whole shared queue is drained into a local list first, so messages put back
                // below are not polled again within this loop.
                while (!statusMessageQueue.isEmpty())
                {
                    local.add(statusMessageQueue.poll());
                }
                Iterator iterator = local.iterator();
                while (iterator.hasNext())
                {
                    StatusMessageType statusMessage = (StatusMessageType)iterator.next();
                    SubjectReferenceType reference = statusMessage.getSubjectReference();
                    // An empty GUID filter matches everything. With both GUIDs empty every queued
                    // message is merged; with only sGuid "A", each message whose session GUID is A
                    // is merged, whatever its dispensation GUID.
                    if ((StringUtils.isEmpty(sGuid) || String.instancehelper_equals(sGuid, reference.getSessionGUID())) && (StringUtils.isEmpty(dGuid) || String.instancehelper_equals(dGuid, reference.getDispensationGUID())))
                    {
                        // Merged messages are consumed: they leave the queue and are added to the
                        // folder's entity space after TIP's own entries.
                        folder.getEntitySpace().getEntity().add(statusMessage);
                    }
                    else
                    {
                        // Messages that do not match are put back on the shared queue for a later
                        // call.
                        statusMessageQueue.add(statusMessage);
                    }
                }
                // Returns the whole single message, TIP's content plus the merged local messages,
                // as XML.
                return objectImpl.getJaxContextCentralizer().toXml(ClassLiteral<SingleMessage>.Value, singleMessage);
            }
            catch (global::System.Exception exception)
            {
                Exceptionutils.errorHandler(exception);
                return null;
            }
        }

        /// <summary>
        /// A single message holding one event, with its creation date; registerEvent gives it its GUIDs.
        /// </summary>
        private byte[] createSingleMessage(object @event)
        {
            be.cyrevia.standards.smoa.schema.v1.ObjectFactory objectFactory = new be.cyrevia.standards.smoa.schema.v1.ObjectFactory();
            SingleMessage singleMessage = objectFactory.createSingleMessage();
            SmoaMessageType smoaMessageType = objectFactory.createSmoaMessageType();
            HeaderType headerType = objectFactory.createHeaderType();
            // The header's creation date is the current time.
            GregorianCalendar gregorianCalendar = new GregorianCalendar();
            gregorianCalendar.setTimeInMillis(java.lang.System.currentTimeMillis());
            headerType.setMessageCreateDate(javax.xml.datatype.DatatypeFactory.newInstance().newXMLGregorianCalendar(gregorianCalendar));
            smoaMessageType.setHeader(headerType);
            EventFolderType eventFolderType = objectFactory.createEventFolderType();
            // The events list holds exactly the one event passed in, and an empty entity space is
            // set beside it.
            eventFolderType.setEvents(new EventFolderType.Events());
            eventFolderType.getEvents().getEvent().add(@event);
            eventFolderType.setEntitySpace(new EventFolderType.EntitySpace());
            smoaMessageType.setAbstractFolder(objectFactory.createEventFolder(eventFolderType));
            singleMessage.setUnsigned(smoaMessageType);
            // The message is written as XML and returned as UTF-8 bytes, the form that
            // registerEvent expects.
            return global::System.Text.Encoding.UTF8.GetBytes(getJaxContextCentralizer().toXml(ClassLiteral<SingleMessage>.Value, singleMessage));
        }

        private static CallerID GetCallerId()
        {
            // Created on first use and kept in the static field for every later lookup.
            if (callerId == null)
            {
                callerId = new CallerIdMarker();
            }
            return callerId;
        }

        private static void InitializeJoinPoints()
        {
            // The colon-separated type and name strings describe each method's signature for its
            // join point. data and dataNames are shared by registerData, revokeData and
            // updateData.
            Factory factory = new Factory("TIPSystemIntegrationModuleImpl.java", ClassLiteral<TIPSystemIntegrationModuleImpl>.Value);
            string data = "[B:java.lang.String:boolean:be.business.connector.gfddpp.domain.ThreeStateBoolean";
            string dataNames = "singleMessage:tipId:requestPatientSignature:patientConsent";
            string module = "be.business.connector.gfddpp.tipsystem.TIPSystemIntegrationModuleImpl";
            string exception = "be.business.connector.core.exceptions.IntegrationModuleException";
            // The array position of each part is the closure number that the matching public
            // method passes to profiled, so reordering it would time calls under the wrong join
            // point.
            staticParts = new JoinPoint.StaticPart[]
            {
                factory.makeSJP("method-execution", factory.makeMethodSig("1", "archivePrescription", module, "java.lang.String", "rid", exception, "java.lang.String"), 0),
                factory.makeSJP("method-execution", factory.makeMethodSig("1", "archivePrescriptionComment", module, "java.lang.String:java.lang.String", "rid:comment", exception, "java.lang.String"), 0),
                factory.makeSJP("method-execution", factory.makeMethodSig("1", "registerData", module, data, dataNames, exception, "java.lang.String"), 0),
                factory.makeSJP("method-execution", factory.makeMethodSig("1", "registerMedicationSchemeEntries", module, "be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesRequest", "storeDataEntriesRequest", exception, "be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesResponse"), 0),
                factory.makeSJP("method-execution", factory.makeMethodSig("1", "revokeData", module, data, dataNames, exception, "void"), 0),
                factory.makeSJP("method-execution", factory.makeMethodSig("1", "updateData", module, data, dataNames, exception, "java.lang.String"), 0),
                factory.makeSJP("method-execution", factory.makeMethodSig("1", "getStatusMessages", module, "java.lang.String:java.lang.String", "sGuid:dGuid", exception, "java.lang.String"), 0)
            };
        }

        static TIPSystemIntegrationModuleImpl()
        {
            // The join points are built before the logger and before any instance exists, which
            // profiled relies on.
            InitializeJoinPoints();
            LOG = Logger.getLogger(ClassLiteral<TIPSystemIntegrationModuleImpl>.Value);
        }

        /// <summary>
        /// A private CallerID subclass used only to supply the caller id for getDeclaredMethod in
        /// profiled.
        /// </summary>
        private sealed class CallerIdMarker : CallerID
        {
            internal CallerIdMarker()
            {
            }
        }
    }
}
