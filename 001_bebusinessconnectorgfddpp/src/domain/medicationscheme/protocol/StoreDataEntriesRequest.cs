/*
 * Builds a request to store data entries for one subject. It carries a subject ID and a raw List
 * documented as holding DataEntry items, plus whatever BaseRequest holds. ToString places that
 * base text between the subject and the entries.
 */
using System;
using Type = System.Type;
using StringBuilder = java.lang.StringBuilder;
using ArrayList = java.util.ArrayList;
using Arrays = java.util.Arrays;
using List = java.util.List;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	public class StoreDataEntriesRequest : BaseRequest
	{
		private string subjectID;
		/// <summary>
		/// <para>{@link be.business.connector.gfddpp.domain.medicationscheme.DataEntry} </para>
		/// </summary>
		private List dataEntries;

		/// <returns> the dataEntries </returns>
		public virtual List getDataEntries()
		{
			// Creates the list on first access so entries can be added through the returned list.
			if (dataEntries == null)
			{
				dataEntries = new ArrayList();
			}
			return dataEntries;
		}
		public StoreDataEntriesRequest() : base()
		{
		}
		public StoreDataEntriesRequest(string subjectID) : base()
		{
			this.subjectID = subjectID;
		}
		public StoreDataEntriesRequest(string subjectID, List dataEntries) : base()
		{
			this.subjectID = subjectID;
			// Keeps the caller's list itself, so later adds through getDataEntries change that
			// same list.
			this.dataEntries = dataEntries;
		}
		public StoreDataEntriesRequest(string subjectID, params DataEntry[] dataEntry) : base()
		{
			this.subjectID = subjectID;
			// addAll copies the wrapped array's items into a new ArrayList, so the list can still
			// grow; passing no entries leaves it empty.
			getDataEntries().addAll(Arrays.asList(dataEntry));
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
		/// <param name="dataEntries"> the dataEntries to set </param>
		public virtual void setDataEntries(List dataEntries)
		{
			this.dataEntries = dataEntries;
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			sb.append("Store Data Entries Request");
			sb.append("\n\t subjectID: ");
			sb.append(subjectID);
			// The base request's text is appended right after the subject ID.
			sb.append(base.ToString());
			sb.append("\n\t dataEntries: ");
			// Reads the field directly, so it prints "null" if the list was never created.
			sb.append((object)dataEntries);
			return sb.toString();
		}
	}
}
