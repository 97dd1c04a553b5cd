/*
 * An in-memory StatusMessageQueue backed by one static ArrayList, so all instances share the same
 * messages in first-in, first-out order. add appends and always reports true, remove takes the
 * head, and poll returns null instead of removing when the list is empty.
 */
namespace be.business.connector.gfddpp.tipsystem.status.offline.queue {

	public class StatusMessageQueueMock : StatusMessageQueue {
		private be.cyrevia.gfddpp.common.utils.SingleMessageBuilder smb;
		private static java.util.ArrayList queue;
		public static void EnsureQueueLoaded() {
		}

		public StatusMessageQueueMock() {
			smb = new be.cyrevia.gfddpp.common.utils.SingleMessageBuilder();
		}

		public override bool isEmpty() {
			return queue.isEmpty();
		}

		public override be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType @remove() {
			// java.util.ArrayList throws IndexOutOfBoundsException here on an empty list.
			return (be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType)queue.@remove(0);
		}

		static StatusMessageQueueMock() {
			StatusMessageQueue.NoOp();
			queue = new java.util.ArrayList();
		}

		public override bool @add(be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType statusMessage) {
			queue.@add(statusMessage);
			return true;
		}

		public override be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType poll() {
			if (!isEmpty()) {
				return @remove();
			}
			return null;
		}
	}
}
