using System;
using Type = System.Type;
using ArrayList = java.util.ArrayList;
using List = java.util.List;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	public class RetrieveTimestampsRequest : BaseRequest
	{
		/// <summary>
		/// <para>{@link java.lang.String} </para>
		/// </summary>
		private List subjectIDs;

		/// <returns> the subjectIDs </returns>
		public virtual List getSubjectIDs()
		{
			// The list is created lazily, so the returned list is never null and adding to it
			// changes this request.
			if (subjectIDs == null)
			{
				subjectIDs = new ArrayList();
			}
			return subjectIDs;
		}
		/// <summary>
		/// Constructor
		/// </summary>
		public RetrieveTimestampsRequest() : base()
		{
		}
		/// <summary>
		/// Keeps the caller's list by reference, with no copy. Later changes to that list show up
		/// in this request.
		/// </summary>
		public RetrieveTimestampsRequest(List subjectIDs) : base()
		{
			this.subjectIDs = subjectIDs;
		}
		/// <summary>
		/// Ids are added in argument order. With no arguments the list stays null until
		/// getSubjectIDs is called.
		/// </summary>
		public RetrieveTimestampsRequest(params string[] subjectID) : base()
		{
			foreach (string id in subjectID)
			{
				getSubjectIDs().add(id);
			}
		}
		/// <param name="subjectIDs"> the subjectIDs to set </param>
		public virtual void setSubjectIDs(List subjectIDs)
		{
			this.subjectIDs = subjectIDs;
		}
	}
}
