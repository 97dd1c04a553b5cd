/*
 * Defines a Java-style enum of four identifier sources, CBE, EHP, NIHII and SSIN, with ordinals 0
 * to 3 and no data of their own. The static constructor creates the constants in that order and
 * stores them in a private array, which values() copies. value() and fromValue() convert between a
 * constant and its string form. That string is exactly the constant name, because value() returns
 * name() and fromValue() delegates to valueOf. The public properties return the instances held in
 * the internal fields, and the nested __Enum repeats the names in ordinal order.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	[global::System.Serializable]
	[global::IKVM.Attributes.Signature("Ljava/lang/Enum<Lbe/business/connector/gfddpp/domain/medicationscheme/Source;>;")]
	[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Super | global::IKVM.Attributes.Modifiers.Enum)]
	public sealed class Source : global::java.lang.Enum
	{
		/// <summary>
		/// These internal fields back the public CBE, EHP, NIHII and SSIN properties below; both
		/// routes give the same instance.
		/// </summary>
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		internal static global::be.business.connector.gfddpp.domain.medicationscheme.Source CbeSource;
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		internal static global::be.business.connector.gfddpp.domain.medicationscheme.Source EhpSource;
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		internal static global::be.business.connector.gfddpp.domain.medicationscheme.Source NihiiSource;
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		internal static global::be.business.connector.gfddpp.domain.medicationscheme.Source SsinSource;
		
		/// <summary>
		/// The master list in ordinal order, kept private so that values() hands out copies and
		/// nothing outside can change the order or contents.
		/// </summary>
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Private | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Synthetic)]
		private static global::be.business.connector.gfddpp.domain.medicationscheme.Source[] allValues;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::System.Runtime.CompilerServices.SpecialName]
		public static void InitializeMembers()
		{
		}
		
		/// <summary>
		/// Private, so no constants exist beyond the four created below. The name passed here
		/// becomes both the string that value() returns and the string that valueOf matches.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 151, 104 })]
		private Source(string name, int ordinal) : base(name, ordinal)
		{
			global::System.GC.KeepAlive(this);
		}
		
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public static global::be.business.connector.gfddpp.domain.medicationscheme.Source valueOf(string name) => (global::be.business.connector.gfddpp.domain.medicationscheme.Source)global::java.lang.Enum.valueOf(global::ikvm.@internal.ClassLiteral<global::be.business.connector.gfddpp.domain.medicationscheme.Source>.Value, name);

		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 146, 112, 112, 112, 240, 60 })]
		static Source()
		{
			// Ordinals follow creation order. Inserting a constant in the middle would shift the
			// ordinals of every constant after it, and the array below and __Enum would have to be
			// changed to match.
			CbeSource = new global::be.business.connector.gfddpp.domain.medicationscheme.Source("CBE", 0);
			EhpSource = new global::be.business.connector.gfddpp.domain.medicationscheme.Source("EHP", 1);
			NihiiSource = new global::be.business.connector.gfddpp.domain.medicationscheme.Source("NIHII", 2);
			SsinSource = new global::be.business.connector.gfddpp.domain.medicationscheme.Source("SSIN", 3);
			// Must list the constants in the same order as their ordinals, because values()
			// returns this order.
			allValues = new global::be.business.connector.gfddpp.domain.medicationscheme.Source[]{CbeSource, EhpSource, NihiiSource, SsinSource};
		}

		/// <summary>
		/// Returns the constant's name. For example, NIHII.value() gives "NIHII", and fromValue
		/// turns that string back into the NIHII constant.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(13)]
		public string value() => this.name();

		/// <summary>
		/// Behaves exactly like valueOf, with no fallback constant. "SSIN" gives SSIN, but "ssin"
		/// or any unknown string throws IllegalArgumentException, and a null string throws too.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(17)]
		public static global::be.business.connector.gfddpp.domain.medicationscheme.Source fromValue(string v) => global::be.business.connector.gfddpp.domain.medicationscheme.Source.valueOf(v);

		[global::IKVM.Attributes.LineNumberTable(1)]
		public static global::be.business.connector.gfddpp.domain.medicationscheme.Source[] values()
		{
			// A new array is made on each call, so with the four constants every caller gets its
			// own array of length 4.
			global::be.business.connector.gfddpp.domain.medicationscheme.Source[] result = new global::be.business.connector.gfddpp.domain.medicationscheme.Source[allValues.Length];
			global::IKVM.Runtime.ByteCodeHelper.arraycopy_fast(allValues, 0, result, 0, allValues.Length);
			return result;
		}

		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		public static global::be.business.connector.gfddpp.domain.medicationscheme.Source CBE
		{
			[global::IKVM.Attributes.HideFromJava]
			get
			{
				return CbeSource;
			}
		}
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		public static global::be.business.connector.gfddpp.domain.medicationscheme.Source EHP
		{
			[global::IKVM.Attributes.HideFromJava]
			get
			{
				return EhpSource;
			}
		}
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		public static global::be.business.connector.gfddpp.domain.medicationscheme.Source NIHII
		{
			[global::IKVM.Attributes.HideFromJava]
			get
			{
				return NihiiSource;
			}
		}
		
		[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public | global::IKVM.Attributes.Modifiers.Static | global::IKVM.Attributes.Modifiers.Final | global::IKVM.Attributes.Modifiers.Enum)]
		public static global::be.business.connector.gfddpp.domain.medicationscheme.Source SSIN
		{
			[global::IKVM.Attributes.HideFromJava]
			get
			{
				return SsinSource;
			}
		}

		/// <summary>
		/// The values are CBE 0, EHP 1, NIHII 2 and SSIN 3, matching the ordinals from the static
		/// constructor.
		/// </summary>
		[global::System.Serializable]
		[global::IKVM.Attributes.HideFromJava]
		public enum __Enum
		{
			CBE,
			EHP,
			NIHII,
			SSIN
		}
	}
}
