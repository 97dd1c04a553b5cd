namespace be.business.connector.gfddpp.domain.medicationscheme
{
	/// <summary>
	/// Where a node's page sits: the read-all URI, page size, page index (from 1) and the total
	/// record count.
	/// </summary>
	public class PaginationInfo : global::java.lang.Object
	{
		private string uri;

		private int paginationSize;

		private int paginationIndex;

		private int recordCount;

		public PaginationInfo() : base()
		{
		}

		public virtual string getUri() => uri;

		public virtual void setUri(string uri)
		{
			this.uri = uri;
		}

		public virtual int getPaginationSize() => paginationSize;

		public virtual void setPaginationSize(int paginationSize)
		{
			this.paginationSize = paginationSize;
		}

		public virtual int getPaginationIndex() => paginationIndex;

		public virtual void setPaginationIndex(int paginationIndex)
		{
			this.paginationIndex = paginationIndex;
		}

		public virtual int getRecordCount() => recordCount;

		public virtual void setRecordCount(int recordCount)
		{
			this.recordCount = recordCount;
		}
	}
}
