/*
 * Defines a Java-style enum whose three constants each carry a nullable java.lang.Boolean: TRUE
 * holds Boolean.TRUE, FALSE holds Boolean.FALSE and NULL holds null, so a caller can send "not
 * given" alongside yes and no. The static constructor creates the constants in ordinal order and
 * records them in a private array, which values() copies. valueOf resolves a constant from its
 * exact name through java.lang.Enum. The public TRUE, FALSE and NULL properties return the same
 * instances as the internal fields, and the nested __Enum repeats the three names in the same
 * order.
 */
namespace be.business.connector.gfddpp.domain
{
	[global::System.Serializable]
	[global::IKVM.Attributes.Signature("Ljava/lang/Enum<Lbe/business/connector/gfddpp/domain/ThreeStateBoolean;>;")]
	[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Super | global::IKVM.Attributes.Modifiers.Enum)]
	public sealed class ThreeStateBoolean : global::java.lang.Enum
	{
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		internal static global::be.business.connector.gfddpp.domain.ThreeStateBoolean TrueValue;
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		internal static global::be.business.connector.gfddpp.domain.ThreeStateBoolean FalseValue;
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		internal static global::be.business.connector.gfddpp.domain.ThreeStateBoolean NullValue;
		
		/// <summary>
		/// The boxed value that getBooleanValue exposes; it is null only for the NULL constant, so
		/// callers that unbox it must handle that case first.
		/// </summary>
		private global::java.lang.Boolean value;
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Private | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Synthetic)]
		private static global::be.business.connector.gfddpp.domain.ThreeStateBoolean[] allValues;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::System.Runtime.CompilerServices.SpecialName]
		public static void InitializeMembers()
		{
		}

		/// <summary>
		/// Private, so the three instances built in the static constructor are the only ones. The
		/// name and ordinal go to java.lang.Enum, which reports them through name() and ordinal().
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 152, 106, 103 })]
		private ThreeStateBoolean(string name, int ordinal, global::java.lang.Boolean value) : base(name, ordinal)
		{
			this.value = value;
			global::System.GC.KeepAlive(this);
		}

		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 146, 117, 117, 241, 61 })]
		static ThreeStateBoolean()
		{
			// Constants are created in ordinal order 0, 1, 2. The name strings passed here are
			// exactly what valueOf matches, so renaming one changes which input strings are
			// accepted.
			TrueValue = new global::be.business.connector.gfddpp.domain.ThreeStateBoolean("TRUE", 0, global::java.lang.Boolean.TRUE);
			FalseValue = new global::be.business.connector.gfddpp.domain.ThreeStateBoolean("FALSE", 1, global::java.lang.Boolean.FALSE);
			NullValue = new global::be.business.connector.gfddpp.domain.ThreeStateBoolean("NULL", 2, null);
			// The order of this array is the order that values() returns; it must stay in step
			// with the ordinals given above.
			allValues = new global::be.business.connector.gfddpp.domain.ThreeStateBoolean[]{TrueValue, FalseValue, NullValue};
		}

		/// <summary>
		/// For example, FALSE.getBooleanValue() gives Boolean.FALSE while NULL.getBooleanValue()
		/// gives null, so unboxing the result without a check fails for NULL.
		/// </summary>
		public global::java.lang.Boolean getBooleanValue() => value;
		
		[global::IKVM.Attributes.LineNumberTable(1)]
		public static global::be.business.connector.gfddpp.domain.ThreeStateBoolean[] values()
		{
			// Returns a fresh copy on each call, so a caller that writes into the result cannot
			// reorder or replace the shared master list; here the copy always has length 3.
			global::be.business.connector.gfddpp.domain.ThreeStateBoolean[] result = new global::be.business.connector.gfddpp.domain.ThreeStateBoolean[allValues.Length];
			global::IKVM.Runtime.ByteCodeHelper.arraycopy_fast(allValues, 0, result, 0, allValues.Length);
			return result;
		}

		/// <summary>
		/// Matching is by exact, case-sensitive name through java.lang.Enum.valueOf. "NULL" gives
		/// the NULL constant, but "null", "True" or any unknown name throws
		/// IllegalArgumentException, and a null name throws as well.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public static global::be.business.connector.gfddpp.domain.ThreeStateBoolean valueOf(string name) => (global::be.business.connector.gfddpp.domain.ThreeStateBoolean)global::java.lang.Enum.valueOf(global::ikvm.@internal.ClassLiteral<global::be.business.connector.gfddpp.domain.ThreeStateBoolean>.Value, name);

		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		public static global::be.business.connector.gfddpp.domain.ThreeStateBoolean TRUE
		{
			[global::IKVM.Attributes.HideFromJava]
			get
			{
				return TrueValue;
			}
		}
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		public static global::be.business.connector.gfddpp.domain.ThreeStateBoolean FALSE
		{
			[global::IKVM.Attributes.HideFromJava]
			get
			{
				return FalseValue;
			}
		}
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		public static global::be.business.connector.gfddpp.domain.ThreeStateBoolean NULL
		{
			[global::IKVM.Attributes.HideFromJava]
			get
			{
				return NullValue;
			}
		}

		/// <summary>
		/// The values are TRUE 0, FALSE 1 and NULL 2, which equal the ordinals given in the static
		/// constructor.
		/// </summary>
		[global::System.Serializable]
		[global::IKVM.Attributes.HideFromJava]
		public enum __Enum
		{
			TRUE,
			FALSE,
			NULL
		}
	}
}
