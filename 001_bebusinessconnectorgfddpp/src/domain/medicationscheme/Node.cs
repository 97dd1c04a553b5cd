/*
 * A mutable holder for one named node of data: its version, who last updated it, the page it shows
 * and the entries on that page. Every field stays null until it is set, except the entry list,
 * which getDataEntries creates on demand. setDataEntries can still store null; the next read then
 * replaces it with a fresh empty list.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	/// <summary>
	/// One node of a subject's data (e.g. "medication-scheme"): its version, last author, page and
	/// the data entries of that page.
	/// </summary>
	public class Node : global::java.lang.Object
	{
		private string name;

		/// <summary>
		/// A boxed Integer, so an unset version reads as null rather than 0.
		/// </summary>
		private global::java.lang.Integer version;

		private global::be.business.connector.gfddpp.domain.medicationscheme.UpdatedBy updatedBy;

		private global::be.business.connector.gfddpp.domain.medicationscheme.PaginationInfo pagination;

		[global::IKVM.Attributes.Signature("Ljava/util/List<Lbe/business/connector/gfddpp/domain/medicationscheme/DataEntry;>;")]
		private global::java.util.List dataEntries;

		public Node() : base()
		{
		}

		public virtual string getName() => name;

		public virtual void setName(string name)
		{
			this.name = name;
		}

		public virtual global::java.lang.Integer getVersion() => version;

		public virtual void setVersion(global::java.lang.Integer version)
		{
			this.version = version;
		}

		public virtual global::be.business.connector.gfddpp.domain.medicationscheme.UpdatedBy getUpdatedBy() => updatedBy;

		public virtual void setUpdatedBy(global::be.business.connector.gfddpp.domain.medicationscheme.UpdatedBy updatedBy)
		{
			this.updatedBy = updatedBy;
		}

		public virtual global::be.business.connector.gfddpp.domain.medicationscheme.PaginationInfo getPagination() => pagination;

		public virtual void setPagination(global::be.business.connector.gfddpp.domain.medicationscheme.PaginationInfo pagination)
		{
			this.pagination = pagination;
		}

		/// <summary>
		/// Created on first read, so the result is never null.
		/// </summary>
		[global::IKVM.Attributes.Signature("()Ljava/util/List<Lbe/business/connector/gfddpp/domain/medicationscheme/DataEntry;>;")]
		public virtual global::java.util.List getDataEntries()
		{
			// The first read stores a new ArrayList in the field. Entries the caller adds to the
			// returned list are therefore kept by the node.
			if ((object)dataEntries == null)
			{
				dataEntries = new global::java.util.ArrayList();
			}
			return dataEntries;
		}

		/// <summary>
		/// Stores the caller's list itself, not a copy, so later changes to that list show through
		/// the node.
		/// </summary>
		public virtual void setDataEntries(global::java.util.List dataEntries)
		{
			this.dataEntries = dataEntries;
		}
	}
}
