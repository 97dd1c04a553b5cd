/*
 * Runs a caller-supplied task again and again on a one-thread scheduler. The gap between runs is
 * read in seconds from the MESSAGE_QUEUE_TIMER property when the object is built. processMessages
 * starts the schedule and keeps its handle, and shutdown stops the scheduler.
 */
using System;
using System.Runtime.CompilerServices;
using System.Text;

using be.business.connector.core.utils;

using IKVM.Attributes;

using java.lang;
using Array = System.Array;
namespace be.business.connector.gfddpp.tipsystem.offline.queue
{
	public class QueueControle : java.lang.Object
	{
		public virtual void  processMessages(java.lang.Runnable processBehavior)
		{
			try
			{
				// The first run waits one period, and each later run starts one period after the
				// previous run ends, so with period 30 the first run is at 30s. Each call replaces
				// the stored handle.
				messageHandle = scheduler.scheduleWithFixedDelay(processBehavior, period, period, java.util.concurrent.TimeUnit.SECONDS);
				QueueControle.LOG.info(new java.lang.StringBuilder().append("remaining time(in seconds before next execution of the offline queue: ").append(messageHandle.getDelay(java.util.concurrent.TimeUnit.SECONDS)).toString());
			}
			catch (java.lang.Exception ex)
			{
				// Scheduling errors, such as those raised after shutdown, are only logged and not
				// rethrown.
				QueueControle.LOG.info(new java.lang.StringBuilder().append("Something wrong happened in offline queue").append(ex.getMessage()).toString());
			}
		}
		
		public virtual void  shutdown()
		{
			QueueControle.LOG.info("Offline queue shutting down");
			// Stops new scheduling, and under the executor's default policy pending periodic runs
			// are dropped.
			scheduler.shutdown();
		}
		
		private static org.apache.log4j.Logger LOG;
		
		private const System.String MESSAGE_QUEUE_TIMER_KEY = "MESSAGE_QUEUE_TIMER";
		
		[Modifiers(Modifiers.Private | Modifiers.Final)]
		private int period;
		
		[Modifiers(Modifiers.Private | Modifiers.Final)]
		private java.util.concurrent.ScheduledExecutorService scheduler;
		
		[Signature("Ljava/util/concurrent/ScheduledFuture<*>;")]
		private java.util.concurrent.ScheduledFuture messageHandle;
		
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]{159, 165, 232, 61, 204, 102, 109, 123, 127, 5, 98, 111, 144})]
		public QueueControle()
		{
			// A single thread means runs never overlap.
			scheduler = java.util.concurrent.Executors.newScheduledThreadPool(1);
			be.business.connector.core.utils.PropertyHandler propertyHandler = PropertyHandler.getInstance();
			if (propertyHandler.hasProperty(MESSAGE_QUEUE_TIMER_KEY))
			{
				// Integer.decode also reads hex and octal, so "010" gives 8. Text that is not a
				// number throws out of the constructor.
				period = java.lang.Integer.decode(propertyHandler.getProperty(MESSAGE_QUEUE_TIMER_KEY)).intValue();
				QueueControle.LOG.info(new java.lang.StringBuilder().append("Interval for between runs of queuebehavior in seconds: ").append(period).toString());
			}
			else
			{
				QueueControle.LOG.info("Property missinng:MESSAGE_QUEUE_TIMER");
				throw new java.lang.RuntimeException("MESSAGE_QUEUE_TIMER not found in properties file !");
			}
		}
		static QueueControle()
		{
			LOG = org.apache.log4j.Logger.getLogger(ikvm.@internal.ClassLiteral<QueueControle>.Value);
		}
		[Signature("()Ljava/util/concurrent/ScheduledFuture<*>;")]
		public virtual java.util.concurrent.ScheduledFuture getMessageHandle()
		{
			// Stays null until processMessages has scheduled the task.
			return messageHandle;
		}
		public virtual int getPeriod()
		{
			return period;
		}
	}
}
