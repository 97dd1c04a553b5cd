// Stand-in for the AspectJ runtime: join points, their static parts and signatures, and the around-closures that woven methods run through.
namespace org.aspectj.lang
{
	public interface Signature
	{
		string getName();
	}

	public interface JoinPoint
	{
		Signature getSignature();

		public interface StaticPart
		{
			Signature getSignature();
		}
	}

	public interface ProceedingJoinPoint : JoinPoint
	{
		object proceed();
	}
}

namespace org.aspectj.runtime.@internal
{
	using org.aspectj.lang;

	public abstract class AroundClosure
	{
		protected object[] state;
		protected int bitflags;

		public AroundClosure(object[] state) { this.state = state; }

		public virtual object[] getState() => state;

		public abstract object run(object[] args);

		/// <summary>The join point is the last state entry; it will proceed through this closure.</summary>
		public virtual ProceedingJoinPoint linkClosureAndJoinPoint(int flags)
		{
			var jp = (reflect.JoinPointImpl)state[state.Length - 1];
			jp.closure = this;
			bitflags = flags;
			return jp;
		}
	}

	public static class Conversions
	{
		public static object booleanObject(bool b) => java.lang.Boolean.valueOf(b);
		public static bool booleanValue(object o) => o != null && ((java.lang.Boolean)o).booleanValue();
	}
}

namespace org.aspectj.runtime.reflect
{
	using org.aspectj.lang;
	using org.aspectj.runtime.@internal;

	public sealed class Factory
	{
		public Factory(string fileName, java.lang.Class lexicalClass) { }

		public JoinPoint.StaticPart makeSJP(string kind, Signature signature, int line) => new StaticPartImpl(signature);

		/// <summary>
		/// Only the method name is kept; AspectJ's method signature also holds the modifiers,
		/// declaring type, parameter and return types given here.
		/// </summary>
		public Signature makeMethodSig(string modifiers, string methodName, string declaringType, string paramTypes, string paramNames, string exceptionTypes, string returnType)
			=> new MethodSignatureImpl(methodName);

		/// <summary>
		/// The this, target and argument values are dropped, unlike AspectJ's join points, which
		/// keep them for getThis, getTarget and getArgs.
		/// </summary>
		public static JoinPoint makeJP(JoinPoint.StaticPart staticPart, object _this, object target, object arg0) => new JoinPointImpl(staticPart);
		public static JoinPoint makeJP(JoinPoint.StaticPart staticPart, object _this, object target, object[] args) => new JoinPointImpl(staticPart);

		private sealed class MethodSignatureImpl : Signature
		{
			private readonly string name;
			internal MethodSignatureImpl(string name) { this.name = name; }
			public string getName() => name;
		}

		private sealed class StaticPartImpl : JoinPoint.StaticPart
		{
			private readonly Signature signature;
			internal StaticPartImpl(Signature signature) { this.signature = signature; }
			public Signature getSignature() => signature;
		}
	}

	internal sealed class JoinPointImpl : ProceedingJoinPoint
	{
		private readonly JoinPoint.StaticPart staticPart;
		internal AroundClosure closure;

		internal JoinPointImpl(JoinPoint.StaticPart staticPart) { this.staticPart = staticPart; }

		public Signature getSignature() => staticPart.getSignature();
		public object proceed() => closure == null ? null : closure.run(closure.getState());
	}
}
