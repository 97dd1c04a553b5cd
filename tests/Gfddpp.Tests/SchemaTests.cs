// Tests of the XML binder and the single message validation that the library calls (common library stand-ins).
using System.Text;
using be.business.connector.gfddpp.domain.medicationscheme;
using be.business.connector.gfddpp.domain.medicationscheme.protocol;
using be.cyrevia.gfddpp.common.utils;
using be.cyrevia.gfddpp.helper;
using be.cyrevia.gfddpp.validation.exception;
using be.cyrevia.standards.smoa.schema.id.v1;
using be.cyrevia.standards.smoa.schema.model.v1;
using be.cyrevia.standards.smoa.schema.v1;
using Xunit;

public class SchemaTests
{
    private static readonly JaxContextCentralizer Jax = JaxContextCentralizer.getInstance();

    // A message as the TIP module registers it: header, sender pharmacy, a care event with a dispensation, a status entity.
    private static SingleMessage Message(bool withSender)
    {
        var factory = new be.cyrevia.standards.smoa.schema.v1.ObjectFactory();
        var now = javax.xml.datatype.DatatypeFactory.newInstance().newXMLGregorianCalendar(new java.util.GregorianCalendar());
        var header = factory.createHeaderType();
        header.setMessageCreateDate(now);
        if (withSender)
        {
            var pharmacy = new ReferencePharmacyType();
            var nihii = new NihiiIdType();
            nihii.setNihiiPharmacyNumber("62599147");
            pharmacy.setPharmacyId(nihii);
            header.setSender(factory.createSenderType());
            header.getSender().setAbstractPharmacy(new be.cyrevia.standards.smoa.schema.model.v1.ObjectFactory().createRefPharmacy(pharmacy));
        }
        var patient = new MinSetPatient();
        var inss = new InssIdType();
        inss.setId("71010112356");
        patient.setPersonId(inss);
        var product = new HistoryProductType();
        product.setProductId("1234567");
        product.setProductName("Paracetamol <500 mg> & co");
        product.setQuantity(2);
        var dispensation = new DispensationType();
        dispensation.setDguid("dguid-1");
        dispensation.setDeliveryDate(now);
        dispensation.setProduct(product);
        var care = new PharmaceuticalCareEvent();
        care.setSguid("sguid-1");
        care.setAbstractPatient(patient);
        care.getDispensation().add(dispensation);
        var status = new StatusMessageType();
        status.setMessageInformation(new MessageInformation());
        status.getMessageInformation().setMessageType(MessageType.ERROR);
        var text = new TextType();
        text.setLanguage("EN");
        text.setValue("Failed");
        status.getMessageInformation().getMessageText().add(text);
        var history = new MedicationHistoryType();
        history.setEncryptedContent(new EncryptedContentType());
        history.getEncryptedContent().setEncryptionKeyId("key-1");
        history.getEncryptedContent().setProduct(new byte[] { 0, 1, 2, 250 });
        var folder = factory.createEventFolderType();
        folder.setEvents(new EventFolderType.Events());
        folder.getEvents().getEvent().add(care);
        folder.setEntitySpace(new EventFolderType.EntitySpace());
        folder.getEntitySpace().getEntity().add(status);
        folder.getEntitySpace().getEntity().add(history);
        var unsigned = factory.createSmoaMessageType();
        unsigned.setHeader(header);
        unsigned.setAbstractFolder(factory.createEventFolder(folder));
        var message = factory.createSingleMessage();
        message.setUnsigned(unsigned);
        return message;
    }

    [Fact]
    public void SingleMessageGoesToXmlAndBackUnchanged()
    {
        SingleMessage message = Message(true);
        string xml = Jax.toXml(ikvm.@internal.ClassLiteral<SingleMessage>.Value, message);
        var back = (SingleMessage)Jax.toObject(typeof(SingleMessage), Encoding.UTF8.GetBytes(xml));

        Assert.Equal(xml, Jax.toXml(typeof(SingleMessage), back));
        var wrapper = new SingleMessageWrapper(back);
        var care = (PharmaceuticalCareEvent)wrapper.getAllEventsOfType(ikvm.@internal.ClassLiteral<PharmaceuticalCareEvent>.Value).get(0);
        var dispensation = (DispensationType)care.getDispensation().get(0);
        Assert.Equal("Paracetamol <500 mg> & co", dispensation.getProduct().getProductName());
        Assert.Equal(message.getUnsigned().getHeader().getMessageCreateDate(), back.getUnsigned().getHeader().getMessageCreateDate());
        Assert.Equal("71010112356", ((InssIdType)((MinSetPatient)care.getAbstractPatient()).getPersonId()).getId());
        Assert.Same(MessageType.ERROR, ((StatusMessageType)wrapper.getEntities().get(0)).getMessageInformation().getMessageType());
        Assert.Equal(new byte[] { 0, 1, 2, 250 }, ((MedicationHistoryType)wrapper.getAllMedicationHistoryEntries().get(0)).getEncryptedContent().getProduct());
        Assert.Equal("key-1", wrapper.getAllUniqueMedicationHistoryEntriesEncryptionIds().get(0));
        new SingleMessageValidationHelper().assertValidSingleMessage(Encoding.UTF8.GetBytes(xml));
    }

    [Fact]
    public void StoreDataEntriesRequestGoesToXmlAndBackUnchanged()
    {
        var entry = new DataEntry();
        entry.setReference("ref-1");
        entry.setDataEntryURI("/subject/71010112356/medication-scheme/new");
        entry.setNodeVersion(java.lang.Integer.valueOf(3));
        entry.setBusinessData(Encoding.UTF8.GetBytes("<kmehrmessage><header/></kmehrmessage>"));
        entry.getMetadata().put("availabilityStatus", "ACTIVE");
        entry.getMetadata().put("formatCode", "KMEHR");
        var request = new StoreDataEntriesRequest("71010112356", entry);

        // As the form does it: the class of the object at hand, text in and out.
        string xml = Jax.toXml(((java.lang.Object)request).getClass(), request);
        var back = (StoreDataEntriesRequest)Jax.toObject(((java.lang.Object)request).getClass(), xml);

        Assert.Equal(xml, Jax.toXml(((java.lang.Object)back).getClass(), back));
        Assert.Equal("71010112356", back.getSubjectID());
        var backEntry = (DataEntry)back.getDataEntries().get(0);
        Assert.Equal("<kmehrmessage><header/></kmehrmessage>", Encoding.UTF8.GetString(backEntry.getBusinessData()));
        Assert.Equal("KMEHR", backEntry.getMetadata().get("formatCode"));
        Assert.Equal(3, backEntry.getNodeVersion().intValue());
    }

    [Fact]
    public void InvalidSingleMessageIsRefusedByTheValidationHelper()
    {
        var helper = new SingleMessageValidationHelper();
        byte[] withoutSender = Encoding.UTF8.GetBytes(Jax.toXml(typeof(SingleMessage), Message(false)));

        var refused = Assert.Throws<SingleMessageValidationException>(() => helper.assertValidSingleMessage(withoutSender));
        Assert.Contains("header/sender", refused.getMessage());
        Assert.Throws<SingleMessageValidationException>(() => helper.assertValidSingleMessage(Encoding.UTF8.GetBytes("<singleMessage><unsigned>")));
    }
}
