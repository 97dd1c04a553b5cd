/*
 * Extends BaseStatus with a list of Error objects. The constructors pass the code and message up
 * to the base class. getErrors creates an empty ArrayList on first use, so it never returns null.
 * toString appends each error after the base description. setErrors replaces the list outright; if
 * it is given null, the next getErrors call starts a fresh empty list.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	[global::System.Serializable]
	public class Status : global::be.business.connector.gfddpp.domain.medicationscheme.BaseStatus
	{
		/// <summary>
		/// A fixed Java serialization identifier. Changing it makes instances serialized under the
		/// old value fail to deserialize.
		/// </summary>
		private const long serialVersionUID = -6509733550610165087L;

		[global::IKVM.Attributes.Signature("Ljava/util/List<Lbe/business/connector/gfddpp/domain/medicationscheme/Error;>;")]
		private global::java.util.List errors;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(11)]
		public Status() : base()
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 156, 105 })]
		public Status(int code) : base(code)
		{
		}
		
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 160, 106 })]
		public Status(int code, string message) : base(code, message)
		{
		}
		
		[global::IKVM.Attributes.Signature("(Ljava/util/List<Lbe/business/connector/gfddpp/domain/medicationscheme/Error;>;)V")]
		public virtual void setErrors(global::java.util.List errors)
		{
			this.errors = errors;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.Signature("()Ljava/util/List<Lbe/business/connector/gfddpp/domain/medicationscheme/Error;>;")]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 168, 104, 171 })]
		public virtual global::java.util.List getErrors()
		{
			// Lazy creation means the list returned is the stored field itself, so a caller adds
			// errors to this status by adding them to the returned list.
			if ((object)errors == null)
			{
				errors = new global::java.util.ArrayList();
			}
			return errors;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 176, 102, 109, 118, 108, 140, 98, 108, 13, 232, 70 })]
		public override string toString()
		{
			global::java.lang.StringBuilder builder = new global::java.lang.StringBuilder();
			builder.append(base.toString());
			// Reads the field rather than calling getErrors, so printing never creates a list. A
			// null or empty list adds nothing. With two errors, the output is the base text, then
			// "\nWith Errors", then both error strings run together with no separator.
			if ((object)errors != null && errors.size() > 0)
			{
				builder.append("\nWith Errors");
				global::java.util.Iterator iterator = errors.iterator();
				while (iterator.hasNext())
				{
					global::be.business.connector.gfddpp.domain.medicationscheme.Error error = (global::be.business.connector.gfddpp.domain.medicationscheme.Error)iterator.next();
					builder.append(error.toString());
				}
			}
			return builder.toString();
		}
		
		/// <summary>
		/// Used when .NET serialization rebuilds an instance; restoring state is left entirely to
		/// the base constructor.
		/// </summary>
		[global::IKVM.Attributes.HideFromJava]
		protected Status(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base(info, context)
		{
		}
	}
}
