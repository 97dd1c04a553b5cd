/*
 * Gathers security helpers: a current-time XML calendar, a sender element that identifies a
 * pharmacy by NIHII number, and a check whether a keystore for a given alias can be found. The
 * keystore check relies on the EncryptionUtils and PropertyHandler passed to the constructor. It
 * prefers the EncryptionUtils settings and falls back to properties when those are empty.
 */
using System;
using System.Runtime.CompilerServices;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using IKVM.Attributes;
using java.io;
using javax.xml.datatype;
using org.apache.commons.lang;
using org.apache.log4j;

namespace be.business.connector.gfddpp.utils
{
	public class SecurityUtils : java.lang.Object
	{

		/// <summary>
		/// Builds the value from a new GregorianCalendar, so it carries the current instant in the
		/// default time zone. A DatatypeConfigurationException from the factory is rethrown as
		/// IntegrationModuleException with the error.technical label.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.business.connector.core.exceptions.IntegrationModuleException"
		})]
		[LineNumberTable(new byte[]
		{
			0,
			102,
			102,
			104,
			112,
			97
		})]
		public virtual XMLGregorianCalendar getXMLGregorianCalendarNow()
		{
			XMLGregorianCalendar result;
			try
			{
				result = DatatypeFactory.newInstance().newXMLGregorianCalendar(new java.util.GregorianCalendar());
			}
			catch (DatatypeConfigurationException)
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.technical"));
			}
			return result;
		}

		/// <summary>
		/// Nests the number as NihiiIdType inside ReferencePharmacyType, wraps that in the
		/// RefPharmacy JAXB element from the model ObjectFactory and sets it as the abstract
		/// pharmacy. The nihii string is stored without checks, so null or empty input reaches the
		/// element as given.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			11,
			134,
			102,
			102,
			102,
			103,
			135,
			109
		})]
		private SenderType createSenderType(string nihii)
		{
			be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory objectFactory = new be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory();
			SenderType senderType = new SenderType();
			ReferencePharmacyType referencePharmacyType = new ReferencePharmacyType();
			NihiiIdType nihiiIdType = new NihiiIdType();
			nihiiIdType.setNihiiPharmacyNumber(nihii);
			referencePharmacyType.setPharmacyId(nihiiIdType);
			senderType.setAbstractPharmacy(objectFactory.createRefPharmacy(referencePharmacyType));
			return senderType;
		}

		/// <summary>
		/// Returns true when no keystore for alias can be found. The path is the EncryptionUtils
		/// system keystore path if that is non-empty. Otherwise KEYSTORE_DIR is joined directly to
		/// the holder-of-key keystore property with no separator added, so KEYSTORE_DIR must end
		/// with one.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			25,
			98,
			114,
			108,
			98,
			159,
			22,
			159,
			33,
			127,
			17,
			130,
			130,
			97,
			162,
			99,
			103,
			103,
			98,
			114,
			108,
			98,
			145,
			135,
			115,
			130
		})]
		private bool isMissingFromSystemKeyStore(string alias)
		{
			string path;
			if (!StringUtils.isEmpty(this.encryptionUtils.getSystemKeystorePath()))
			{
				path = this.encryptionUtils.getSystemKeystorePath();
			}
			else
			{
				path = this.propertyHandler.getProperty("KEYSTORE_DIR") + this.propertyHandler.getProperty("sessionmanager.holderofkey.keystore");
			}
			// A path containing http is treated as remote. It counts as present only when the path
			// text itself contains the alias and IOUtils opens it, and an IOException counts as
			// missing. Example: alias abc with a path ending in abc.p12 that opens gives false.
			if (path != null && (path.Contains("http") || path.Contains("https")))
			{
				try
				{
					if (path.Contains(alias) && IOUtils.getResourceAsStream(path) != null)
					{
						return false;
					}
					return true;
				}
				catch (IOException)
				{
					return true;
				}
			}
			File f;
			if (path != null)
			{
				// For a local path, only its parent directory is searched, not the file named by
				// the path itself.
				f = new File(path);
				f = f.getParentFile();
			}
			else
			{
				if (!StringUtils.isEmpty(this.encryptionUtils.getSystemKeystoreDirectory()))
				{
					path = this.encryptionUtils.getSystemKeystoreDirectory();
				}
				else
				{
					path = this.propertyHandler.getProperty("KEYSTORE_DIR");
				}
				f = new File(path);
			}
			// The keystore counts as missing only when getP12FileList returns zero entries for
			// that directory and alias. One or more entries means it is present.
			if (IOUtils.getP12FileList(f.getPath(), alias).size() == 0)
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Keeps references to both dependencies, and isMissingFromSystemKeyStore reads their
		/// settings at each call rather than at construction.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			159,
			170,
			104,
			103,
			103
		})]
		public SecurityUtils(EncryptionUtils encryptionUtils, PropertyHandler propertyHandler)
		{
			this.propertyHandler = propertyHandler;
			this.encryptionUtils = encryptionUtils;
		}

		[LineNumberTable(24)]
		static SecurityUtils()
		{
			SecurityUtils.LOG = Logger.getLogger(ikvm.@internal.ClassLiteral<SecurityUtils>.Value);
		}

		[ModifiersAttribute(Modifiers.Private | Modifiers.Static | Modifiers.Final)]
		private static Logger LOG;

		private EncryptionUtils encryptionUtils;

		private PropertyHandler propertyHandler;
	}
}
