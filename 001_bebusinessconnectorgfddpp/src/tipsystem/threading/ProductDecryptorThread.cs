/*
 * Decrypts the encrypted product of one medication history entry on a worker thread and swaps the
 * decoded product into that same entry object. run looks up the KGSS key in the shared ehcache by
 * the content's encryption key id, unseals the product bytes with it, and unmarshals the result
 * into a HistoryProductType through the JaxContextCentralizer instance. Conversion and integration
 * failures are logged with the entry's id, other exceptions are logged without it, and none of
 * them escape run. The caller's semaphore is released at the end, also for entries that carry no
 * encrypted content, so a caller waiting on it is let through for each entry handled.
 */
namespace be.business.connector.gfddpp.tipsystem.threading {

	public class ProductDecryptorThread : java.lang.Thread {
		private static readonly org.apache.log4j.Logger LOG;
		private be.cyrevia.standards.smoa.schema.model.v1.MedicationHistoryType medicationHistoryType;
		private byte[] encoded;
		private be.cyrevia.gfddpp.common.utils.JaxContextCentralizer jaxContextCentralizer;
		private java.util.concurrent.Semaphore available;
		private net.sf.ehcache.Cache kgssCache;
		public static void EnsureProductLoaded() {
		}

		public ProductDecryptorThread(java.util.concurrent.Semaphore available, be.cyrevia.standards.smoa.schema.model.v1.MedicationHistoryType medicationHistoryType, byte[] encoded, be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl pcdhModule, net.sf.ehcache.Cache kgssCache) {
			// Taken once at construction and reused by run for unmarshalling.
			jaxContextCentralizer = be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance();
			this.available = available;
			this.medicationHistoryType = medicationHistoryType;
			this.encoded = encoded;
			this.kgssCache = kgssCache;
		}

		/// <summary>
		/// Reads the key only from the cache; a miss returns null, so the key comes from an earlier
		/// put under the same id, such as the one KGSSThread makes.
		/// </summary>
		private be.ehealth.technicalconnector.service.kgss.domain.KeyResult getKey(be.cyrevia.standards.smoa.schema.model.v1.EncryptedContentType encryptedContent) {
			be.ehealth.technicalconnector.service.kgss.domain.KeyResult key = null;
			LOG.info(new java.lang.StringBuilder("GET KEY FROM CACHE FOR ID: ").append(encryptedContent.getEncryptionKeyId()).toString());
			net.sf.ehcache.Element element = kgssCache.@get((object)encryptedContent.getEncryptionKeyId());
			if (element != null) {
				key = (be.ehealth.technicalconnector.service.kgss.domain.KeyResult)element.getObjectValue();
			}
			return key;
		}

		private be.cyrevia.gfddpp.common.utils.JaxContextCentralizer getJaxContextCentralizer() {
			return jaxContextCentralizer;
		}

		static ProductDecryptorThread() {
			LOG = org.apache.log4j.Logger.getLogger(ikvm.@internal.ClassLiteral<ProductDecryptorThread>.Value);
		}

		public override void run() {
			// Entries without encrypted content skip all decryption and go straight to the release
			// below.
			if (medicationHistoryType.getEncryptedContent() != null) {
				be.cyrevia.standards.smoa.schema.model.v1.EncryptedContentType encryptedContent = medicationHistoryType.getEncryptedContent();
				be.cyrevia.standards.smoa.schema.model.v1.HistoryProductType product = null;
				if (encryptedContent != null) {
					try {
						byte[] sealedProduct = encryptedContent.getProduct();
						LOG.info("GET KEY START");
						be.ehealth.technicalconnector.service.kgss.domain.KeyResult key = getKey(encryptedContent);
						LOG.info("GET KEY END");
						byte[] unsealedProduct = be.business.connector.core.technical.connector.utils.Crypto.unsealForUnknown(key, sealedProduct);
						// Logs only the size of the unsealed product, never its health data.
						LOG.debug(new java.lang.StringBuilder("******************* convertEncryptedContentToProduct product unsealed: ").append(unsealedProduct.Length).append(" bytes ***********************").toString());
						// Unmarshals the unsealed bytes into a HistoryProductType; product is
						// assigned only if this succeeds.
						product = (be.cyrevia.standards.smoa.schema.model.v1.HistoryProductType)getJaxContextCentralizer().toObject(ikvm.@internal.ClassLiteral<be.cyrevia.standards.smoa.schema.model.v1.HistoryProductType>.Value, unsealedProduct);
					} catch (be.cyrevia.gfddpp.common.exceptions.GFDDPPException e) {
						// The entity id is cast to EntityIdType only to name the failing entry in
						// the log; product stays null.
						be.cyrevia.standards.smoa.schema.id.v1.EntityIdType entityId = (be.cyrevia.standards.smoa.schema.id.v1.EntityIdType)medicationHistoryType.getEntityId();
						LOG.error(new java.lang.StringBuilder("can not convert product : ").append(entityId.getId()).toString());
						LOG.error(java.lang.Throwable.instancehelper_getMessage(e), e);
					} catch (be.business.connector.core.exceptions.IntegrationModuleException e) {
						be.cyrevia.standards.smoa.schema.id.v1.EntityIdType entityId = (be.cyrevia.standards.smoa.schema.id.v1.EntityIdType)medicationHistoryType.getEntityId();
						LOG.error(new java.lang.StringBuilder("can not convert product : ").append(entityId.getId()).toString());
						LOG.error(e.getMessage(), e);
					} catch (System.Exception e) {
						LOG.error("Exception occured in KGSSTHREAD:", e);
					}
				}
				// Replaced only once the product is unsealed; after a failure the entry keeps its
				// encrypted content.
				if (product != null) {
					medicationHistoryType.setProduct(product);
					// Clearing the encrypted content marks the entry as decoded, so it now holds
					// the product in plain form only.
					medicationHistoryType.setEncryptedContent(null);
				}
			}
			// Sits outside the try, after the swap, so the product is already set on the entry
			// when a waiting caller proceeds.
			available.release();
		}
	}
}
