// Stand-in for the kmehr commons helper: builds the kmehr health-care party of a professional (SSIN, NIHII, quality).
using be.fgov.ehealth.standards.kmehr.cd.v1;
using be.fgov.ehealth.standards.kmehr.id.v1;
using be.fgov.ehealth.standards.kmehr.schema.v1;

namespace be.ehealth.business.kmehrcommons
{
	public class HcPartyUtil : java.lang.Object
	{
		public static HcpartyType createProfessionalParty(string ssin, string nihii, string quality)
		{
			HcpartyType party = new HcpartyType();
			if (!string.IsNullOrWhiteSpace(nihii)) party.getIds().add(KmehrCode.Of<IDHCPARTY>("ID-HCPARTY", nihii.Trim()));
			if (!string.IsNullOrWhiteSpace(ssin)) party.getIds().add(KmehrCode.Of<IDHCPARTY>("INSS", ssin.Trim()));
			if (!string.IsNullOrWhiteSpace(quality)) party.getCds().add(KmehrCode.Of<CDHCPARTY>("CD-HCPARTY", quality.Trim()));
			return party;
		}
	}
}
