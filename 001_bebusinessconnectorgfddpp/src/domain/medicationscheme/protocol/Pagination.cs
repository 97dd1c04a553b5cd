using System;
using Type = System.Type;
using StringBuilder = java.lang.StringBuilder;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	/// <summary>
	/// Page asked for in a fetch: the node's read-all URI (as a previous answer gave it) and the
	/// page index, counted from 1.
	/// </summary>
	public class Pagination : java.lang.Object
	{
		private string uri;
		private int paginationIndex;

		public Pagination() : base()
		{
		}
		/// <returns> the uri </returns>
		public virtual string getUri()
		{
			return uri;
		}
		/// <param name="uri"> the uri to set </param>
		public virtual void setUri(string uri)
		{
			this.uri = uri;
		}
		/// <returns> the paginationIndex </returns>
		public virtual int getPaginationIndex()
		{
			return paginationIndex;
		}
		/// <param name="paginationIndex"> the paginationIndex to set </param>
		public virtual void setPaginationIndex(int paginationIndex)
		{
			this.paginationIndex = paginationIndex;
		}

		public override string toString()
		{
			StringBuilder sb = new StringBuilder();
			sb.append(uri);
			sb.append(" page ");
			sb.append(paginationIndex);
			return sb.toString();
		}
	}
}
