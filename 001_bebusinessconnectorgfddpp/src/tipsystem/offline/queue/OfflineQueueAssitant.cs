/*
 * Carries six independent boolean flags, named for actions on an offline queue item, which one
 * piece of code sets and another reads; the class itself acts on none of them. The parameterless
 * constructor clears all six. The three-argument constructor sets the remove, status-message and
 * stop flags and leaves the other three at false. removeAndCreateStatusMessage raises two flags in
 * a single call.
 */
using System;
using System.Runtime.CompilerServices;
using IKVM.Attributes;

namespace be.business.connector.gfddpp.tipsystem.offline.queue {

	public class OfflineQueueAssitant : java.lang.Object {
		/// <summary>
		/// No setter checks or clears any other flag, so any combination can be set at once, for
		/// example both removeFromQueue and addBackToQueue true.
		/// </summary>
		private bool removeFromQueue;
		private bool createStatusMessage;
		private bool stopOfflineQueue;
		private bool addBackToQueue;
		private bool moveToUnencryptable;
		private bool moveToInvalid;
		public virtual bool isMoveToUnencryptable()
		{
			return moveToUnencryptable;
		}

		public virtual void setMoveToUnencryptable(bool moveToUnencryptable)
		{
			this.moveToUnencryptable = moveToUnencryptable;
		}

		public virtual bool isMoveToInvalid()
		{
			return moveToInvalid;
		}

		public virtual void setMoveToInvalid(bool moveToInvalid)
		{
			this.moveToInvalid = moveToInvalid;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[] {
			159, 175, 104, 103, 103, 103, 103, 103,
			103
		})]
		public OfflineQueueAssitant()
		{
			// These assignments repeat the default value of a bool field, so a new instance
			// requests no action at all.
			removeFromQueue = false;
			createStatusMessage = false;
			stopOfflineQueue = false;
			addBackToQueue = false;
			moveToUnencryptable = false;
			moveToInvalid = false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[] {
			159, 132, 166, 104, 103, 103, 103
		})]
		public OfflineQueueAssitant(bool removeFromQueue, bool createStatusMessage, bool stopOfflineQueue)
		{
			// addBackToQueue, moveToUnencryptable and moveToInvalid are not parameters here, so
			// they keep their default of false.
			this.removeFromQueue = removeFromQueue;
			this.createStatusMessage = createStatusMessage;
			this.stopOfflineQueue = stopOfflineQueue;
		}

		public virtual bool isRemoveFromQueue()
		{
			return removeFromQueue;
		}

		public virtual bool isAddBackToQueue()
		{
			return addBackToQueue;
		}

		public virtual void setAddBackToQueue(bool addBackToQueue)
		{
			this.addBackToQueue = addBackToQueue;
		}

		public virtual void setRemoveFromQueue(bool removeFromQueue)
		{
			this.removeFromQueue = removeFromQueue;
		}

		public virtual bool isCreateStatusMessage()
		{
			return createStatusMessage;
		}

        public virtual void setCreateStatusMessage(bool createStatusMessage)
        {
            this.createStatusMessage = createStatusMessage;
        }

        public virtual bool isStopOfflineQueue()
        {
            return stopOfflineQueue;
        }

        public virtual void setStopOfflineQueue(bool stopOfflineQueue)
        {
            this.stopOfflineQueue = stopOfflineQueue;
        }

        public virtual void removeAndCreateStatusMessage()
        {
            // Only sets flags and never clears one, and stopOfflineQueue is left as it was. For
            // example, an instance built with (false, false, true) ends with all three of its
            // constructor flags true.
            createStatusMessage = true;
            removeFromQueue = true;
        }
    }
}
