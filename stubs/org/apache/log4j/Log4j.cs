// Stand-in for log4j: named loggers writing "time LEVEL [name] message" to a settable writer (the console by default) at a settable level.
using System;
using System.Collections.Concurrent;
using System.IO;

namespace org.apache.log4j
{
	public sealed class Level
	{
		public static readonly Level DEBUG = new Level(10000, "DEBUG"), INFO = new Level(20000, "INFO"),
			WARN = new Level(30000, "WARN"), ERROR = new Level(40000, "ERROR");
		internal readonly int level;
		private readonly string name;
		private Level(int level, string name) { this.level = level; this.name = name; }
		public override string ToString() => name;
	}

	public class Category
	{
		private static readonly object sync = new object();
		private readonly string name;
		private volatile Level level;

		internal Category(string name) { this.name = name; }

		public string getName() => name;
		public Level getLevel() => level;
		public void setLevel(Level level) { this.level = level; }

		/// <summary>
		/// A logger without a level takes the root's directly, not its nearest dotted-name
		/// ancestor's as in log4j; the root defaults to INFO here, DEBUG in log4j.
		/// </summary>
		private Level effectiveLevel() => level ?? (this == Logger.root ? Level.INFO : Logger.root.effectiveLevel());

		public bool isEnabledFor(Level priority) => priority.level >= effectiveLevel().level;

		public void log(Level priority, object message, Exception t = null)
		{
			if (!isEnabledFor(priority)) return;
			string line = string.Format("{0:yyyy-MM-dd HH:mm:ss,fff} {1,-5} [{2}] {3}", DateTime.Now, priority, name, message ?? "null");
			if (t != null) line += Environment.NewLine + t;
			// Writes even when nothing is configured; log4j without appenders drops the line and
			// warns once.
			lock (sync) (Logger.Writer ?? Console.Out).WriteLine(line);
		}

		public void debug(object message) => log(Level.DEBUG, message);
		public void debug(object message, Exception t) => log(Level.DEBUG, message, t);
		public void info(object message) => log(Level.INFO, message);
		public void info(object message, Exception t) => log(Level.INFO, message, t);
		public void warn(object message) => log(Level.WARN, message);
		public void warn(object message, Exception t) => log(Level.WARN, message, t);
		public void error(object message) => log(Level.ERROR, message);
		public void error(object message, Exception t) => log(Level.ERROR, message, t);
	}

	public class Logger : Category
	{
		private static readonly ConcurrentDictionary<string, Logger> loggers = new ConcurrentDictionary<string, Logger>();
		internal static readonly Logger root = new Logger("root");

		/// <summary>Where every logger writes; null means the console.</summary>
		public static TextWriter Writer { get; set; }

		private Logger(string name) : base(name) { }

		public static Logger getRootLogger() => root;
		public static Logger getLogger(string name) => loggers.GetOrAdd(name, n => new Logger(n));
		public static Logger getLogger(java.lang.Class clazz) => getLogger(clazz.getName());
		public static Logger getLogger(Type type) => getLogger(type.FullName);
	}
}
