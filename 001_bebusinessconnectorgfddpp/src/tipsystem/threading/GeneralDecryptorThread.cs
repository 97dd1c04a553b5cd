/*
 * Unseals one sealed byte array on a worker thread, using a KGSS key that it only reads from the
 * shared ehcache under the given key id. run unseals only when the array is non-empty and the id
 * is not blank, and it keeps an IntegrationModuleException for later instead of letting it escape
 * the thread. After acquiring the semaphore, the caller calls getDecoded, which rethrows the
 * stored error or returns the bytes, null when nothing was unsealed.
 */
namespace be.business.connector.gfddpp.tipsystem.threading {

	public class GeneralDecryptorThread : java.lang.Thread {
		private static readonly org.apache.log4j.Logger LOG;
		private byte[] encoded;
		private byte[] decoded;
		private string encryptionKeyId;
		private java.util.concurrent.Semaphore available;
		private net.sf.ehcache.Cache kgssCache;
		private be.business.connector.core.exceptions.IntegrationModuleException error;
		public static void EnsureDecryptorLoaded() {
		}

		/// <summary>
		/// A cache miss returns null; this method never fetches a key from KGSS itself.
		/// </summary>
		private be.ehealth.technicalconnector.service.kgss.domain.KeyResult getKey(string keyId) {
			LOG.info(new java.lang.StringBuilder("GET KEY FROM CACHE FOR ID: ").append(keyId).toString());
			net.sf.ehcache.Element element = kgssCache.@get((object)keyId);
			if (element != null) {
				return (be.ehealth.technicalconnector.service.kgss.domain.KeyResult)element.getObjectValue();
			}
			return null;
		}

		static GeneralDecryptorThread() {
			LOG = org.apache.log4j.Logger.getLogger(ikvm.@internal.ClassLiteral<GeneralDecryptorThread>.Value);
		}

		public GeneralDecryptorThread(java.util.concurrent.Semaphore available, byte[] encoded, string encryptionKeyId, net.sf.ehcache.Cache kgssCache) {
			this.available = available;
			this.encoded = encoded;
			this.encryptionKeyId = encryptionKeyId;
			this.kgssCache = kgssCache;
			decoded = null;
			error = null;
		}

		public override void run() {
			try {
				if (encoded.Length > 0 && org.apache.commons.lang.StringUtils.isNotBlank(encryptionKeyId)) {
					try {
						be.ehealth.technicalconnector.service.kgss.domain.KeyResult key = getKey(encryptionKeyId);
						decoded = be.business.connector.core.technical.connector.utils.Crypto.unsealForUnknown(key, encoded);
					} catch (be.business.connector.core.exceptions.IntegrationModuleException e) {
						error = e;
					}
				}
			} finally {
				// Runs on every path, an unchecked exception from the unseal included.
				available.release();
			}
		}

		public virtual byte[] getDecoded() {
			if (error != null) {
				// Moves the worker's failure onto the caller's thread.
				throw error;
			}
			return decoded;
		}
	}
}
