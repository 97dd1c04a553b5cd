namespace be.business.connector.gfddpp.domain.medicationscheme
{
	/// <summary>
	/// One entry of a node: its URI (create, update or read form), the node version it was based
	/// on, the plain business data and free metadata (availabilityStatus, formatCode, guids...).
	/// The reference is the caller's correlation id, echoed in errors.
	/// </summary>
	public class DataEntry : global::java.lang.Object
	{
		private string reference;

		private string dataEntryURI;

		private global::java.lang.Integer nodeVersion;

		private byte[] businessData;

		[global::IKVM.Attributes.Signature("Ljava/util/Map<Ljava/lang/String;Ljava/lang/String;>;")]
		private global::java.util.Map metadata;

		public DataEntry() : base()
		{
		}

		public virtual string getReference() => reference;

		public virtual void setReference(string reference)
		{
			this.reference = reference;
		}

		public virtual string getDataEntryURI() => dataEntryURI;

		public virtual void setDataEntryURI(string dataEntryURI)
		{
			this.dataEntryURI = dataEntryURI;
		}

		public virtual global::java.lang.Integer getNodeVersion() => nodeVersion;

		public virtual void setNodeVersion(global::java.lang.Integer nodeVersion)
		{
			this.nodeVersion = nodeVersion;
		}

		public virtual byte[] getBusinessData() => businessData;

		public virtual void setBusinessData(byte[] businessData)
		{
			this.businessData = businessData;
		}

		/// <summary>
		/// Created on first read, so callers may put into it directly.
		/// </summary>
		public virtual global::java.util.Map getMetadata()
		{
			if ((object)metadata == null)
			{
				metadata = new global::java.util.HashMap();
			}
			return metadata;
		}

		public virtual void setMetadata(global::java.util.Map metadata)
		{
			this.metadata = metadata;
		}

		public override string toString()
		{
			global::java.lang.StringBuilder builder = new global::java.lang.StringBuilder();
			builder.append("Data Entry ");
			builder.append(reference);
			builder.append("\n\t uri: ");
			builder.append(dataEntryURI);
			builder.append("\n\t nodeVersion: ");
			builder.append((object)nodeVersion);
			builder.append("\n\t metadata: ");
			builder.append((object)metadata);
			return builder.toString();
		}
	}
}
