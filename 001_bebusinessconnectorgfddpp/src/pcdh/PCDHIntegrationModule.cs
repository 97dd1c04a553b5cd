/*
 * The read side of the shared record service. The three string calls take a patient id type and
 * id, together with the patient-signature flag and the therapeutic-relation ThreeStateBoolean. The
 * two medication scheme calls each take a protocol request object and return the matching response
 * object.
 */
namespace be.business.connector.gfddpp.pcdh
{
	/// <summary>
	/// The reads of the shared record service, as the executor tool calls them.
	/// </summary>
	public interface PCDHIntegrationModule
	{
		/// <summary>
		/// dateRange is a plain string, and this interface fixes no format for it. localData is
		/// passed as raw bytes.
		/// </summary>
		string getData(string patientIdType, string patientId, string dataType, string dateRange, bool excludeOwnData, byte[] localData, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean therapeuticRelationShip);

		string getDataTypes(string patientIdType, string patientId, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean therapeuticRelationShip);

		string getPharmacyDetails(string patientIdType, string patientId, string dGuid, string motivationType, string motivationText, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean therapeuticRelationShip);

		global::be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsResponse getMedicationSchemeTimestamps(global::be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsRequest retrieveTimestampsRequest);

		global::be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesResponse getMedicationSchemeEntries(global::be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesRequest getMedicationEntriesRequest);
	}
}
