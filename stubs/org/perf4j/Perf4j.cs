// Stand-in for perf4j: the @Profiled annotation and the timing aspect that times each profiled call and logs a "start[..] time[..] tag[..]" line through log4j.
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace org.perf4j.aop
{
	public interface Profiled : java.lang.annotation.Annotation
	{
		string tag();
		string logger();
		bool logFailuresSeparately();
	}

	/// <summary>Built from the annotation array: marker, descriptor, then name/value pairs.</summary>
	[AttributeUsage(AttributeTargets.Method)]
	public sealed class ProfiledAttribute : Attribute, Profiled
	{
		private readonly Dictionary<string, object> values = new Dictionary<string, object>();

		public ProfiledAttribute(object[] definition)
		{
			for (int i = 2; i + 1 < definition.Length; i += 2) values[(string)definition[i]] = definition[i + 1];
		}

		private T value<T>(string name, T defaultValue) => values.TryGetValue(name, out object v) ? (T)v : defaultValue;

		public string tag() => value("tag", "@@USE_METHOD_NAME");
		public string logger() => value("logger", "org.perf4j.TimingLogger");
		public bool logFailuresSeparately() => value("logFailuresSeparately", false);
	}

	public abstract class AbstractTimingAspect
	{
		public virtual object doPerfLogging(org.aspectj.lang.ProceedingJoinPoint pjp, Profiled profiled)
		{
			long start = DateTimeOffset.UtcNow.ToUnixTimeMilliseconds();
			Stopwatch watch = Stopwatch.StartNew();
			bool failed = true;
			try
			{
				object result = pjp.proceed();
				failed = false;
				return result;
			}
			finally
			{
				// The tag is used as written; perf4j also fills in {…} expressions in a tag from
				// the call's arguments and result.
				string tag = profiled.tag() == "@@USE_METHOD_NAME" ? pjp.getSignature().getName() : profiled.tag();
				if (profiled.logFailuresSeparately()) tag += failed ? ".failure" : ".success";
				org.apache.log4j.Logger.getLogger(profiled.logger()).log(failed ? org.apache.log4j.Level.WARN : org.apache.log4j.Level.INFO,
					"start[" + start + "] time[" + watch.ElapsedMilliseconds + "] tag[" + tag + "]");
			}
		}
	}
}

namespace org.perf4j.log4j.aop
{
	public class TimingAspect : org.perf4j.aop.AbstractTimingAspect
	{
		private static readonly TimingAspect instance = new TimingAspect();
		public static TimingAspect aspectOf() => instance;
	}
}
