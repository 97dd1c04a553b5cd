/*
 * Holds the reply to a timestamp retrieval: the inherited server message ID and status, a Calendar
 * for the current date and time, and a raw List documented as holding SubjectTimestamp items.
 * ToString renders these as a multi-line text.
 */
using System;
using Type = System.Type;
using StringBuilder = java.lang.StringBuilder;
using ArrayList = java.util.ArrayList;
using Calendar = java.util.Calendar;
using List = java.util.List;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	public class RetrieveTimestampsResponse : BaseResponse
	{
		/// <summary>
		/// <para>{@link java.util.Calendar} </para>
		/// </summary>
		private Calendar currentDateTime;
		/// <summary>
		/// <para>{@link be.business.connector.gfddpp.domain.medicationscheme.SubjectTimestamp} </para>
		/// </summary>
		private List subjects;

		public RetrieveTimestampsResponse() : base()
		{
		}
		/// <summary>
		/// Keeps the caller's list reference as given, without copying it; a null list is replaced
		/// by an empty one on the first getSubjects call.
		/// </summary>
		public RetrieveTimestampsResponse(string serverMessageID, Status status, Calendar currentDateTime, List subjects) : base()
		{
			this.serverMessageID = serverMessageID;
			this.status = status;
			this.currentDateTime = currentDateTime;
			this.subjects = subjects;
		}
		/// <summary>
		/// Leaves currentDateTime and subjects null.
		/// </summary>
		public RetrieveTimestampsResponse(string serverMessageID, Status status) : base()
		{
			this.serverMessageID = serverMessageID;
			this.status = status;
		}
		/// <returns> the subjects </returns>
		public virtual List getSubjects()
		{
			// Creates the list on first access so callers can add items to the returned list
			// without a null check.
			if (subjects == null)
			{
				subjects = new ArrayList();
			}
			return subjects;
		}
		/// <param name="subjects"> the subjects to set </param>
		public virtual void setSubjects(List subjects)
		{
			// Setting null is allowed; the next getSubjects call then starts a fresh empty list.
			this.subjects = subjects;
		}
		/// <returns> the currentDateTime </returns>
		public virtual Calendar getCurrentDateTime()
		{
			return currentDateTime;
		}
		/// <param name="currentDateTime"> the currentDateTime to set </param>
		public virtual void setCurrentDateTime(Calendar currentDateTime)
		{
			this.currentDateTime = currentDateTime;
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			sb.append("Retrieve Timestamps Response");
			sb.append("\n\t status: ");
			sb.append((object)status);
			sb.append("\n\t current date time: ");
			sb.append((object)currentDateTime);
			sb.append("\n\t subjects: ");
			// Reads the field directly, so a list that was never created prints as "null" rather
			// than "[]".
			sb.append((object)subjects);
			return sb.toString();
		}
	}
}
