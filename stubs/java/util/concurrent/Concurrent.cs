// Stand-in for the Java class library: java.util.concurrent semaphore, time units and a scheduled executor over .NET threads and monitors.
using System;
using System.Collections.Generic;
using System.Threading;

namespace java.util.concurrent
{
    public sealed partial class TimeUnit : java.lang.Enum
    {
        public static readonly TimeUnit NANOSECONDS = new TimeUnit("NANOSECONDS", 0, 1L);
        public static readonly TimeUnit MICROSECONDS = new TimeUnit("MICROSECONDS", 1, 1000L);
        public static readonly TimeUnit MILLISECONDS = new TimeUnit("MILLISECONDS", 2, 1000000L);
        public static readonly TimeUnit SECONDS = new TimeUnit("SECONDS", 3, 1000000000L);
        public static readonly TimeUnit MINUTES = new TimeUnit("MINUTES", 4, 60000000000L);
        public static readonly TimeUnit HOURS = new TimeUnit("HOURS", 5, 3600000000000L);
        public static readonly TimeUnit DAYS = new TimeUnit("DAYS", 6, 86400000000000L);
        private readonly long nanos;

        private TimeUnit(string name, int ordinal, long nanos) : base(name, ordinal) { this.nanos = nanos; }

        public static TimeUnit[] values() => new[] { NANOSECONDS, MICROSECONDS, MILLISECONDS, SECONDS, MINUTES, HOURS, DAYS };

        public long convert(long duration, TimeUnit unit) => (long)Math.Max(long.MinValue, Math.Min(long.MaxValue, (decimal)duration * unit.nanos / nanos));
        public long toMillis(long duration) => MILLISECONDS.convert(duration, this);
    }

    public partial class Semaphore : java.lang.Object
    {
        private readonly object gate = new object();
        private readonly bool fair;
        private int permits;
        private long nextTicket, serving;

        public Semaphore(int permits) : this(permits, false) { }
        public Semaphore(int permits, bool fair) { this.permits = permits; this.fair = fair; }

        public void acquireUninterruptibly() => acquireUninterruptibly(1);

        // Waits (in arrival order when fair) until the permits are free; interrupts are ignored while waiting.
        public void acquireUninterruptibly(int n)
        {
            if (n < 0) throw new java.lang.IllegalArgumentException();
            bool interrupted = false;
            lock (gate)
            {
                long ticket = nextTicket++;
                while (permits < n || (fair && ticket != serving))
                {
                    try { Monitor.Wait(gate); }
                    catch (ThreadInterruptedException) { interrupted = true; }
                }
                permits -= n;
                serving++;
                Monitor.PulseAll(gate);
            }
            if (interrupted) System.Threading.Thread.CurrentThread.Interrupt();
        }

        public void release() => release(1);

        public void release(int n)
        {
            if (n < 0) throw new java.lang.IllegalArgumentException();
            lock (gate) { permits += n; Monitor.PulseAll(gate); }
        }
    }

    public partial interface Delayed { long getDelay(TimeUnit unit); }

    public partial interface ScheduledFuture : Delayed { }

    public partial interface ScheduledExecutorService
    {
        ScheduledFuture scheduleWithFixedDelay(java.lang.Runnable command, long initialDelay, long delay, TimeUnit unit);
        void shutdown();
    }

    public static partial class Executors
    {
        public static ScheduledExecutorService newScheduledThreadPool(int corePoolSize) => new ScheduledThreadPoolExecutor(corePoolSize);
    }

    // Runs due tasks on its own worker threads; a periodic task stops after shutdown or an exception.
    public partial class ScheduledThreadPoolExecutor : java.lang.Object, ScheduledExecutorService
    {
        private readonly object gate = new object();
        private readonly List<Task> tasks = new List<Task>();
        private bool isShutdown;

        public ScheduledThreadPoolExecutor(int corePoolSize)
        {
            // This stub starts its threads at once, always at least one, and makes them background
            // threads that never keep the process alive. Java's pool starts threads as tasks
            // arrive, rejects a negative size with IllegalArgumentException, and by default uses
            // non-daemon threads.
            for (int i = 0; i < Math.Max(1, corePoolSize); i++)
                new System.Threading.Thread(Work) { IsBackground = true, Name = "pool-thread-" + (i + 1) }.Start();
        }

        public ScheduledFuture scheduleWithFixedDelay(java.lang.Runnable command, long initialDelay, long delay, TimeUnit unit)
        {
            if (command == null) throw new java.lang.NullPointerException();
            if (delay <= 0) throw new java.lang.IllegalArgumentException();
            lock (gate)
            {
                if (isShutdown) throw new RejectedExecutionException();
                // A null unit is not checked here, whereas Java throws NullPointerException for it
                // before scheduling.
                var t = new Task(this, command, Now() + unit.toMillis(initialDelay), unit.toMillis(delay));
                tasks.Add(t);
                Monitor.PulseAll(gate);
                return t;
            }
        }

        public void shutdown()
        {
            lock (gate)
            {
                isShutdown = true;
                foreach (Task t in tasks) t.cancelled = true;
                tasks.Clear();
                Monitor.PulseAll(gate);
            }
        }

        private static long Now() => java.lang.System.currentTimeMillis();

        private void Work()
        {
            while (true)
            {
                Task next;
                lock (gate)
                {
                    while (true)
                    {
                        if (isShutdown && tasks.Count == 0) return;
                        next = null;
                        foreach (Task t in tasks) if (!t.running && (next == null || t.time < next.time)) next = t;
                        long wait = next == null ? -1 : next.time - Now();
                        if (next != null && wait <= 0) break;
                        Monitor.Wait(gate, wait < 0 ? Timeout.Infinite : (int)Math.Min(wait, int.MaxValue));
                    }
                    next.running = true;
                }
                bool ok = true;
                try { next.command.run(); }
                catch (global::System.Exception) { ok = false; }
                lock (gate)
                {
                    next.running = false;
                    next.time = Now() + next.delay;
                    if (!ok || next.cancelled) tasks.Remove(next);
                    Monitor.PulseAll(gate);
                }
            }
        }

        private sealed class Task : java.lang.Object, ScheduledFuture
        {
            private readonly ScheduledThreadPoolExecutor owner;
            internal readonly java.lang.Runnable command;
            internal readonly long delay;
            internal long time;
            internal bool running, cancelled;

            internal Task(ScheduledThreadPoolExecutor owner, java.lang.Runnable command, long time, long delay)
            { this.owner = owner; this.command = command; this.time = time; this.delay = delay; }

            public long getDelay(TimeUnit unit) { lock (owner.gate) return unit.convert(time - Now(), TimeUnit.MILLISECONDS); }
        }
    }

    public partial class RejectedExecutionException : java.lang.RuntimeException { }
}
