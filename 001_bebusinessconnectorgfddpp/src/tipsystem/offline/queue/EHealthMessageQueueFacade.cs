/*
 * Owns one MessageQueue and enqueues EHealthMessage entries tagged with an operation name.
 * registerData, deleteData and updateData differ only in the MethodName value they store. Any
 * exception while creating the queue is rethrown as an unchecked RuntimeException, so construction
 * fails rather than leaving a facade with no queue.
 */
using System;
using java.lang;
using be.business.connector.core.utils;

namespace be.business.connector.gfddpp.tipsystem.offline.queue
{
	public class EHealthMessageQueueFacade : java.lang.Object
	{
		public EHealthMessageQueueFacade(PropertyHandler propertyHandler, EncryptionUtils encryptionUtils)
		{
			try
			{
				this.queue = new MessageQueue(propertyHandler, encryptionUtils);
			}
			catch (System.Exception ex)
			{
				throw new RuntimeException(ex);
			}
		}

		/// <summary>
		/// Exposes the live queue instance, so callers read and change the same queue that this
		/// facade adds to.
		/// </summary>
		public virtual MessageQueue getQueue()
		{
			return this.queue;
		}

		public virtual void registerData(byte[] msg, string dGuidSGuid, string mGuid, string pharmacyId)
		{
			this.queue.add(new EHealthMessage(MethodName.RegisterDataInstance.ToString(), msg, dGuidSGuid, mGuid, pharmacyId));
		}

		/// <summary>
		/// Deletions are tagged RevokeDataInstance, so anything reading the method name sees them
		/// as revokes.
		/// </summary>
		public virtual void deleteData(byte[] msg, string dGuidSGuid, string mGuid, string pharmacyId)
		{
			this.queue.add(new EHealthMessage(MethodName.RevokeDataInstance.ToString(), msg, dGuidSGuid, mGuid, pharmacyId));
		}

		public virtual void updateData(byte[] msg, string dGuidSGuid, string mGuid, string pharmacyId)
		{
			this.queue.add(new EHealthMessage(MethodName.UpdateDataInstance.ToString(), msg, dGuidSGuid, mGuid, pharmacyId));
		}

		private MessageQueue queue;
	}
}
