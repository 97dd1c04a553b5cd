// Stand-in for the connector's module base class: configuration, encryption, ETK directory, KGSS and cache access.
using be.business.connector.core.technical.connector.utils;
using be.business.connector.core.utils;
using be.ehealth.technicalconnector.service.kgss.domain;
using net.sf.ehcache;

namespace be.business.connector.common.module
{
	public abstract class AbstractIntegrationModule : java.lang.Object
	{
		private readonly EncryptionUtils encryptionUtils;
		private readonly ETKHelper etkHelper;

		/// <summary>A module needs the configuration: it refuses to start before ApplicationConfig.initialize.</summary>
		protected AbstractIntegrationModule()
		{
			ApplicationConfig.getInstance().assertInitialized();
			encryptionUtils = EncryptionUtils.getInstance();
			etkHelper = new ETKHelper(getPropertyHandler(), encryptionUtils);
		}

		/// <summary>Runs the base class's static set-up (called by subclasses' static constructors).</summary>
		public static void bd() => System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(AbstractIntegrationModule).TypeHandle);

		public virtual PropertyHandler getPropertyHandler() => PropertyHandler.getInstance();

		public virtual EncryptionUtils getEncryptionUtils() => encryptionUtils;

		public virtual ETKHelper getEtkHelper() => etkHelper;

		public virtual be.cyrevia.gfddpp.common.utils.JaxContextCentralizer getJaxContextCentralizer() => be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance();

		/// <summary>ETKs cached per system keystore, so a keystore change starts a fresh cache.</summary>
		public virtual Cache getEtkCache() => cache("etk:" + KeyStore.systemPath(""));

		public virtual Cache getKgssCache() => cache("kgss");

		/// <summary>Asks KGSS for the key of that id, sealed for this ETK, and unseals it with the system key.</summary>
		public virtual KeyResult getKeyFromKgss(string keyId, byte[] myEtk) => new KeyResult(Crypto.unseal(ServiceKeys.kgssGetKey(keyId, myEtk)), keyId);

		private static Cache cache(string name)
		{
			CacheManager.getInstance().addCache(name);
			return CacheManager.getInstance().getCache(name);
		}
	}
}
