/*
 * An error entry built on BaseStatus that adds what the error points at: a reference type and a
 * reference value. Its toString prints all four fields behind a newline and a tab, so a list of
 * errors prints one per line.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	/// <summary>
	/// One error of a Status: code and message, with what it refers to (a ReferenceType name and
	/// the referred value, e.g. SUBJECT_SSIN and the refused id).
	/// </summary>
	[global::System.Serializable]
	public class Error : global::be.business.connector.gfddpp.domain.medicationscheme.BaseStatus
	{
		private const long serialVersionUID = -2372153720945108361L;

		private string referenceType;

		private string reference;

		public Error() : base()
		{
		}

		/// <summary>
		/// Hands code and message to BaseStatus and keeps only the two reference fields here.
		/// </summary>
		public Error(int code, string message, string referenceType, string reference) : base(code, message)
		{
			this.referenceType = referenceType;
			this.reference = reference;
		}

		public virtual string getReferenceType() => referenceType;

		public virtual void setReferenceType(string referenceType)
		{
			this.referenceType = referenceType;
		}

		public virtual string getReference() => reference;

		public virtual void setReference(string reference)
		{
			this.reference = reference;
		}

		/// <summary>
		/// For code 5, message "bad", type "X" and reference "1", this gives a newline, a tab, then
		/// " Error 5: bad [X: 1]". Null fields print as "null".
		/// </summary>
		public override string toString()
		{
			global::java.lang.StringBuilder builder = new global::java.lang.StringBuilder();
			builder.append("\n\t Error ");
			builder.append(getCode());
			builder.append(": ");
			builder.append(getMessage());
			builder.append(" [");
			builder.append(referenceType);
			builder.append(": ");
			builder.append(reference);
			builder.append("]");
			return builder.toString();
		}

		/// <summary>
		/// Like its BaseStatus counterpart, this sets no field.
		/// </summary>
		[global::IKVM.Attributes.HideFromJava]
		protected Error(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}
	}
}
