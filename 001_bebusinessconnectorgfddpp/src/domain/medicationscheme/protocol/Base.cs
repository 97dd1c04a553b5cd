using System;
using Type = System.Type;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	/// <summary>
	/// Base of every request and response of this protocol: the caller's message id, which a
	/// response echoes back.
	/// </summary>
	public abstract class Base : java.lang.Object
	{
		protected internal string clientMessageID;

		public Base() : base()
		{
		}
		/// <returns> the clientMessageID </returns>
		public virtual string getClientMessageID()
		{
			return clientMessageID;
		}
		/// <param name="clientMessageID"> the clientMessageID to set </param>
		public virtual void setClientMessageID(string clientMessageID)
		{
			this.clientMessageID = clientMessageID;
		}
	}
}
