// Tests of the library's own domain classes and utilities: medication scheme validation and mapping, a single message's GUIDs and events.
using System;
using System.Linq;
using System.Text;
using be.business.connector.common;
using be.business.connector.core.exceptions;
using be.business.connector.gfddpp.domain;
using be.business.connector.gfddpp.domain.medicationscheme;
using be.business.connector.gfddpp.domain.medicationscheme.protocol;
using be.business.connector.gfddpp.tipsystem.mock;
using be.business.connector.gfddpp.utils;
using be.cyrevia.gfddpp.common.medicationscheme.status;
using be.cyrevia.gfddpp.common.utils;
using be.cyrevia.gfddpp.rtrn.registerdata;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using javax.xml.datatype;
using Xunit;
using Error = be.business.connector.gfddpp.domain.medicationscheme.Error;
using Organization = be.cyrevia.standards.smoa.schema.v1.Organization;
using Person = be.cyrevia.standards.smoa.schema.v1.Person;

/// <summary>
/// Builds protocol objects in memory and checks validation codes, PCDH-to-protocol mapping, and
/// mock TIP registration.
/// </summary>
public class DomainTests
{
	private const string Ssin = "81112623980";

	/// <summary>
	/// Turns a Java list of Error into their codes in list order, so the assertions check both
	/// which errors are reported and their order.
	/// </summary>
	private static int[] Codes(java.util.List errors) => Enumerable.Range(0, errors.size()).Select(i => ((Error)errors.get(i)).getCode()).ToArray();

	[Fact]
	public void FetchRequestWithoutSubjectOrWithABadPageIsRefusedAndAGoodOneAccepted()
	{
		// The pagination URI names the same subject as subjectID and has index 2, so this request
		// has to pass validation.
		string xml = "<fetchDataEntriesRequest><clientMessageID>c-1</clientMessageID><subjectID>" + Ssin + "</subjectID>"
			+ "<pagination><uri>/subject/" + Ssin + "/medication-scheme</uri><paginationIndex>2</paginationIndex></pagination>"
			+ "<includeBusinessData>true</includeBusinessData></fetchDataEntriesRequest>";
		FetchDataEntriesRequest good = (FetchDataEntriesRequest)JaxContextCentralizer.getInstance().toObject(typeof(FetchDataEntriesRequest), xml);
		Assert.Equal(2, good.getPagination().getPaginationIndex());
		Assert.True(GFDDPPValidationUtils.validate(good).isEmpty());

		// A request with a null subject yields exactly one code, NO_INSZ; no other check adds an
		// error on top of it.
		Assert.Equal(new[] { MSStatusCode.MEDICATION_SCHEME_NO_INSZ.getCode() }, Codes(GFDDPPValidationUtils.validate(new FetchDataEntriesRequest(null, true))));

		// This pagination has no index set, and its URI names another subject. That gives two
		// codes in this order: invalid index first, then subject mismatch.
		FetchDataEntriesRequest badPage = new FetchDataEntriesRequest(Ssin, true);
		badPage.setPagination(new Pagination());
		badPage.getPagination().setUri("/subject/71071527785/medication-scheme");
		Assert.Equal(new[] { MSStatusCode.MEDICATION_SCHEME_INVALID_PAGINATION_INDEX.getCode(), MSStatusCode.MEDICATION_SCHEME_SUBJECT_ID_MISMATCH.getCode() },
			Codes(GFDDPPValidationUtils.validate(badPage)));
	}

	[Fact]
	public void PcdhMedicationSchemeAnswerBecomesTheProtocolResponse()
	{
		// A PCDH answer is built with scheme version 3, an updater identified by NIHII, and one
		// entry: id e-1, version 2, one metadata pair.
		MedicationSchemeEntriesResponse pcdh = new MedicationSchemeEntriesResponse();
		pcdh.setClientMessageId("c-1");
		pcdh.setServerMessageId("s-1");
		pcdh.setSubjectId(Ssin);
		pcdh.setStatus(new MedicationSchemeStatus());
		pcdh.getStatus().setCode("MEDICATION_SCHEME_SUCCESS");
		pcdh.getStatus().setMessage("handled");
		MedicationSchemeResponse scheme = new MedicationSchemeResponse();
		pcdh.setMedicationScheme(scheme);
		scheme.setSguid("sg-1");
		scheme.setVersion(3);
		scheme.setLastUpdated(DatatypeFactory.newInstance().newXMLGregorianCalendar("2024-05-01T10:15:30.000+02:00"));
		scheme.setUpdatedBy(new ActorType());
		scheme.getUpdatedBy().setOrganization(new Organization());
		scheme.getUpdatedBy().getOrganization().setName("Pharmacy");
		scheme.getUpdatedBy().getOrganization().setOrganizationId("62599147");
		// The organisation's NIHII id type is what the mapper turns into Source.NIHII on the node.
		scheme.getUpdatedBy().getOrganization().setOrganizationIdType(OrganizationIdType.NIHII);
		scheme.getUpdatedBy().getOrganization().setRole(RoleType.PHARMACIST);
		scheme.getUpdatedBy().setPerson(new Person());
		scheme.getUpdatedBy().getPerson().setLastName("Peeters");
		// A person identifier of type NIHII is what the mapper returns from getNihii on the mapped
		// person.
		PersonIdentifier nihii = new PersonIdentifier();
		nihii.setIdType(PersonIdType.NIHII);
		nihii.setIdValue("12345678");
		scheme.getUpdatedBy().getPerson().getPersonId().add(nihii);
		scheme.getUpdatedBy().getPerson().setRole(RoleType.PHARMACIST);
		scheme.setPaginationInfo(new PaginationInfoType());
		scheme.getPaginationInfo().setPaginationSize(20);
		scheme.getPaginationInfo().setPaginationIndex(1);
		scheme.getPaginationInfo().setRecordCount(1);
		DataEntryResponse entry = new DataEntryResponse();
		entry.setDataEntryId("e-1");
		entry.setDataEntryVersion(java.lang.Integer.valueOf(2));
		entry.setDguid("dg-1");
		entry.setAvailabilityStatus(AvailabilityStatus.ACTIVE);
		entry.setFormatCode(FormatCode.KMEHR);
		entry.setEncryptedData(new EncryptedDataType());
		entry.getEncryptedData().setData(new byte[] { 1 });
		entry.setMetaDataList(new MetaDataListType());
		MetaDataType note = new MetaDataType();
		note.setKey("note");
		note.setValue("morning");
		entry.getMetaDataList().getMetaData().add(note);
		scheme.getDataEntry().add(entry);

		// The mapping yields a single node named medication-scheme, carrying the answer's client
		// message id, status and scheme version.
		FetchDataEntriesResponse response = MappingUtils.mapMedicationSchemeEntriesResponse(pcdh, null, 2);

		Assert.Equal(MSStatusCode.MEDICATION_SCHEME_SUCCESS.getCode(), response.getStatus().getCode());
		Assert.Equal("c-1", response.getClientMessageID());
		Assert.Equal(3, response.getVersion());
		Node node = (Node)response.getNodes().get(0);
		Assert.Equal("medication-scheme", node.getName());
		Assert.Equal(Source.NIHII, node.getUpdatedBy().getOrganization().getActorIdSource());
		Assert.Equal("12345678", node.getUpdatedBy().getPerson().getNihii());
		// The node's pagination URI is rebuilt from the subject id, as
		// /subject/{subject}/medication-scheme.
		Assert.Equal("/subject/" + Ssin + "/medication-scheme", node.getPagination().getUri());
		DataEntry mapped = (DataEntry)node.getDataEntries().get(0);
		// The entry URI appends the entry id and entry version to the node URI: e-1 and 2 give
		// .../medication-scheme/e-1/2.
		Assert.Equal("/subject/" + Ssin + "/medication-scheme/e-1/2", mapped.getDataEntryURI());
		// Each mapped entry carries the scheme version (3), not its own entry version (2).
		Assert.Equal(3, mapped.getNodeVersion().intValue());
		// The metadata map combines the scheme's sguid, the availability status as its enum name,
		// and every key/value pair from the entry's metadata list.
		Assert.Equal("sg-1", mapped.getMetadata().get("sguid"));
		Assert.Equal("ACTIVE", mapped.getMetadata().get("availabilityStatus"));
		Assert.Equal("morning", mapped.getMetadata().get("note"));
	}

	/// <summary>
	/// Wraps one event in an event folder inside an unsigned SmoaMessageType and marshals it to
	/// UTF-8 XML bytes, which is the form registerData and updateData take.
	/// </summary>
	private static byte[] Message(object @event)
	{
		SingleMessage message = new SingleMessage();
		message.setUnsigned(new SmoaMessageType());
		EventFolderType folder = new EventFolderType();
		folder.setEvents(new EventFolderType.Events());
		folder.getEvents().getEvent().add(@event);
		message.getUnsigned().setAbstractFolder(folder);
		return Encoding.UTF8.GetBytes(JaxContextCentralizer.getInstance().toXml(typeof(SingleMessage), message));
	}

	[Fact]
	public void RegisteredMessageGetsNewGuidsAndAnEventThatDoesNotFitIsRefused()
	{
		// The mock TIP module reads the application configuration, so the configuration is
		// initialised first.
		ApplicationConfig.getInstance().initialize();
		TIPSystemIntegrationModuleMock tip = new TIPSystemIntegrationModuleMock();
		PharmaceuticalCareEvent care = new PharmaceuticalCareEvent();
		care.setSguid("old-s");
		DispensationType dispensation = new DispensationType();
		dispensation.setDguid("old-d");
		care.getDispensation().add(dispensation);

		// registerData answers with Events XML that holds the identifiers it assigned.
		string xml = tip.registerData(Message(care), null, false, ThreeStateBoolean.NULL);

		PharmaceuticalCareEventType ids = ((Events)JaxContextCentralizer.getInstance().toObject(typeof(Events), xml)).getPharmaceuticalCareEventType();
		// Both sguid and dguid come back as parseable GUIDs, which replace the "old-s" and "old-d"
		// values that were sent.
		Assert.True(Guid.TryParse(ids.getSguid(), out _));
		Assert.True(Guid.TryParse(((Dispensation)ids.getDispensation().get(0)).getDguid(), out _));
		// updateData keeps the sguid from the message, so its answer still contains "old-s".
		Assert.Contains("old-s", tip.updateData(Message(care), null, false, ThreeStateBoolean.NULL));

		ArchivePrescriptionEvent archive = new ArchivePrescriptionEvent();
		archive.setSguid("s");
		archive.setDguid("d");
		// An archive event is refused by updateData, and an empty medication history event is
		// refused by registerData; both fail with IntegrationModuleException.
		Assert.Throws<IntegrationModuleException>(() => tip.updateData(Message(archive), null, false, ThreeStateBoolean.NULL));
		Assert.Throws<IntegrationModuleException>(() => tip.registerData(Message(new MedicationHistoryEvent()), null, false, ThreeStateBoolean.NULL));
	}
}
