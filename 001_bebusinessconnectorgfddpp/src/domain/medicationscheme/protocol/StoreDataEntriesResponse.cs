using System;
using Type = System.Type;
using StringBuilder = java.lang.StringBuilder;
using ArrayList = java.util.ArrayList;
using Calendar = java.util.Calendar;
using List = java.util.List;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	/// <summary>
	/// Response to a store. It carries the resulting version and update time along with the
	/// returned entries. version reads 0 until it is set.
	/// </summary>
	public class StoreDataEntriesResponse : BaseResponse
	{
		private string subjectID;
		private Calendar lastUpdated;
		private int version;
		/// <summary>
		/// <para>{@link be.business.connector.gfddpp.domain.medicationscheme.DataEntry} </para>
		/// </summary>
		private List dataEntries;

		public StoreDataEntriesResponse() : base()
		{
		}
		/// <summary>
		/// Only serverMessageID and status are set. Everything else stays null, and version stays
		/// 0.
		/// </summary>
		public StoreDataEntriesResponse(string serverMessageID, Status status) : base()
		{
			this.serverMessageID = serverMessageID;
			this.status = status;
		}
		/// <returns> the dataEntries </returns>
		public virtual List getDataEntries()
		{
			// The list is created lazily, so the result is never null.
			if (dataEntries == null)
			{
				dataEntries = new ArrayList();
			}
			return dataEntries;
		}
		/// <param name="dataEntries"> the dataEntries to set </param>
		public virtual void setDataEntries(List dataEntries)
		{
			this.dataEntries = dataEntries;
		}
		/// <returns> the subjectID </returns>
		public virtual string getSubjectID()
		{
			return subjectID;
		}
		/// <param name="subjectID"> the subjectID to set </param>
		public virtual void setSubjectID(string subjectID)
		{
			this.subjectID = subjectID;
		}
		/// <returns> the lastUpdated </returns>
		public virtual Calendar getLastUpdated()
		{
			return lastUpdated;
		}
		/// <param name="lastUpdated"> the lastUpdated to set </param>
		public virtual void setLastUpdated(Calendar lastUpdated)
		{
			this.lastUpdated = lastUpdated;
		}
		/// <returns> the version </returns>
		public virtual int getVersion()
		{
			return version;
		}
		/// <param name="version"> the version to set </param>
		public virtual void setVersion(int version)
		{
			this.version = version;
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			sb.append("Store Data Entries Response");
			sb.append("\n\t status: ");
			sb.append((object)status);
			sb.append("\n\t subjectID: ");
			sb.append(subjectID);
			sb.append("\n\t lastUpdated: ");
			sb.append((object)lastUpdated);
			sb.append("\n\t version: ");
			sb.append(version);
			sb.append("\n\t dataEntries: ");
			// This reads the field directly, so it shows null when the list was never created or
			// assigned.
			sb.append((object)dataEntries);
			return sb.toString();
		}
	}
}
