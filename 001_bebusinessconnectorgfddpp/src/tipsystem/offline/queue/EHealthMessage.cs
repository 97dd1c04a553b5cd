/*
 * Holds one pending operation for the offline queue: the method name, the sealed request bytes, a
 * combined dGuid/sGuid string, a message id and a pharmacy id. IKVM attributes expose the class as
 * java.io.Serializable. The .NET ISerializable hooks delegate to IKVM's Serialization helper so
 * the object can be written and read through both serialization mechanisms.
 */
using System;
using System.Runtime.Serialization;
using System.Security;
using java.io;
using ikvm.@internal;
using IKVM.Attributes;

namespace be.business.connector.gfddpp.tipsystem.offline.queue
{
	[Implements(new string[]
	{
		"java.io.Serializable"
	})]
	[System.Serializable]
	public class EHealthMessage : java.lang.Object, Serializable.__Interface, ISerializable
	{
		// The byte array reference is stored as given, so later changes by the caller to that
		// array show in the queued message.
		public EHealthMessage(string methodName, byte[] msg, string dGuidSGuid, string mGuid, string pharmacyId)
		{
			this.methodName = methodName;
			this.sealedMsgRequestParam = msg;
			this.dGuidSGuid = dGuidSGuid;
			this.messageId = mGuid;
			this.pharmacyId = pharmacyId;
		}

		public virtual string getMethodName()
		{
			return this.methodName;
		}

		// Returns the stored array itself, not a copy.
		public virtual byte[] getMessage()
		{
			return this.sealedMsgRequestParam;
		}

		public virtual string getMessageId()
		{
			return this.messageId;
		}

		public virtual void setMessageId(string messageId)
		{
			this.messageId = messageId;
		}

		public virtual string getPharmacyId()
		{
			return this.pharmacyId;
		}

		public virtual void setPharmacyId(string pharmacyId)
		{
			this.pharmacyId = pharmacyId;
		}

		public virtual string getdGuidSGuid()
		{
			return this.dGuidSGuid;
		}

		public virtual void setdGuidSGuid(string dGuidSGuid)
		{
			this.dGuidSGuid = dGuidSGuid;
		}

		// Lets an EHealthMessage be passed wherever the Java Serializable interface type is
		// expected.
		[HideFromJava]
		public static implicit operator Serializable(EHealthMessage message)
		{
			return Serializable.Cast(message);
		}

		[SecurityCritical]
		[HideFromJava]
		protected virtual void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			Serialization.writeObject(this, info);
		}

		// The explicit interface member forwards to the protected virtual method so subclasses can
		// override serialization.
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			this.GetObjectData(info, context);
		}

		// Deserialization constructor: IKVM restores the fields from the SerializationInfo.
		[HideFromJava]
		protected EHealthMessage(SerializationInfo info, StreamingContext context)
		{
			Serialization.readObject(this, info);
		}

		// Java serialization compares this value when reading. Changing it makes previously
		// written messages unreadable.
		private const long serialVersionUID = 1L;

		private byte[] sealedMsgRequestParam;

		private string dGuidSGuid;

		private string messageId;

		private string pharmacyId;

		private string methodName;
	}
}
