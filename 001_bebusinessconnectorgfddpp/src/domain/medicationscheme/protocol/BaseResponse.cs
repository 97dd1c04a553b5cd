using System;
using Type = System.Type;
using Status = be.business.connector.gfddpp.domain.medicationscheme.Status;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	/// <summary>
	/// Base for every response in this protocol. Subclasses assign serverMessageID and status
	/// directly in their constructors rather than through the setters.
	/// </summary>
	public abstract class BaseResponse : Base
	{
		protected internal string serverMessageID;
		protected internal Status status;

		/// <summary>
		/// Leaves serverMessageID and status null until set.
		/// </summary>
		public BaseResponse() : base()
		{
		}
		/// <returns> the serverMessageID </returns>
		public virtual string getServerMessageID()
		{
			return serverMessageID;
		}
		/// <param name="serverMessageID"> the serverMessageID to set </param>
		public virtual void setServerMessageID(string serverMessageID)
		{
			this.serverMessageID = serverMessageID;
		}
		/// <returns> the status </returns>
		public virtual Status getStatus()
		{
			return status;
		}
		/// <param name="status"> the status to set </param>
		public virtual void setStatus(Status status)
		{
			this.status = status;
		}
	}
}
