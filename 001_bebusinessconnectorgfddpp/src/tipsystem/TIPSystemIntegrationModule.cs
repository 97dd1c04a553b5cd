/*
 * The write side of the shared record service. Register, update and revoke take the same four
 * arguments: the single message bytes, a TIP id, the signature flag and the consent value. The
 * archive calls take a prescription id, and shutdownGracefully ends the module's queue processing.
 */
namespace be.business.connector.gfddpp.tipsystem
{
	/// <summary>
	/// The writes to the shared record service, as the executor tool calls them.
	/// </summary>
	public interface TIPSystemIntegrationModule
	{
		string registerData(byte[] singleMessage, string tipId, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean patientConsent);

		string updateData(byte[] singleMessage, string tipId, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean patientConsent);

		/// <summary>
		/// Unlike register and update, revoke returns nothing.
		/// </summary>
		void revokeData(byte[] singleMessage, string tipId, bool requestPatientSignature, global::be.business.connector.gfddpp.domain.ThreeStateBoolean patientConsent);

		string getStatusMessages(string sGuid, string dGuid);

		string archivePrescription(string rid);

		string archivePrescriptionComment(string rid, string comment);

		global::be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesResponse registerMedicationSchemeEntries(global::be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesRequest storeDataEntriesRequest);

		void shutdownGracefully();
	}
}
