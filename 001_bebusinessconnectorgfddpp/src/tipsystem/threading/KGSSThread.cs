/*
 * Fetches one KGSS key on a worker thread and stores it in the shared ehcache under the encryption
 * id, the same id the decryptor threads use to look it up. run times the call, asks the PCDH
 * module for the key with the id and the ETK bytes, wraps it in an Element and puts it into the
 * cache. Any exception is caught and logged and the thread ends normally, so failures are reported
 * only through the error flag. The semaphore is released after the catch blocks, so a caller that
 * acquires it can then read isErrorOccured to learn whether the key reached the cache.
 */
namespace be.business.connector.gfddpp.tipsystem.threading {

	public class KGSSThread : java.lang.Thread {
		private static readonly org.apache.log4j.Logger LOG;
		private readonly byte[] etkKey;
		private bool errorOccured;
		private readonly be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl pcdhModule;
		private readonly java.util.concurrent.Semaphore available;
		private readonly net.sf.ehcache.Cache kgssCache;
		private readonly string encryptionId;
		public static void EnsureKgssLoaded() {
		}

		public KGSSThread(java.util.concurrent.Semaphore available, net.sf.ehcache.Cache kgssCache, string encryptionId, byte[] etkKey, be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl pcdhIntegrationModuleImpl) {
			errorOccured = false;
			this.available = available;
			this.kgssCache = kgssCache;
			this.encryptionId = encryptionId;
			this.etkKey = etkKey;
			pcdhModule = pcdhIntegrationModuleImpl;
		}

		public virtual bool isErrorOccured() {
			return errorOccured;
		}

		public virtual void setErrorOccured(bool errorOccured) {
			this.errorOccured = errorOccured;
		}

		static KGSSThread() {
			LOG = org.apache.log4j.Logger.getLogger(ikvm.@internal.ClassLiteral<KGSSThread>.Value);
		}

		public override void run() {
			long start = java.lang.System.currentTimeMillis();
			LOG.info("GET KEY START");
			try {
				be.ehealth.technicalconnector.service.kgss.domain.KeyResult key = pcdhModule.getKeyFromKgss(encryptionId, etkKey);
				LOG.info(new java.lang.StringBuilder("PUT KGSS ID IN ELEMENT: ").append(encryptionId).toString());
				net.sf.ehcache.Element element = new net.sf.ehcache.Element((object)encryptionId, (object)key);
				LOG.info(new java.lang.StringBuilder("PUT KGSS ELEMENT IN CACHE: ").append(encryptionId).toString());
				kgssCache.put(element);
			} catch (be.business.connector.core.exceptions.IntegrationModuleException e) {
				// The flag is set only when the fetch fails.
				setErrorOccured(true);
				LOG.error(new java.lang.StringBuilder("Exception - Call KGSS - encryptionId: ").append(encryptionId).toString());
				LOG.error("Exception occured in KGSSTHREAD", e);
			} catch (System.Exception e) {
				setErrorOccured(true);
				LOG.error("Exception occured in KGSSTHREAD:", e);
			}
			// Elapsed milliseconds, e.g. start 1000 and end 1350 log "GET KEY END: 350".
			long end = java.lang.System.currentTimeMillis();
			LOG.info(new java.lang.StringBuilder("GET KEY END: ").append(end - start).toString());
			available.release();
		}
	}
}
