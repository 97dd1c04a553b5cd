using System;
using Type = System.Type;
using StringBuilder = java.lang.StringBuilder;
using ArrayList = java.util.ArrayList;
using Calendar = java.util.Calendar;
using List = java.util.List;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	/// <summary>
	/// Response to a fetch. Its version is a plain int and reads 0 until it is set.
	/// </summary>
	public class FetchDataEntriesResponse : BaseResponse
	{
		private string subjectID;
		private Calendar lastUpdated;
		private int version;
		/// <summary>
		/// <para>{@link be.business.connector.gfddpp.domain.medicationscheme.Node} </para>
		/// </summary>
		private List nodes;

		public FetchDataEntriesResponse() : base()
		{
		}
		/// <summary>
		/// Only serverMessageID and status are set here. subjectID, lastUpdated and nodes stay
		/// null, and version stays 0.
		/// </summary>
		public FetchDataEntriesResponse(string serverMessageID, Status status) : base()
		{
			this.serverMessageID = serverMessageID;
			this.status = status;
		}
		/// <returns> the nodes </returns>
		public virtual List getNodes()
		{
			// The list is created lazily, so callers never get null back and can add to the
			// returned list. A null passed to setNodes is also replaced on the next read.
			if (nodes == null)
			{
				nodes = new ArrayList();
			}
			return nodes;
		}
		/// <param name="nodes"> the nodes to set </param>
		public virtual void setNodes(List nodes)
		{
			this.nodes = nodes;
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
			sb.append("Fetch Data Entries Response");
			sb.append("\n\t status: ");
			sb.append((object)status);
			sb.append("\n\t subjectID: ");
			sb.append(subjectID);
			sb.append("\n\t lastUpdated: ");
			sb.append((object)lastUpdated);
			sb.append("\n\t version: ");
			sb.append(version);
			sb.append("\n\t nodes: ");
			// This prints the field directly rather than through getNodes, so it shows null when
			// no list was ever created or assigned.
			sb.append((object)nodes);
			return sb.toString();
		}
	}
}
