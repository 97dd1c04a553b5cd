using System.Text;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using be.cyrevia.gfddpp.common.exceptions;
using be.cyrevia.gfddpp.common.utils;
using be.cyrevia.gfddpp.domain;
using be.cyrevia.gfddpp.rtrn.registerdata;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using ikvm.@internal;
using org.apache.commons.lang;
using GregorianCalendar = java.util.GregorianCalendar;
using Iterator = java.util.Iterator;
using List = java.util.List;
using UUID = java.util.UUID;
using DatatypeFactory = javax.xml.datatype.DatatypeFactory;
using ModelObjectFactory = be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory;

namespace be.business.connector.gfddpp.utils
{
	/// <summary>
	/// One single message on its way to TIP: checks that its events fit the call, gives a
	/// registration new GUIDs, fills in the header's sender pharmacy and reports the GUIDs as the
	/// register data Events XML that the offline queue keeps with the message.
	/// </summary>
	public class SingleMessageInfo : java.lang.Object
	{
		private readonly JaxContextCentralizer jaxContextCentralizer = JaxContextCentralizer.getInstance();

		private SingleMessage singleMessage;

		private SingleMessageWrapper wrapper;

		public SingleMessageInfo() : base()
		{
		}

		/// <summary>
		/// Reads the message from its XML; unreadable XML is an invalid single message.
		/// </summary>
		public SingleMessageInfo(byte[] singleMessage) : base()
		{
			try
			{
				initSingleMessageInfo((SingleMessage)jaxContextCentralizer.toObject(ClassLiteral<SingleMessage>.Value, singleMessage));
			}
			catch (GFDDPPException e)
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.xml.invalid.singlemessage"), e);
			}
		}

		public virtual void initSingleMessageInfo(SingleMessage singleMessage)
		{
			this.singleMessage = singleMessage;
			wrapper = new SingleMessageWrapper(singleMessage);
		}

		/// <summary>
		/// A registration holds new dispensations, archived prescriptions or comments, or
		/// medication scheme entries.
		/// </summary>
		public virtual void validateRegisterData()
		{
			validateEvents("registerData", false);
		}

		/// <summary>
		/// An update changes dispensations registered before, so each carries the GUIDs that the
		/// registration gave out.
		/// </summary>
		public virtual void validateUpdateData()
		{
			validateEvents("updateData", true);
		}

		public virtual void validateRevokeData()
		{
			validateEvents("revokeData", true);
		}

		/// <summary>
		/// At least one event, each of a kind that the call takes and at most one of each kind
		/// (the register data Events hold one of each).
		/// </summary>
		private void validateEvents(string call, bool registered)
		{
			List events = wrapper.getEvents();
			if (events.isEmpty())
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.no.event", new object[] { call }));
			}
			java.util.HashSet kinds = new java.util.HashSet();
			Iterator iterator = events.iterator();
			while (iterator.hasNext())
			{
				object @event = iterator.next();
				bool fits = registered ? @event is PharmaceuticalCareEvent : @event is PharmaceuticalCareEvent || @event is ArchivePrescriptionEvent || @event is ArchivePrescriptionCommentEvent || @event is MedicationSchemeEntriesRequest;
				string kind = @event is string ? "text" : @event.GetType().Name;
				if (!fits)
				{
					throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.event.type", new object[] { kind, call }));
				}
				if (!kinds.add(kind))
				{
					throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.event.repeated", new object[] { kind }));
				}
				if (registered && !hasGuids((PharmaceuticalCareEvent)@event))
				{
					throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.event.guids", new object[] { call }));
				}
			}
		}

		private static bool hasGuids(PharmaceuticalCareEvent @event)
		{
			bool result = StringUtils.isNotBlank(@event.getSguid()) && !@event.getDispensation().isEmpty();
			Iterator iterator = @event.getDispensation().iterator();
			while (iterator.hasNext())
			{
				result &= StringUtils.isNotBlank(((DispensationType)iterator.next()).getDguid());
			}
			return result;
		}

		/// <summary>
		/// Gives each event a new session GUID (sguid) and each dispensation or archive event a new
		/// dispensation GUID (dguid); GUIDs the message brought are replaced.
		/// </summary>
		public virtual void setGuids()
		{
			Iterator iterator = wrapper.getEvents().iterator();
			while (iterator.hasNext())
			{
				object @event = iterator.next();
				if (@event is PharmaceuticalCareEvent care)
				{
					care.setSguid(UUID.randomUUID().toString());
					Iterator dispensations = care.getDispensation().iterator();
					while (dispensations.hasNext())
					{
						((DispensationType)dispensations.next()).setDguid(UUID.randomUUID().toString());
					}
				}
				else if (@event is ArchivePrescriptionEvent archive)
				{
					archive.setSguid(UUID.randomUUID().toString());
					archive.setDguid(UUID.randomUUID().toString());
				}
				else if (@event is ArchivePrescriptionCommentEvent comment)
				{
					comment.setSguid(UUID.randomUUID().toString());
					comment.setDguid(UUID.randomUUID().toString());
				}
			}
		}

		/// <summary>
		/// The GUIDs of the message's events as register data Events XML.
		/// </summary>
		public virtual string getEvents()
		{
			Events result = new Events();
			Iterator iterator = wrapper.getEvents().iterator();
			while (iterator.hasNext())
			{
				object @event = iterator.next();
				if (@event is PharmaceuticalCareEvent care)
				{
					PharmaceuticalCareEventType type = new PharmaceuticalCareEventType();
					type.setSguid(care.getSguid());
					Iterator dispensations = care.getDispensation().iterator();
					while (dispensations.hasNext())
					{
						Dispensation dispensation = new Dispensation();
						dispensation.setDguid(((DispensationType)dispensations.next()).getDguid());
						type.getDispensation().add(dispensation);
					}
					result.setPharmaceuticalCareEventType(type);
				}
				else if (@event is ArchivePrescriptionEvent archive)
				{
					ArchivePrescriptionEventType type = new ArchivePrescriptionEventType();
					type.setSguid(archive.getSguid());
					type.setDguid(archive.getDguid());
					result.setArchivePrescriptionEventType(type);
				}
				else if (@event is ArchivePrescriptionCommentEvent comment)
				{
					ArchivePrescriptionCommentEventType type = new ArchivePrescriptionCommentEventType();
					type.setSguid(comment.getSguid());
					type.setDguid(comment.getDguid());
					result.setArchivePrescriptionCommentEventType(type);
				}
			}
			return jaxContextCentralizer.toXml(ClassLiteral<Events>.Value, result);
		}

		/// <summary>
		/// INSS of the dispensations' patient, or the subject of medication scheme entries; null
		/// for archive events.
		/// </summary>
		public virtual string getPatientId()
		{
			Iterator iterator = wrapper.getEvents().iterator();
			while (iterator.hasNext())
			{
				object @event = iterator.next();
				if (@event is PharmaceuticalCareEvent care && care.getAbstractPatient() is MinSetPatient patient && patient.getPersonId() is InssIdType inss)
				{
					return inss.getId();
				}
				if (@event is MedicationSchemeEntriesRequest entries)
				{
					return entries.getSubjectId();
				}
			}
			return null;
		}

		/// <summary>
		/// Makes the given NIHII the header's sender pharmacy.
		/// </summary>
		public virtual void setHeaderNihiiPharmacyId(string nihiiPharmacyId)
		{
			HeaderType header = getHeader();
			if (header.getSender() == null)
			{
				header.setSender(new be.cyrevia.standards.smoa.schema.v1.ObjectFactory().createSenderType());
			}
			NihiiIdType nihiiIdType = new NihiiIdType();
			nihiiIdType.setNihiiPharmacyNumber(nihiiPharmacyId);
			ReferencePharmacyType referencePharmacyType = new ReferencePharmacyType();
			referencePharmacyType.setPharmacyId(nihiiIdType);
			header.getSender().setAbstractPharmacy(new ModelObjectFactory().createAbstractPharmacy(referencePharmacyType));
		}

		/// <summary>
		/// The NIHII of the session's certificate is the sender: a header naming another pharmacy
		/// is refused. Returns the NIHII that the header is to carry.
		/// </summary>
		public virtual string validateNihiiPharmacyId(string nihiiFromCertificate)
		{
			if (StringUtils.isBlank(nihiiFromCertificate))
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.nihii.certificate"));
			}
			string headerNihii = getHeaderNihiiPharmacyId();
			if (StringUtils.isNotBlank(headerNihii) && !headerNihii.Equals(nihiiFromCertificate))
			{
				throw new IntegrationModuleException(I18nHelper.getLabel("error.validation.nihii.pharmacy", new object[] { headerNihii, nihiiFromCertificate }));
			}
			return nihiiFromCertificate;
		}

		/// <summary>
		/// Fills what the header lacks: the creation date (now) and the sender pharmacy.
		/// </summary>
		public virtual void validateSingleMessageHeaderFilled(string nihiiPharmacyId)
		{
			HeaderType header = getHeader();
			if (header.getMessageCreateDate() == null)
			{
				header.setMessageCreateDate(DatatypeFactory.newInstance().newXMLGregorianCalendar(new GregorianCalendar()));
			}
			if (StringUtils.isBlank(getHeaderNihiiPharmacyId()))
			{
				setHeaderNihiiPharmacyId(nihiiPharmacyId);
			}
		}

		/// <summary>
		/// The message as it now stands (GUIDs and header included), as UTF-8 XML.
		/// </summary>
		public virtual byte[] getXmlBytes()
		{
			return Encoding.UTF8.GetBytes(jaxContextCentralizer.toXml(ClassLiteral<SingleMessage>.Value, singleMessage));
		}

		private HeaderType getHeader()
		{
			if (singleMessage.getUnsigned() == null)
			{
				singleMessage.setUnsigned(new SmoaMessageType());
			}
			if (singleMessage.getUnsigned().getHeader() == null)
			{
				singleMessage.getUnsigned().setHeader(new HeaderType());
			}
			return singleMessage.getUnsigned().getHeader();
		}

		private string getHeaderNihiiPharmacyId()
		{
			if (getHeader().getSender() != null && getHeader().getSender().getAbstractPharmacy() is ReferencePharmacyType pharmacy && pharmacy.getPharmacyId() != null)
			{
				return PharmacyIdType.valueOf(java.lang.Object.instancehelper_getClass(pharmacy.getPharmacyId())).getIdFrom(pharmacy.getPharmacyId());
			}
			return null;
		}
	}
}
