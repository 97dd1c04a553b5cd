/*
 * Holds a numeric status code and an optional message, set through the constructors or the
 * setters, and renders both in toString. Error extends it and reads the pair through getCode and
 * getMessage, because both fields are private here.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	/// <summary>
	/// Numeric status code with its message; Status and Error build on it.
	/// </summary>
	[global::System.Serializable]
	public class BaseStatus : global::java.lang.Object
	{
		private const long serialVersionUID = 4516268236745312049L;

		private int code;

		private string message;

		public BaseStatus() : base()
		{
		}

		public BaseStatus(int code) : base()
		{
			this.code = code;
		}

		public BaseStatus(int code, string message) : base()
		{
			this.code = code;
			this.message = message;
		}

		public virtual int getCode() => code;

		public virtual void setCode(int code)
		{
			this.code = code;
		}

		public virtual string getMessage() => message;

		public virtual void setMessage(string message)
		{
			this.message = message;
		}

		/// <summary>
		/// Writes "Status code: ", the code, a newline and a tab, then " message: " and the
		/// message. A null message is appended by java.lang.StringBuilder as the text "null".
		/// </summary>
		public override string toString()
		{
			global::java.lang.StringBuilder builder = new global::java.lang.StringBuilder();
			builder.append("Status code: ");
			builder.append(code);
			builder.append("\n\t message: ");
			builder.append(message);
			return builder.toString();
		}

		/// <summary>
		/// The serialization constructor restores no field, so an object built through it has code
		/// 0 and a null message.
		/// </summary>
		[global::IKVM.Attributes.HideFromJava]
		protected BaseStatus(global::System.Runtime.Serialization.SerializationInfo info, global::System.Runtime.Serialization.StreamingContext context) : base()
		{
		}
	}
}
