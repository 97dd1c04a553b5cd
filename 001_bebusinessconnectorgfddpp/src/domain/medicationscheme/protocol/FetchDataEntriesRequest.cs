using System;
using Type = System.Type;
using StringBuilder = java.lang.StringBuilder;
using Integer = java.lang.Integer;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	public class FetchDataEntriesRequest : BaseRequest
	{
		private string subjectID;
		private Pagination pagination;
		private BreakTheGlass breakTheGlass;
		private bool businessDataIncluded;
		private string searchCriteria;
		/// <summary>
		/// Uses a nullable Integer, so null can mean that no version was requested. The response
		/// classes use a plain int instead.
		/// </summary>
		private Integer version;

		public FetchDataEntriesRequest() : base()
		{
		}
		/// <summary>
		/// Leaves pagination, breakTheGlass, searchCriteria and version null.
		/// </summary>
		public FetchDataEntriesRequest(string subjectID, bool includeBusinessData) : base()
		{
			this.subjectID = subjectID;
			businessDataIncluded = includeBusinessData;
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
		/// <returns> the pagination </returns>
		public virtual Pagination getPagination()
		{
			return pagination;
		}
		/// <param name="pagination"> the pagination to set </param>
		public virtual void setPagination(Pagination pagination)
		{
			this.pagination = pagination;
		}
		/// <returns> the breakTheGlass </returns>
		public virtual BreakTheGlass getBreakTheGlass()
		{
			return breakTheGlass;
		}
		/// <param name="breakTheGlass"> the breakTheGlass to set </param>
		public virtual void setBreakTheGlass(BreakTheGlass breakTheGlass)
		{
			this.breakTheGlass = breakTheGlass;
		}
		/// <returns> the includeBusinessData </returns>
		public virtual bool includeBusinessData()
		{
			return businessDataIncluded;
		}
		/// <param name="includeBusinessData"> the includeBusinessData to set </param>
		public virtual void setIncludeBusinessData(bool includeBusinessData)
		{
			businessDataIncluded = includeBusinessData;
		}
		/// <returns> the includeBusinessData </returns>
		public virtual bool isIncludeBusinessData()
		{
			return businessDataIncluded;
		}
		/// <returns> the searchCriteria </returns>
		public virtual string getSearchCriteria()
		{
			return searchCriteria;
		}
		/// <param name="searchCriteria"> the searchCriteria to set </param>
		public virtual void setSearchCriteria(string searchCriteria)
		{
			this.searchCriteria = searchCriteria;
		}
		/// <returns> the version </returns>
		public virtual Integer getVersion()
		{
			return version;
		}
		/// <param name="version"> the version to set </param>
		public virtual void setVersion(Integer version)
		{
			this.version = version;
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			sb.append("Fetch Data Entries Request");
			sb.append("\n\t subjectID: ");
			sb.append(subjectID);
			// The base class text goes between the subjectID and includeBusinessData lines, so
			// changing the base ToString changes the middle of this output.
			sb.append(base.ToString());
			sb.append("\n\t includeBusinessData: ");
			sb.append(businessDataIncluded);
			// The searchCriteria line is printed only when the value is non-null and non-empty. A
			// case-insensitive compare against "" only matches the empty string.
			if (searchCriteria != null && !"".Equals(searchCriteria, StringComparison.CurrentCultureIgnoreCase))
			{
				sb.append("\n\t searchCriteria: ");
				sb.append(searchCriteria);
			}
			if (breakTheGlass != null)
			{
				sb.append("\n\t breakTheGlass: ");
				// The cast to object selects the append overload that calls the object's toString.
				sb.append((object)breakTheGlass);
			}
			if (pagination != null)
			{
				sb.append("\n\t pagination: ");
				sb.append((object)pagination);
			}
			return sb.toString();
		}
	}
}
