/*
 * Exposes five PCDH operations (medication scheme timestamps, medication scheme entries, pharmacy
 * details, data and data types) and runs each one through a perf4j timing aspect. Each public
 * method packs its arguments and an AspectJ join point into a state array and passes a closure to
 * doPerfLogging; the static _aroundBody methods take the same values and do the real work. That
 * work follows the same path in every body: check the session, validate the input, build the
 * request XML, seal it for the PCDH encryption tokens, call PcdhServiceImpl, check the status with
 * validateResponse, unseal, schema-check and unmarshal the SingleMessage. Encrypted content is
 * handled in two steps on bounded threads: key ids are first fetched into the shared KGSS cache,
 * and then entries are decrypted against that cache. The thread cap comes from the
 * "thread.number.limit" property, clamped to 30, and the constructor has to set the thread fields
 * before initThread reads them.
 */
namespace be.business.connector.PcdhIntegration
{
    using IKVM.Runtime;
    using ikvm.@internal;
    using be.cyrevia.gfddpp.common.log;
    using be.cyrevia.gfddpp.common.medicationscheme.status;
    using be.cyrevia.gfddpp.common.status;
    using be.cyrevia.gfddpp.common.utils;
    using be.cyrevia.gfddpp.domain;
    using be.cyrevia.gfddpp.helper;
    using be.cyrevia.standards.gfddpp.request;
    using be.cyrevia.standards.smoa.schema.v1;
    using be.business.connector.common;
    using be.business.connector.common.module;
    using be.business.connector.core.exceptions;
    using be.business.connector.core.technical.connector.utils;
    using be.business.connector.core.utils;
    using be.business.connector.gfddpp.domain;
    using be.business.connector.gfddpp.domain.medicationscheme.protocol;
    using be.business.connector.gfddpp.pcdh;
    using be.business.connector.gfddpp.tipsystem.threading;
    using be.business.connector.gfddpp.utils;
    using be.business.connector.projects.common.services.pcdh;
    using be.ehealth.cyrevia.gfddpp.services.pcdh;
    using be.fgov.ehealth.etee.crypto.encrypt;
    using net.sf.ehcache;
    using org.apache.commons.collections;
    using org.apache.commons.lang;
    using org.apache.log4j;
    using org.aspectj.lang;
    using org.aspectj.runtime.@internal;
    using org.aspectj.runtime.reflect;
    using org.perf4j.aop;
    using org.perf4j.log4j.aop;
    using java.io;
    using java.lang;
    using java.lang.annotation;
    using java.util;
    using java.util.concurrent;
    using Status = be.business.connector.gfddpp.domain.medicationscheme.Status;

    /// <summary>
    /// Keeps only the thread settings and the XML validation helper as its own instance state. The
    /// ETK helper, the ETK and KGSS caches, the property handler, the JAXB context centralizer and
    /// the encryption utils are reached through getters that this class calls but does not define.
    /// </summary>
    public class PCDHIntegrationModuleImpl : AbstractIntegrationModule, PCDHIntegrationModule
    {
        /// <summary>
        /// Static logger shared by all instances and by the static body methods. It is assigned in
        /// the static constructor, after the join points are built.
        /// </summary>
        private static Logger LOG;

        /// <summary>
        /// Checks the unsealed SingleMessage bytes in every body method before they are
        /// unmarshalled. If that check throws, the message never reaches toObject and the exception
        /// goes to the catch block of that body.
        /// </summary>
        private SingleMessageValidationHelper xmlValidationhelper;

        /// <summary>
        /// Upper bound for threadLimit, set to 30 in the constructor. initThread clamps any
        /// configured value above it down to this number.
        /// </summary>
        private int MAX_THREAD;

        /// <summary>
        /// Permit count for the semaphores that throttle the key-fetch and product-decrypt threads.
        /// It is also passed to the entries mapping. It defaults to MAX_THREAD / 3 = 10 unless
        /// initThread finds the property.
        /// </summary>
        private int threadLimit;

        /// <summary>
        /// Configuration key that initThread looks up. It has to be assigned before initThread
        /// runs, or the lookup is done with a null key.
        /// </summary>
        private string THREAD_PROPERTY;

        /// <summary>
        /// Each StaticPart/Annotation pair belongs to one public operation. The static part is
        /// built once in InitializeJoinPoints, and the Profiled annotation is found by reflection
        /// on the first call and then reused.
        /// </summary>
        private static JoinPoint.StaticPart timestampsStaticPart;

        private static Annotation timestampsAnnotation;

        private static JoinPoint.StaticPart entriesStaticPart;

        private static Annotation entriesAnnotation;

        private static JoinPoint.StaticPart pharmacyDetailsStaticPart;

        private static Annotation pharmacyDetailsAnnotation;

        private static JoinPoint.StaticPart dataStaticPart;

        private static Annotation dataAnnotation;

        private static JoinPoint.StaticPart dataTypesStaticPart;

        private static Annotation dataTypesAnnotation;

        /// <summary>
        /// Lazily created by GetCallerId and passed to every reflective getDeclaredMethod lookup in
        /// this class.
        /// </summary>
        private static CallerID callerId;

        public static void InitializeStatics()
        {
        }

        /// <summary>
        /// Replaces the default threadLimit with the configured "thread.number.limit" value,
        /// clamped to MAX_THREAD. When the property handler is null or has no such property, the
        /// default of 10 stays in place.
        /// </summary>
        private void initThread()
        {
            PropertyHandler propertyHandler = getPropertyHandler();
            if (propertyHandler != null && propertyHandler.hasProperty(THREAD_PROPERTY))
            {
                int configuredLimit = propertyHandler.getIntegerProperty(THREAD_PROPERTY).intValue();
                // Values above the cap are clamped: 45 becomes 30, while 12 is kept as 12. Values
                // at or below 30 are taken as given.
                if (configuredLimit > MAX_THREAD)
                {
                    threadLimit = MAX_THREAD;
                    LOG.debug("The thread.number.limit is higher than what is tolerated, the maximum value will be used instead. The maximum value is :30");
                }
                else
                {
                    threadLimit = configuredLimit;
                }
            }

            LOG.debug(new StringBuilder().append("A maximum of ").append(threadLimit).append(
                "has been defined ").ToString());
        }

        /// <summary>
        /// Turns a PCDH response into an exception unless its status code means success. A null
        /// response and a null status each throw with their own localized label. On success the
        /// method only logs the code and returns.
        /// </summary>
        private void validateResponse(SealedResponseType response)
        {
            if (response != null)
            {
                StatusType status = ((ResponseType)response).getStatus();
                if (status == null)
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.technical.status.null"));
                }

                // The code is accepted when it is exactly "200" or equal to the string form of
                // StatusCode.PCDH_SUCCESS. Any other code, including null, leads to a throw below.
                if (!String.instancehelper_equals(status.getCode(), "200") &&
                    !String.instancehelper_equals(status.getCode(),
                        ((Enum)StatusCode.PCDH_SUCCESS).toString()))
                {
                    // Goes through the status messages in order, logging each one, until it finds
                    // one in the language of the default locale. An empty message list falls
                    // straight through to the code-only exception.
                    Iterator iterator = status.getMessage().iterator();
                    while (iterator.hasNext())
                    {
                        LocalisedString msg = (LocalisedString)iterator.next();
                        LOG.debug(new StringBuilder().append(
                            "******************** STATUS MESSAGE: ").append(msg.getValue()).append(
                            " **********************")
                            .ToString());
                        string language = ((Enum)msg.getLang()).toString();
                        java.lang.System.@out.println(
                            new StringBuilder().append("Language default :").append(
                                Locale.getDefault().toString()).ToString());
                        // Matches by checking whether the lowercased message language appears
                        // inside the default locale string. For example, with locale "nl_BE" and a
                        // message in NL, "nl" is found, so the result is "[code] text" built from
                        // the first matching message.
                        if (String.instancehelper_contains(
                            Locale.getDefault().toString(),
                            CharSequence.Cast(String.instancehelper_toLowerCase(language))))
                        {
                            throw new IntegrationModuleException(new StringBuilder().append("[").append(status.getCode()).append("] ")
                                .append(msg.getValue()).ToString());
                        }
                    }
                    // No message in the user's language: the failure is still reported, by its code.
                    throw new IntegrationModuleException(new StringBuilder().append("[").append(status.getCode()).append("]").ToString());
                }
                LOG.debug(new StringBuilder().append(
                    "******************** STATUS CODE ").append(status.getCode()).append(
                    " **********************")
                    .ToString());
            }
            else
            {
                // A null response counts as a technical failure and is never passed through as
                // success.
                throw new IntegrationModuleException(I18nHelper.getLabel("error.technical.response.null"));
            }
        }

        /// <summary>
        /// Returns the system encryption token, caching it in the ETK cache under the key
        /// "SystemETK". On a cache miss it takes the first token returned by
        /// getEtkHelper().getSystemETK() and stores it. Later calls read the stored object back.
        /// </summary>
        private EncryptionToken getSystemETKFromCache()
        {
            Cache cache = getEtkCache();
            Serializable key = Serializable.Cast("SystemETK");
            EncryptionToken systemEtk;
            if (cache.get(key) == null)
            {
                // Only element 0 of the token list is used and cached. An empty list makes get(0)
                // throw.
                systemEtk = (EncryptionToken)getEtkHelper().getSystemETK().get(0);
                Element element = new Element(Serializable.Cast("SystemETK"), Serializable.Cast(systemEtk));
                getEtkCache().put(element);
            }
            else
            {
                systemEtk = (EncryptionToken)getEtkCache().get(Serializable.Cast("SystemETK")).getObjectValue();
            }
            return systemEtk;
        }

        /// <summary>
        /// Starts one KGSS fetch thread for each key id that is not already in the KGSS cache, runs
        /// at most permits of them at once, and waits for all of them to finish. It throws if any
        /// thread reports an error. Callers rely on the cache being filled when this method
        /// returns.
        /// </summary>
        private void loadEncryptionKeysToCache(List uniqueEncryptionKeys, EncryptionToken SystemETK)
        {
            LOG.info(String.format("loading [%s] encryption keys to cache.", new object[] { Integer.valueOf(uniqueEncryptionKeys.size()) }));
            // The permit count is the smaller of threadLimit and the number of ids. For example, a
            // limit of 10 and 3 ids give 3 permits, and 0 ids give 0 permits, so the final wait
            // returns at once.
            int permits = Math.min(threadLimit, uniqueEncryptionKeys.size());
            Semaphore semaphore = new Semaphore(permits, true);
            bool errorOccurred = false;
            ArrayList kgssThreads = new ArrayList();
            Iterator iterator = uniqueEncryptionKeys.iterator();
            while (iterator.hasNext())
            {
                string keyId = (string)iterator.next();
                Cache cache = getKgssCache();
                // Ids already cached are skipped but still count toward permits. With 3 ids of
                // which 2 are cached, only one thread starts, and waiting for all 3 permits waits
                // only for that thread's permit.
                if (cache.get(Serializable.Cast(keyId)) != null)
                {
                    continue;
                }

                KGSSThread.EnsureKgssLoaded();
                KGSSThread kgssThread = new KGSSThread(semaphore, getKgssCache(), keyId,
                    SystemETK.getEncoded(), this);
                // A permit is taken before each start. Once permits threads hold one each, this
                // call blocks until one of them gives its permit back, which keeps concurrency at
                // the permit count.
                semaphore.acquireUninterruptibly();
                kgssThread.start();
                kgssThreads.add(kgssThread);
            }
            try
            {
                // Taking all permits at once blocks until every permit taken in the loop has been
                // given back.
                semaphore.acquireUninterruptibly(permits);
                // Read once every thread has released its permit, so each fetch has ended.
                iterator = kgssThreads.iterator();
                while (iterator.hasNext())
                {
                    // Every thread is checked, and a single exception is thrown if one or more of
                    // them flagged an error.
                    if (((KGSSThread)iterator.next()).isErrorOccured())
                    {
                        errorOccurred = true;
                    }
                }
                if (errorOccurred)
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.kgss.encryption.keys.not.equal"));
                }
            }
            catch (IllegalArgumentException exc)
            {
                // An IllegalArgumentException raised while waiting for the permits is only logged.
                // The method then returns normally, without checking the thread error flags.
                IllegalArgumentException exception = ByteCodeHelper.MapException<IllegalArgumentException>(exc, ByteCodeHelper.MapFlags.NoRemapping);
                LOG.debug(
                    new StringBuilder().append("Incorrect Thread configuration : ").append(
                        (object)exception)
                        .ToString());
            }
        }

        /// <summary>
        /// Decrypts the encrypted product content of every medication history entry in the wrapper,
        /// on threads bounded by threadLimit. The key ids are loaded into the KGSS cache first, and
        /// then one ProductDecryptorThread per entry is given that cache and the encoded system
        /// token.
        /// </summary>
        public virtual void convertEncryptedContentToProduct(SingleMessageWrapper wrapper)
        {
            // This semaphore is separate from the one in loadEncryptionKeysToCache and always has
            // threadLimit permits, whatever the number of entries.
            Semaphore semaphore = new Semaphore(threadLimit, true);
            EncryptionToken systemETKFromCache = getSystemETKFromCache();
            List allUniqueMedicationEventProductResponseEncryptionIds =
                wrapper.getAllUniqueMedicationHistoryEntriesEncryptionIds();
            LOG.info(new StringBuilder().append(
                "uniqueEncryptionKeys.size = ").append(
                allUniqueMedicationEventProductResponseEncryptionIds.size())
                .ToString());
            // The keys must be in the KGSS cache before any decryptor thread starts, because those
            // threads receive only the cache and not the key list.
            loadEncryptionKeysToCache(allUniqueMedicationEventProductResponseEncryptionIds, systemETKFromCache);
            LOG.debug(
                "******************* convertEncryptedContentToProduct ***********************");
            // When the wrapper reports no encryption ids, no decryptor thread is started and the
            // entries are left as they are.
            if (allUniqueMedicationEventProductResponseEncryptionIds.size() > 0)
            {
                Iterator iterator = wrapper.getAllMedicationHistoryEntries().iterator();
                while (iterator.hasNext())
                {
                    // One thread is started per entry, not per unique key. For example, 50 entries
                    // sharing 2 keys lead to 2 key fetches earlier and then 50 decryptor threads,
                    // with no more than threadLimit running at a time.
                    be.cyrevia.standards.smoa.schema.model.v1.MedicationHistoryType entry =
                        (be.cyrevia.standards.smoa.schema.model.v1.MedicationHistoryType)iterator.next();
                    ProductDecryptorThread.EnsureProductLoaded();
                    ProductDecryptorThread productDecryptorThread =
                        new ProductDecryptorThread(semaphore, entry, systemETKFromCache.getEncoded(),
                            this,
                            getKgssCache());
                    semaphore.acquireUninterruptibly();
                    productDecryptorThread.start();
                }
                try
                {
                    // Taking all threadLimit permits waits until every decryptor thread has given
                    // back its permit. Only after that is the wrapper's content complete for the
                    // caller.
                    semaphore.acquireUninterruptibly(threadLimit);
                }
                catch (IllegalArgumentException exc)
                {
                    IllegalArgumentException exception =
                        ByteCodeHelper.MapException<IllegalArgumentException>(exc, ByteCodeHelper.MapFlags.NoRemapping);
                    LOG.debug(
                        new StringBuilder().append("Incorrect Thread configuration : ").append(
                            (object)exception)
                            .ToString());
                }
            }

            LOG.debug(
                "******************* convertEncryptedContentToProduct DONE ***********************");
        }

        /// <summary>
        /// Public entry for medication scheme timestamps. It captures the request in a join point
        /// and state array and returns whatever the timed closure produces through doPerfLogging.
        /// The Profiled tag names the timing entry and asks for failures to be logged separately.
        /// </summary>
        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.PCDHIntegrationModuleImpl#getMedicationSchemeTimestamps", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual RetrieveTimestampsResponse getMedicationSchemeTimestamps(RetrieveTimestampsRequest retrieveTimestampsRequest)
        {
            JoinPoint joinPoint = Factory.makeJP(timestampsStaticPart, this, this, retrieveTimestampsRequest);
            TimingAspect aspect = TimingAspect.aspectOf();
            object[] state = new object[3];
            state[0] = this;
            state[1] = retrieveTimestampsRequest;
            state[2] = joinPoint;
            // The annotation is looked up by reflection on the first call only and then kept in a
            // static field for later calls.
            if (timestampsAnnotation == null)
            {
                timestampsAnnotation = ClassLiteral<PCDHIntegrationModuleImpl>.Value.getDeclaredMethod(
                    "getMedicationSchemeTimestamps",
                    new Class[] { ClassLiteral<RetrieveTimestampsRequest>.Value },
                    GetCallerId()).getAnnotation(ClassLiteral<Profiled>.Value);
            }
            // doPerfLogging times the closure with the Profiled settings and returns its result,
            // which is cast back to the declared response type.
            return (RetrieveTimestampsResponse)((AbstractTimingAspect)aspect)
                .doPerfLogging(new MedicationSchemeTimestampsClosure(state).linkClosureAndJoinPoint(69648),
                    (Profiled)timestampsAnnotation);
        }

        /// <summary>
        /// Public entry for medication scheme entries. It uses the same join point, state array and
        /// timed closure pattern as the timestamps entry, with its own static part and annotation.
        /// </summary>
        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.PCDHIntegrationModuleImpl#getMedicationSchemeEntries", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual FetchDataEntriesResponse getMedicationSchemeEntries(FetchDataEntriesRequest getMedicationEntriesRequest)
        {
            JoinPoint joinPoint = Factory.makeJP(entriesStaticPart, this, this, getMedicationEntriesRequest);
            TimingAspect aspect = TimingAspect.aspectOf();
            object[] state = new object[3];
            state[0] = this;
            state[1] = getMedicationEntriesRequest;
            state[2] = joinPoint;
            if (entriesAnnotation == null)
            {
                entriesAnnotation = ClassLiteral<PCDHIntegrationModuleImpl>.Value.getDeclaredMethod(
                    "getMedicationSchemeEntries",
                    new Class[] { ClassLiteral<FetchDataEntriesRequest>.Value },
                    GetCallerId()).getAnnotation(ClassLiteral<Profiled>.Value);
            }
            // The closure receives the state array, laid out as instance, request and join point,
            // in the same order as the parameters of getMedicationSchemeEntries_aroundBody2.
            return (FetchDataEntriesResponse)((AbstractTimingAspect)aspect)
                .doPerfLogging(new GetMedicationSchemeEntriesClosure(state).linkClosureAndJoinPoint(69648),
                    (Profiled)entriesAnnotation);
        }

        /// <summary>
        /// Public entry for pharmacy details. Its seven arguments go both into the join point and,
        /// with the instance and join point added, into the closure state.
        /// </summary>
        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.PCDHIntegrationModuleImpl#getPharmacyDetails", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string getPharmacyDetails(string patientIdType, string patientId, string dGuid, string motivationType, string motivationText, bool requestPatientSignature, ThreeStateBoolean therapeuticRelationShip)
        {
            // The boolean is boxed with Conversions.booleanObject because both the join point
            // arguments and the state array hold objects.
            object[] args = new object[7]
            {
                patientIdType,
                patientId,
                dGuid,
                motivationType,
                motivationText,
                Conversions.booleanObject(requestPatientSignature),
                therapeuticRelationShip
            };
            JoinPoint joinPoint = Factory.makeJP(pharmacyDetailsStaticPart, this, this, args);
            TimingAspect aspect = TimingAspect.aspectOf();
            // State layout: index 0 is the instance, indexes 1 to 7 are the arguments in declared
            // order, and index 8 is the join point. This matches the parameter order of
            // getPharmacyDetails_aroundBody4.
            object[] state = new object[9];
            state[0] = this;
            state[1] = patientIdType;
            state[2] = patientId;
            state[3] = dGuid;
            state[4] = motivationType;
            state[5] = motivationText;
            state[6] = Conversions.booleanObject(requestPatientSignature);
            state[7] = therapeuticRelationShip;
            state[8] = joinPoint;
            if (pharmacyDetailsAnnotation == null)
            {
                // The parameter class list must match the declared signature exactly, with
                // Boolean.TYPE for the primitive bool. Otherwise getDeclaredMethod finds no
                // method.
                pharmacyDetailsAnnotation = ClassLiteral<PCDHIntegrationModuleImpl>.Value.getDeclaredMethod(
                    "getPharmacyDetails",
                    new Class[]
                    {
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        Boolean.TYPE,
                        ClassLiteral<ThreeStateBoolean>.Value
                    },
                    GetCallerId()).getAnnotation(ClassLiteral<Profiled>.Value);
            }
            return (string)((AbstractTimingAspect)aspect)
                .doPerfLogging(new GetPharmacyDetailsClosure(state).linkClosureAndJoinPoint(69648),
                    (Profiled)pharmacyDetailsAnnotation);
        }

        /// <summary>
        /// Public entry for getData. It passes eight arguments, two of them booleans boxed as
        /// objects, through the join point and a ten-slot state array ending with the join point.
        /// </summary>
        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.PCDHIntegrationModuleImpl#getData", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string getData(string patientIdType, string patientId, string dataType, string dateRange, bool ExcludeOwnData, byte[] localData, bool requestPatientSignature, ThreeStateBoolean therapeuticRelationShip)
        {
            object[] args = new object[8]
            {
                patientIdType,
                patientId,
                dataType,
                dateRange,
                Conversions.booleanObject(ExcludeOwnData),
                localData,
                Conversions.booleanObject(requestPatientSignature),
                therapeuticRelationShip
            };
            JoinPoint joinPoint = Factory.makeJP(dataStaticPart, this, this, args);
            TimingAspect aspect = TimingAspect.aspectOf();
            object[] state = new object[10];
            state[0] = this;
            state[1] = patientIdType;
            state[2] = patientId;
            state[3] = dataType;
            state[4] = dateRange;
            state[5] = Conversions.booleanObject(ExcludeOwnData);
            state[6] = localData;
            state[7] = Conversions.booleanObject(requestPatientSignature);
            state[8] = therapeuticRelationShip;
            state[9] = joinPoint;
            if (dataAnnotation == null)
            {
                // The byte array parameter is looked up as ClassLiteral<byte[]> and both booleans
                // as Boolean.TYPE, matching the getData signature.
                dataAnnotation = ClassLiteral<PCDHIntegrationModuleImpl>.Value.getDeclaredMethod(
                    "getData",
                    new Class[]
                    {
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        Boolean.TYPE,
                        ClassLiteral<byte[]>.Value,
                        Boolean.TYPE,
                        ClassLiteral<ThreeStateBoolean>.Value
                    },
                    GetCallerId()).getAnnotation(ClassLiteral<Profiled>.Value);
            }
            return (string)((AbstractTimingAspect)aspect)
                .doPerfLogging(new GetDataClosure(state).linkClosureAndJoinPoint(69648),
                    (Profiled)dataAnnotation);
        }

        /// <summary>
        /// Public entry for getDataTypes. It passes four arguments through the join point and a
        /// six-slot state array laid out as instance, arguments, then join point.
        /// </summary>
        [Profiled(new object[] { (byte)64, "Lorg/perf4j/aop/Profiled;", "logFailuresSeparately", true, "tag", "0.PCDHIntegrationModuleImpl#getDataTypes", "logger", "org.perf4j.TimingLogger_Executor" })]
        public virtual string getDataTypes(string patientIdType, string patientId, bool requestPatientSignature, ThreeStateBoolean therapeuticRelationShip)
        {
            object[] args = new object[4]
            {
                patientIdType,
                patientId,
                Conversions.booleanObject(requestPatientSignature),
                therapeuticRelationShip
            };
            JoinPoint joinPoint = Factory.makeJP(dataTypesStaticPart, this, this, args);
            TimingAspect aspect = TimingAspect.aspectOf();
            object[] state = new object[6];
            state[0] = this;
            state[1] = patientIdType;
            state[2] = patientId;
            state[3] = Conversions.booleanObject(requestPatientSignature);
            state[4] = therapeuticRelationShip;
            state[5] = joinPoint;
            if (dataTypesAnnotation == null)
            {
                dataTypesAnnotation = ClassLiteral<PCDHIntegrationModuleImpl>.Value.getDeclaredMethod(
                    "getDataTypes",
                    new Class[]
                    {
                        ClassLiteral<String>.Value,
                        ClassLiteral<String>.Value,
                        Boolean.TYPE,
                        ClassLiteral<ThreeStateBoolean>.Value
                    },
                    GetCallerId()).getAnnotation(ClassLiteral<Profiled>.Value);
            }
            return (string)((AbstractTimingAspect)aspect)
                .doPerfLogging(new GetDataTypesClosure(state).linkClosureAndJoinPoint(69648),
                    (Profiled)dataTypesAnnotation);
        }

        /// <summary>
        /// Fetches medication scheme timestamps for the request's subject ids. Invalid input
        /// returns a response carrying validation errors, with no remote call. Otherwise it builds,
        /// seals and sends the request, then returns the mapped single response event.
        /// </summary>
        internal static RetrieveTimestampsResponse getMedicationSchemeTimestamps_aroundBody0(PCDHIntegrationModuleImpl objectImpl, RetrieveTimestampsRequest request, JoinPoint ajc_thisJoinPoint)
        {
            // The session is checked before anything else, so an invalid session fails even when
            // the request itself is also invalid.
            ApplicationConfig.getInstance().assertValidSession();
            LOG.debug(
                "******************** GET_MEDICATIONSCHEME_TIMESTAMPS - Validate incoming fields **********************");
            List errors = GFDDPPValidationUtils.validate(request);
            // Validation failures are reported inside a normal response, not as an exception. It
            // carries the validation error status and code, all the errors, a new random server
            // message id and the current time.
            if (CollectionUtils.isNotEmpty(errors))
            {
                RetrieveTimestampsResponse retrieveTimestampsResponse = new RetrieveTimestampsResponse();
                Status status = new Status(MSStatusCode.MEDICATION_SCHEME_VALIDATION_ERRORS.getCode(), MSStatusResolver.getStatusMessage(MSStatusCode.MEDICATION_SCHEME_VALIDATION_ERRORS));
                status.getErrors().addAll(errors);
                retrieveTimestampsResponse.setStatus(status);
                // The null check lets this path build a response even when the request itself is
                // null.
                retrieveTimestampsResponse.setClientMessageID(request != null
                    ? request.getClientMessageID()
                    : null);
                retrieveTimestampsResponse.setServerMessageID(UUID.randomUUID().toString());
                retrieveTimestampsResponse.setCurrentDateTime(Calendar.getInstance());
                return retrieveTimestampsResponse;
            }

            string clientMessageId = request.getClientMessageID();
            try
            {
                LOG.debug(
                    "******************** GET_MEDICATIONSCHEME_TIMESTAMPS -  Create request  **********************");
                SealedRequestType sealedRequestType = new SealedRequestType();
                string requestorIdInformation = StandaloneRequestorProvider.getRequestorIdInformation();
                string requestorTypeInformation = StandaloneRequestorProvider.getRequestorTypeInformation();
                string requestXml = RequestCreatorUtils.createRequestMedicationSchemeTimestamps(requestorIdInformation, requestorTypeInformation, request.getSubjectIDs(), clientMessageId);
                LOG.debug(
                    new StringBuilder().append(
                        "******************** GET_MEDICATIONSCHEME_TIMESTAMPS - UNSEALED request: ")
                        .append(requestXml).append(" ************************").ToString());
                LOG.debug(
                    "******************** GET_MEDICATIONSCHEME_TIMESTAMPS -  Seal request xml  **********************");
                List pCDH_ETK = objectImpl.getEtkHelper().getPCDH_ETK();
                // The request XML is sealed for the PCDH encryption tokens under the operation
                // name "GetTimestamps".
                byte[] sealedParameters = SealedProcessor.createSealedSync(pCDH_ETK, requestXml, "GetTimestamps");
                sealedRequestType.setRequestParametersSealed(sealedParameters);
                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_TIMESTAMPS - CALL PCDH **********************");
                SealedResponseType data = PcdhServiceImpl.getInstance().getData(sealedRequestType);
                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_TIMESTAMPS - VALIDATE RESPONSE PCDH **********************");
                // A non-success status throws here, so the exception goes to the catch block below
                // instead of reaching the unseal step.
                objectImpl.validateResponse(data);
                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_TIMESTAMPS - UNSEAL SingleMessage response **********************");
                byte[] singleMessageSealed = data.getSingleMessageSealed();
                byte[] unsealedMessage = Crypto.unseal(singleMessageSealed);
                objectImpl.xmlValidationhelper.assertValidSingleMessage(unsealedMessage);
                SingleMessage singleMessage =
                    (SingleMessage)objectImpl.getJaxContextCentralizer().toObject(
                        ClassLiteral<SingleMessage>.Value, unsealedMessage);
                SingleMessageWrapper singleMessageWrapper = new SingleMessageWrapper(singleMessage);
                List events = singleMessageWrapper.getEvents();
                // Exactly one event is required, and it must be a
                // MedicationSchemeTimestampsResponse. No events, two events or one event of
                // another type all throw.
                if (CollectionUtils.isEmpty(events) || events.size() > 1 ||
                    !(events.get(0) is MedicationSchemeTimestampsResponse))
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.number.of.timestamp.responses"));
                }

                MedicationSchemeTimestampsResponse medicationSchemeTimestampsResponse =
                    (MedicationSchemeTimestampsResponse)events.get(0);
                // Blank values are normalized to "" before the client message ids are compared. So
                // null, "" and "  " count as equal, while "a" and "b" throw.
                if (!String.instancehelper_equals(StringUtils.defaultIfBlank(clientMessageId, ""),
                    StringUtils.defaultIfBlank(
                        ((AbstractMedicationSchemeResponse)medicationSchemeTimestampsResponse)
                            .getClientMessageId(), "")))
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.clientmessageids.not.equal"));
                }

                LOG.info(
                    "******************** GETTIMESTAMPS - Create response **********************");
                return MappingUtils.mapMedicationSchemeTimestampsResponse(medicationSchemeTimestampsResponse);
            }
            catch (global::System.Exception exception)
            {
                // Every exception in the try block goes to Exceptionutils.errorHandler. If that
                // call returns, the method returns null.
                Exceptionutils.errorHandler(ByteCodeHelper.MapException<global::System.Exception>(exception, ByteCodeHelper.MapFlags.None));
                return null;
            }
        }

        /// <summary>
        /// Fetches one page of a subject's medication scheme entries. It checks that the response
        /// echoes both the client message id and the subject id, loads the KGSS keys the entries
        /// need, and then maps the response with that cache.
        /// </summary>
        internal static FetchDataEntriesResponse getMedicationSchemeEntries_aroundBody2(PCDHIntegrationModuleImpl objectImpl, FetchDataEntriesRequest getMedicationEntriesRequest, JoinPoint ajc_thisJoinPoint)
        {
            ApplicationConfig.getInstance().assertValidSession();
            LOG.debug(
                "******************** GET_MEDICATIONSCHEME_ENTRIES - Validate incoming fields **********************");
            List errors = GFDDPPValidationUtils.validate(getMedicationEntriesRequest);
            if (CollectionUtils.isNotEmpty(errors))
            {
                // Validation failures are returned in a response with the validation error status,
                // a new server message id and the echoed client message id. No current time is set
                // on this response.
                FetchDataEntriesResponse fetchDataEntriesResponse = new FetchDataEntriesResponse();
                Status status = new Status(MSStatusCode.MEDICATION_SCHEME_VALIDATION_ERRORS.getCode(), MSStatusResolver.getStatusMessage(MSStatusCode.MEDICATION_SCHEME_VALIDATION_ERRORS));
                status.getErrors().addAll(errors);
                fetchDataEntriesResponse.setStatus(status);
                fetchDataEntriesResponse.setServerMessageID(UUID.randomUUID().toString());
                fetchDataEntriesResponse.setClientMessageID(getMedicationEntriesRequest != null
                    ? getMedicationEntriesRequest.getClientMessageID()
                    : null);
                return fetchDataEntriesResponse;
            }

            string subjectID = getMedicationEntriesRequest.getSubjectID();
            string clientMessageId = getMedicationEntriesRequest.getClientMessageID();
            try
            {
                LOG.debug(
                    "******************** GET_MEDICATIONSCHEME_ENTRIES -  Create request  **********************");
                SealedRequestType sealedRequestType = new SealedRequestType();
                string requestorIdInformation = StandaloneRequestorProvider.getRequestorIdInformation();
                string requestorTypeInformation = StandaloneRequestorProvider.getRequestorTypeInformation();
                // Without pagination the first page is requested. Otherwise the request's
                // pagination index is sent as is.
                Integer page = Integer.valueOf(1);
                if (getMedicationEntriesRequest.getPagination() != null)
                {
                    page = Integer.valueOf(getMedicationEntriesRequest.getPagination().getPaginationIndex());
                }

                string requestXml = RequestCreatorUtils.createRequestMedicationSchemeEntries(requestorIdInformation, requestorTypeInformation, subjectID, page.intValue(), clientMessageId);
                LOG.debug(
                    new StringBuilder().append(
                        "******************** GET_MEDICATIONSCHEME_ENTRIES - UNSEALED request: ")
                        .append(requestXml).append(" ************************").ToString());
                LOG.debug(
                    "******************** GET_MEDICATIONSCHEME_ENTRIES -  Seal request xml  **********************");
                List pCDH_ETK = objectImpl.getEtkHelper().getPCDH_ETK();
                // The request is sealed under the operation name "GetMedicationScheme" but sent
                // through the same PCDH getData call as the timestamps request.
                byte[] sealedParameters = SealedProcessor.createSealedSync(pCDH_ETK, requestXml, "GetMedicationScheme");
                sealedRequestType.setRequestParametersSealed(sealedParameters);
                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_ENTRIES - CALL PCDH **********************");
                SealedResponseType data = PcdhServiceImpl.getInstance().getData(sealedRequestType);
                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_ENTRIES - VALIDATE RESPONSE PCDH **********************");
                objectImpl.validateResponse(data);
                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_ENTRIES - UNSEAL SingleMessage response **********************");
                byte[] singleMessageSealed = data.getSingleMessageSealed();
                byte[] unsealedMessage = Crypto.unseal(singleMessageSealed);
                objectImpl.xmlValidationhelper.assertValidSingleMessage(unsealedMessage);
                SingleMessage singleMessage =
                    (SingleMessage)objectImpl.getJaxContextCentralizer().toObject(
                        ClassLiteral<SingleMessage>.Value, unsealedMessage);
                SingleMessageWrapper singleMessageWrapper = new SingleMessageWrapper(singleMessage);
                List events = singleMessageWrapper.getEvents();
                if (CollectionUtils.isEmpty(events) || events.size() > 1 ||
                    !(events.get(0) is MedicationSchemeEntriesResponse))
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.number.of.fetchmedicationentries.responses"));
                }

                MedicationSchemeEntriesResponse medicationSchemeEntriesResponse =
                    (MedicationSchemeEntriesResponse)events.get(0);
                if (!String.instancehelper_equals(StringUtils.defaultIfBlank(clientMessageId, ""),
                    StringUtils.defaultIfBlank(
                        ((AbstractMedicationSchemeResponse)medicationSchemeEntriesResponse)
                            .getClientMessageId(), "")))
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.clientmessageids.not.equal"));
                }

                // The same blank-to-empty comparison is applied to the subject id, so a response
                // for a different subject is rejected.
                if (!String.instancehelper_equals(StringUtils.defaultIfBlank(subjectID, ""),
                    StringUtils.defaultIfBlank(
                        medicationSchemeEntriesResponse.getSubjectId(), "")))
                {
                    throw new IntegrationModuleException(I18nHelper.getLabel("error.subjectids.not.equal"));
                }

                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_ENTRIES - load encryption keys **********************");
                // The HashSet collapses duplicate key ids, and entries without encrypted data add
                // nothing. For example, five entries using two keys yield two ids. A null
                // medication scheme yields an empty set.
                HashSet encryptionKeyIds = new HashSet();
                if (medicationSchemeEntriesResponse.getMedicationScheme() != null)
                {
                    Iterator iterator =
                        medicationSchemeEntriesResponse.getMedicationScheme().getDataEntry().iterator();
                    while (iterator.hasNext())
                    {
                        DataEntryResponse dataEntryResponse = (DataEntryResponse)iterator.next();
                        if (((AbstractDataEntry)dataEntryResponse).getEncryptedData() !=
                            null)
                        {
                            encryptionKeyIds.add(
                                ((AbstractDataEntry)dataEntryResponse).getEncryptedData()
                                    .getEncryptionKeyId());
                        }
                    }
                }

                // The keys are loaded before mapping because the mapping receives the KGSS cache
                // and threadLimit, and not the key list.
                objectImpl.loadEncryptionKeysToCache(new ArrayList((Collection)encryptionKeyIds),
                    objectImpl.getSystemETKFromCache());
                LOG.info(
                    "******************** GET_MEDICATIONSCHEME_ENTRIES - create Response **********************");
                return MappingUtils.mapMedicationSchemeEntriesResponse(medicationSchemeEntriesResponse,
                        objectImpl.getKgssCache(), objectImpl.threadLimit);
            }
            catch (global::System.Exception exception)
            {
                Exceptionutils.errorHandler(ByteCodeHelper.MapException<global::System.Exception>(exception, ByteCodeHelper.MapFlags.None));
                return null;
            }
        }

        /// <summary>
        /// Requests the reference pharmacy of a patient and returns its id as a string. It returns
        /// null when the response holds no entity, or when an exception is handled and errorHandler
        /// returns.
        /// </summary>
        internal static string getPharmacyDetails_aroundBody4(PCDHIntegrationModuleImpl objectImpl, string patientIdType, string patientId, string dGuid, string motivationType, string motivationText, bool requestPatientSignature, ThreeStateBoolean therapeuticRelationShip, JoinPoint ajc_thisJoinPoint)
        {
            ApplicationConfig.getInstance().assertValidSession();
            LOG.debug(
                "******************** GETPHARMACYDETAILS - Validate incoming fields **********************");
            // Both validations run before the try block, so their exceptions propagate directly
            // instead of going through Exceptionutils.errorHandler.
            global::be.business.connector.projects.common.utils.ValidationUtils.validateIncomingFieldsGetPharmacyDetails(patientIdType, patientId, dGuid, motivationText, motivationType);
            global::be.business.connector.projects.common.utils.ValidationUtils.validatePatientId(patientId);
            string pharmacyId = null;
            try
            {
                LOG.debug(
                    "******************** GETPHARMACYDETAILS -  Create request  **********************");
                SealedRequestType sealedRequestType = new SealedRequestType();
                PatientType patientType = RequestCreatorUtils.createPatientType(patientId, patientIdType);
                LOG.debug(
                    "******************** GETPHARMACYDETAILS - Get requestor information from SAML  **********************");
                string requestorIdInformation = StandaloneRequestorProvider.getRequestorIdInformation();
                string requestorTypeInformation = StandaloneRequestorProvider.getRequestorTypeInformation();
                string requestXml = RequestCreatorUtils.createRequestPharmacyDetails(requestorIdInformation, requestorTypeInformation, patientType, dGuid, motivationType, motivationText);
                LOG.debug(
                    new StringBuilder().append(
                        "******************** GETPHARMACYDETAILS - UNSEALED request: ").append(
                        requestXml).append(" ************************").ToString());
                LOG.debug(
                    "******************** GETPHARMACYDETAILS -  Seal request xml  **********************");
                List pCDH_ETK = objectImpl.getEtkHelper().getPCDH_ETK();
                byte[] sealedParameters = SealedProcessor.createSealedSync(pCDH_ETK, requestXml, "RequestPharmacyDetails");
                sealedRequestType.setRequestParametersSealed(sealedParameters);
                LOG.info("Request sealed");
                // The authorization parameters carry the consent choice, the therapeutic
                // relationship, dGuid and the patient id taken from the built PatientType.
                sealedRequestType.setAuthorizationParameters(RequestCreatorUtils.createPCDHAuthorizationParameters(requestPatientSignature, therapeuticRelationShip, dGuid, patientType.getPatientId(), objectImpl.getEncryptionUtils()));
                // When a patient signature is requested, the signature already in the
                // authorization parameters is replaced by its version sealed for the PCDH
                // encryption tokens.
                if (requestPatientSignature)
                {
                    LOG.info("Signature required");
                    sealedRequestType.getAuthorizationParameters().getPatientConsent().getPatientSignature().setSignature(Crypto.seal(pCDH_ETK, sealedRequestType.getAuthorizationParameters().getPatientConsent().getPatientSignature().getSignature()));
                    LOG.info("Message signed");
                }

                LOG.info(
                    "******************** GETPHARMACYDETAILS - CALL PCDH **********************");
                SealedResponseType pharmacyDetails =
                    PcdhServiceImpl.getInstance().getPharmacyDetails(sealedRequestType);
                LOG.info(
                    "******************** GETPHARMACYDETAILS - VALIDATE RESPONSE PCDH **********************");
                objectImpl.validateResponse(pharmacyDetails);
                LOG.info(
                    "******************** GETPHARMACYDETAILS - UNSEAL SingleMessage response **********************");
                byte[] singleMessageSealed = pharmacyDetails.getSingleMessageSealed();
                byte[] unsealedMessage = Crypto.unseal(singleMessageSealed);
                objectImpl.xmlValidationhelper.assertValidSingleMessage(unsealedMessage);
                SingleMessage singleMessage =
                    (SingleMessage)objectImpl.getJaxContextCentralizer().toObject(
                        ClassLiteral<SingleMessage>.Value, unsealedMessage);
                SingleMessageWrapper singleMessageWrapper = new SingleMessageWrapper(singleMessage);
                // Only the first entity is read, and it is cast to ReferencePharmacyType. Any
                // further entities are ignored.
                if (singleMessageWrapper.getEntities() != null &&
                    singleMessageWrapper.getEntities().size() > 0)
                {
                    be.cyrevia.standards.smoa.schema.model.v1.ReferencePharmacyType referencePharmacyType =
                        (be.cyrevia.standards.smoa.schema.model.v1.ReferencePharmacyType)singleMessageWrapper.getEntities()
                            .get(0);
                    // The PharmacyIdType is chosen from the runtime class of the pharmacy id
                    // object, and that type then extracts the id value from it.
                    pharmacyId =
                        PharmacyIdType.valueOf(Object.instancehelper_getClass(referencePharmacyType.getPharmacyId()))
                            .getIdFrom(referencePharmacyType.getPharmacyId());
                }

                LOG.debug(
                    new StringBuilder().append("returned pharmacyId: ").append(pharmacyId)
                        .ToString());
            }
            catch (global::System.Exception exception)
            {
                Exceptionutils.errorHandler(ByteCodeHelper.MapException<global::System.Exception>(exception, ByteCodeHelper.MapFlags.None));
            }

            return pharmacyId;
        }

        /// <summary>
        /// Fetches patient data from PCDH and returns it as SingleMessage XML, with encrypted
        /// product content decrypted. When local data is supplied, the remote response is first
        /// consolidated with it. It returns null when the status is null or a handled exception
        /// occurs.
        /// </summary>
        internal static string getData_aroundBody6(PCDHIntegrationModuleImpl objectImpl, string patientIdType, string patientId, string dataType, string dateRange, bool excludeOwnData, byte[] localData, bool requestPatientSignature, ThreeStateBoolean therapeuticRelationShip, JoinPoint ajc_thisJoinPoint)
        {
            ApplicationConfig.getInstance().assertValidSession();
            LOG.debug(
                "******************** GETDATA - Validate incoming fields **********************");
            // Validation runs outside the try block, so invalid fields throw directly to the
            // caller.
            global::be.business.connector.projects.common.utils.ValidationUtils.validateIncomingFieldsGetData(patientIdType, patientId, dataType, dateRange);
            global::be.business.connector.projects.common.utils.ValidationUtils.validatePatientId(patientId);
            try
            {
                LOG.debug(
                    "******************** GETDATA - Create request  **********************");
                SealedRequestType sealedRequestType = new SealedRequestType();
                LOG.debug(
                    "******************** GETDATA - Create Patient object  **********************");
                PatientType patientType = RequestCreatorUtils.createPatientType(patientId, patientIdType);
                LOG.debug(
                    "******************** GETDATA - Get requestor information from SAML  **********************");
                string requestorIdInformation = StandaloneRequestorProvider.getRequestorIdInformation();
                string requestorTypeInformation = StandaloneRequestorProvider.getRequestorTypeInformation();
                LOG.debug(
                    "******************** GETDATA - Create get data request **********************");
                string requestXml = RequestCreatorUtils.createGetDataParams(patientType, requestorIdInformation, requestorTypeInformation, excludeOwnData, dateRange, dataType);
                LOG.debug(
                    new StringBuilder().append(
                        "******************** GETDATA - Request parameter sealed \n").append(requestXml)
                        .ToString());
                LOG.info(
                    "******************** GETDATA - Seal request xml  **********************");
                List pCDH_ETK = objectImpl.getEtkHelper().getPCDH_ETK();
                byte[] sealedParameters = SealedProcessor.createSealedSync(pCDH_ETK, requestXml, "GetDataParams");
                sealedRequestType.setRequestParametersSealed(sealedParameters);
                LOG.debug(
                    "******************** GETDATA - add authorization parameters  **********************");
                // Unlike pharmacy details, no dGuid is passed here; the authorization parameters
                // get null in that position.
                sealedRequestType.setAuthorizationParameters(RequestCreatorUtils.createPCDHAuthorizationParameters(requestPatientSignature, therapeuticRelationShip, null, patientType.getPatientId(), objectImpl.getEncryptionUtils()));
                if (requestPatientSignature)
                {
                    LOG.info("Signature required");
                    sealedRequestType.getAuthorizationParameters().getPatientConsent().getPatientSignature().setSignature(Crypto.seal(pCDH_ETK, sealedRequestType.getAuthorizationParameters().getPatientConsent().getPatientSignature().getSignature()));
                    LOG.info("Message signed");
                }

                LOG.info(
                    "******************** GETDATA - CALL PCDH **********************");
                SealedResponseType data = PcdhServiceImpl.getInstance().getData(sealedRequestType);
                LOG.info(
                    "******************** GETDATA - VALIDATE RESPONSE PCDH  **********************");
                objectImpl.validateResponse(data);
                LOG.info(
                    "******************** GETDATA - UNSEAL SingleMessage response **********************");
                byte[] singleMessageSealed = data.getSingleMessageSealed();
                byte[] unsealedMessage = Crypto.unseal(singleMessageSealed);
                LOG.info(
                    "******************** GETDATA - VALIDATE SingleMessage response **********************");
                objectImpl.xmlValidationhelper.assertValidSingleMessage(unsealedMessage);
                LOG.debug(
                    new StringBuilder().append(
                        "******************** GETDATA - LENGTH singlemessagee SEALED client side: ")
                        .append(singleMessageSealed.Length).ToString());
                // The dGuid and sGuid of the unsealed message are logged at the UNSEAL stage, and
                // later those of the consolidated message at the CONSOLIDATED stage.
                LogsSMC.logDguidSguid(unsealedMessage, LogsSMC.IntermediateMessage.UNSEAL, Object.instancehelper_getClass(objectImpl));
                if (((ResponseType)data).getStatus() != null)
                {
                    SingleMessage singleMessage;
                    // Non-empty local data is merged with the raw unsealed bytes for this patient
                    // by ConsolidateUtils. Null or zero-length local data leads to a plain
                    // unmarshal of the remote message.
                    if (localData != null && localData.Length > 0)
                    {
                        LOG.debug(
                            "****************** GETDATA - Consolidation **********************");
                        LOG.debug(
                            new StringBuilder().append(
                                    "****************** GETDATA - LOCAL DATA: ")
                                .append(localData.Length)
                                .append(" bytes *****************").ToString());
                        singleMessage = ConsolidateUtils.createConsolidatedGetDataResponse(unsealedMessage, localData, patientId);
                    }
                    else
                    {
                        LOG.debug(
                            "****************** GETDATA - NO LOCAL DATA: *****************");
                        LOG.debug(
                            new StringBuilder().append(
                                    "****************** GETDATA - RESPONSE BEFORE UNSEALING PRODUCTS: ")
                                .append(unsealedMessage.Length)
                                .append(" bytes *****************").ToString());
                        singleMessage =
                            (SingleMessage)objectImpl.getJaxContextCentralizer().toObject(
                                ClassLiteral<SingleMessage>.Value, unsealedMessage);
                    }

                    SingleMessageWrapper consolidatedSingleMessage =
                        new SingleMessageWrapper(singleMessage);
                    LogsSMC.logDguidSguid(consolidatedSingleMessage,
                        LogsSMC.IntermediateMessage.CONSOLIDATED, Object.instancehelper_getClass(objectImpl));
                    // Decryption changes the wrapped message in place, so it must finish before
                    // toXml marshals it. Otherwise encrypted content would be written out as is.
                    objectImpl.convertEncryptedContentToProduct(consolidatedSingleMessage);
                    return objectImpl.getJaxContextCentralizer().toXml(ClassLiteral<SingleMessage>.Value,
                            consolidatedSingleMessage.getWrappedMessage());
                }
            }
            catch (global::System.Exception exception)
            {
                Exceptionutils.errorHandler(ByteCodeHelper.MapException<global::System.Exception>(exception, ByteCodeHelper.MapFlags.None));
            }

            return null;
        }

        /// <summary>
        /// Requests the data types available for a patient and returns the unsealed response as a
        /// string. The response has to pass the SingleMessage schema check and
        /// validateDataTypesResult.
        /// </summary>
        internal static string getDataTypes_aroundBody8(PCDHIntegrationModuleImpl objectImpl, string patientIdType, string patientId, bool requestPatientSignature, ThreeStateBoolean therapeuticRelationShip, JoinPoint ajc_thisJoinPoint)
        {
            ApplicationConfig.getInstance().assertValidSession();
            LOG.debug(
                "******************** GETDATATYPES - Validate incoming fields **********************");
            global::be.business.connector.projects.common.utils.ValidationUtils.validateIncomingFieldsGetDataTypes(patientId, patientIdType);
            global::be.business.connector.projects.common.utils.ValidationUtils.validatePatientId(patientId);
            // Declared outside the try block so that the return statement after the catch can
            // still use it.
            byte[] unsealedMessage = null;
            try
            {
                LOG.debug(
                    "******************** GETDATATYPES -  Create GetDataTypes request  **********************");
                SealedRequestType sealedRequestType = new SealedRequestType();
                PatientType patientType = RequestCreatorUtils.createPatientType(patientId, patientIdType);
                LOG.debug(
                    "******************** GETDATATYPES - Get requestor information from SAML  **********************");
                string requestorIdInformation = StandaloneRequestorProvider.getRequestorIdInformation();
                string requestorTypeInformation = StandaloneRequestorProvider.getRequestorTypeInformation();
                string requestXml = RequestCreatorUtils.createGetDataTypesParams(patientType, requestorIdInformation, requestorTypeInformation);
                LOG.info(
                    "******************** GETDATATYPES -  Seal GetData request xml  **********************");
                List pCDH_ETK = objectImpl.getEtkHelper().getPCDH_ETK();
                byte[] sealedParameters = SealedProcessor.createSealedSync(pCDH_ETK, requestXml, "GetDataTypesParams");
                sealedRequestType.setRequestParametersSealed(sealedParameters);
                sealedRequestType.setAuthorizationParameters(RequestCreatorUtils.createPCDHAuthorizationParameters(requestPatientSignature, therapeuticRelationShip, null, patientType.getPatientId(), objectImpl.getEncryptionUtils()));
                if (requestPatientSignature)
                {
                    // As in the other operations, a requested patient signature is replaced by its
                    // version sealed for the PCDH encryption tokens, but without the log lines.
                    sealedRequestType.getAuthorizationParameters().getPatientConsent().getPatientSignature().setSignature(Crypto.seal(pCDH_ETK, sealedRequestType.getAuthorizationParameters().getPatientConsent().getPatientSignature().getSignature()));
                }

                LOG.info(
                    "******************** GETDATATYPES - CALL PCDH  **********************");
                SealedResponseType dataTypes =
                    PcdhServiceImpl.getInstance().getDataTypes(sealedRequestType);
                LOG.info(
                    "******************** GETDATATYPES - VALIDATE RESPONSE PCDH  **********************");
                objectImpl.validateResponse(dataTypes);
                LOG.info(
                    "******************** GETDATATYPES - UNSEAL SingleMessage response **********************");
                byte[] singleMessageSealed = dataTypes.getSingleMessageSealed();
                unsealedMessage = Crypto.unseal(singleMessageSealed);
                objectImpl.xmlValidationhelper.assertValidSingleMessage(unsealedMessage);
                SingleMessage singleMessage =
                    (SingleMessage)objectImpl.getJaxContextCentralizer().toObject(
                        ClassLiteral<SingleMessage>.Value, unsealedMessage);
                // The unmarshalled message is used only for this check; the method returns the raw
                // unsealed bytes, not a re-marshalled message.
                global::be.business.connector.projects.common.utils.ValidationUtils.validateDataTypesResult(singleMessage);
            }
            catch (global::System.Exception exception)
            {
                Exceptionutils.errorHandler(ByteCodeHelper.MapException<global::System.Exception>(exception, ByteCodeHelper.MapFlags.None));
            }

            // The bytes are turned into a string with the platform default charset, in the way
            // java.lang.String's byte array constructor does.
            return String.newhelper(unsealedMessage);
        }

        /// <summary>
        /// Creates the CallerID marker on first use and returns the same instance afterwards. Each
        /// getDeclaredMethod lookup in this class passes it along.
        /// </summary>
        private static CallerID GetCallerId()
        {
            if (callerId == null)
            {
                callerId = new CallerIdMarker();
            }

            return callerId;
        }

        /// <summary>
        /// Builds one method-execution static part for each public operation. Each signature gives
        /// the modifier, name, declaring type, colon-separated parameter types and names, the
        /// thrown exception and the return type.
        /// </summary>
        private static void InitializeJoinPoints()
        {
            Factory factory = new Factory("PCDHIntegrationModuleImpl.java", ClassLiteral<PCDHIntegrationModuleImpl>.Value);
            timestampsStaticPart = factory.makeSJP("method-execution", factory.makeMethodSig("1", "getMedicationSchemeTimestamps", "be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl", "be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsRequest", "retrieveTimestampsRequest", "be.business.connector.core.exceptions.IntegrationModuleException", "be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsResponse"), 76);
            entriesStaticPart = factory.makeSJP("method-execution", factory.makeMethodSig("1", "getMedicationSchemeEntries", "be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl", "be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesRequest", "getMedicationEntriesRequest", "be.business.connector.core.exceptions.IntegrationModuleException", "be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesResponse"), 143);
            pharmacyDetailsStaticPart = factory.makeSJP("method-execution", factory.makeMethodSig("1", "getPharmacyDetails", "be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl", "java.lang.String:java.lang.String:java.lang.String:java.lang.String:java.lang.String:boolean:be.business.connector.gfddpp.domain.ThreeStateBoolean", "patientIdType:patientId:dGuid:motivationType:motivationText:requestPatientSignature:therapeuticRelationShip", "be.business.connector.core.exceptions.IntegrationModuleException", "java.lang.String"), 230);
            dataStaticPart = factory.makeSJP("method-execution", factory.makeMethodSig("1", "getData", "be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl", "java.lang.String:java.lang.String:java.lang.String:java.lang.String:boolean:[B:boolean:be.business.connector.gfddpp.domain.ThreeStateBoolean", "patientIdType:patientId:dataType:dateRange:ExcludeOwnData:localData:requestPatientSignature:therapeuticRelationShip", "be.business.connector.core.exceptions.IntegrationModuleException", "java.lang.String"), 297);
            dataTypesStaticPart = factory.makeSJP("method-execution", factory.makeMethodSig("1", "getDataTypes", "be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl", "java.lang.String:java.lang.String:boolean:be.business.connector.gfddpp.domain.ThreeStateBoolean", "patientIdType:patientId:requestPatientSignature:therapeuticRelationShip", "be.business.connector.core.exceptions.IntegrationModuleException", "java.lang.String"), 451);
        }

        /// <summary>
        /// Runs once, before any instance exists, so the join point static parts are ready before
        /// the first public call builds its join point.
        /// </summary>
        static PCDHIntegrationModuleImpl()
        {
            InitializeJoinPoints();
            LOG = Logger.getLogger(ClassLiteral<PCDHIntegrationModuleImpl>.Value);
        }

        /// <summary>
        /// Sets the thread defaults, creates the validation helper, applies the configured thread
        /// limit and registers an extra JAXB type.
        /// </summary>
        public PCDHIntegrationModuleImpl()
        {
            MAX_THREAD = 30;
            threadLimit = MAX_THREAD / 3;
            THREAD_PROPERTY = "thread.number.limit";
            xmlValidationhelper = new SingleMessageValidationHelper();
            // Must run after MAX_THREAD and THREAD_PROPERTY are assigned. If it ran earlier, it
            // would compare against 0 and look up a null property key.
            initThread();
            // Registers HistoryProductType with the context centralizer that every toObject and
            // toXml call in this class goes through.
            getJaxContextCentralizer().addContext(ClassLiteral<be.cyrevia.standards.smoa.schema.model.v1.HistoryProductType>.Value);
            LOG.debug("******************** PCDH module init **********************");
        }

        /// <summary>
        /// An empty CallerID subclass. Its only role is to serve as the instance that GetCallerId
        /// hands to getDeclaredMethod.
        /// </summary>
        private sealed class CallerIdMarker : CallerID
        {
            internal CallerIdMarker()
            {
            }
        }
    }
}
