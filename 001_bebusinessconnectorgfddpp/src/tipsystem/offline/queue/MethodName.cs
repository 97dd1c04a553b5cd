/*
 * Defines a fixed set of three named constants, REGISTERDATA, UPDATEDATA and REVOKEDATA, as a
 * Java-style enum built on java.lang.Enum. The static constructor creates each instance with its
 * name and ordinal and stores all three in a private array. Public properties return those
 * instances. values() hands out a fresh copy of the array, and valueOf resolves a name through
 * java.lang.Enum.valueOf. The nested __Enum repeats the same three names as a plain .NET enum.
 */
using System;
using System.Runtime.CompilerServices;
using IKVM.Attributes;
using IKVM.Runtime;

namespace be.business.connector.gfddpp.tipsystem.offline.queue {

	[Serializable]
	[IKVM.Attributes.Signature("Ljava/lang/Enum<Lbe/business/connector/gfddpp/tipsystem/offline/queue/MethodName;>;")]
	[IKVM.Attributes.Modifiers(Modifiers.Public | Modifiers.Final | Modifiers.Super | Modifiers.Enum)]
	public sealed class MethodName : java.lang.Enum {
		[IKVM.Attributes.Modifiers(Modifiers.Public | Modifiers.Static | Modifiers.Final | Modifiers.Enum)]
		internal static MethodName RegisterDataInstance;
		[IKVM.Attributes.Modifiers(Modifiers.Public | Modifiers.Static | Modifiers.Final | Modifiers.Enum)]
		internal static MethodName UpdateDataInstance;
		[IKVM.Attributes.Modifiers(Modifiers.Public | Modifiers.Static | Modifiers.Final | Modifiers.Enum)]
		internal static MethodName RevokeDataInstance;
		[IKVM.Attributes.Modifiers(Modifiers.Private | Modifiers.Static | Modifiers.Final | Modifiers.Synthetic)]
		private static MethodName[] allValues;
		[MethodImpl(MethodImplOptions.NoInlining)]
		[SpecialName]
		public static void EnsureInitialized()
		{
		}

		[IKVM.Attributes.Modifiers(Modifiers.Public | Modifiers.Static | Modifiers.Final | Modifiers.Enum)]
		public static MethodName REGISTERDATA {
			[IKVM.Attributes.HideFromJava]
			get {
				return RegisterDataInstance;
			}
		}

		[IKVM.Attributes.Modifiers(Modifiers.Public | Modifiers.Static | Modifiers.Final | Modifiers.Enum)]
		public static MethodName UPDATEDATA {
			[IKVM.Attributes.HideFromJava]
			get {
				return UpdateDataInstance;
			}
		}

		[IKVM.Attributes.Modifiers(Modifiers.Public | Modifiers.Static | Modifiers.Final | Modifiers.Enum)]
		public static MethodName REVOKEDATA {
			[IKVM.Attributes.HideFromJava]
			get {
				return RevokeDataInstance;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(3)]
		private MethodName(string name, int ordinal)
			: base(name, ordinal)
		{
			GC.KeepAlive(this);
		}

		[LineNumberTable(new byte[] {
			159, 146, 112, 112, 240, 61
		})]
		static MethodName()
		{
			// Ordinals follow declaration order: REGISTERDATA is 0, UPDATEDATA is 1 and REVOKEDATA
			// is 2, matching their positions in allValues and in __Enum.
			RegisterDataInstance = new MethodName("REGISTERDATA", 0);
			UpdateDataInstance = new MethodName("UPDATEDATA", 1);
			RevokeDataInstance = new MethodName("REVOKEDATA", 2);
			allValues = new MethodName[3]
			{
				RegisterDataInstance,
				UpdateDataInstance,
				RevokeDataInstance
			};
		}

		[LineNumberTable(1)]
		public static MethodName[] values()
		{
			// Builds a new three-element array on each call, so a caller that changes the result
			// leaves the shared allValues untouched.
			MethodName[] copy = new MethodName[allValues.Length];
			ByteCodeHelper.arraycopy_fast(allValues, 0, copy, 0, copy.Length);
			return copy;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(1)]
		public static MethodName valueOf(string str)
		{
			// Matches the exact constant name, so "UPDATEDATA" yields UpdateDataInstance.
			// java.lang.Enum.valueOf throws for a name that matches no constant.
			return (MethodName)java.lang.Enum.valueOf(ikvm.@internal.ClassLiteral<MethodName>.Value, str);
		}

		[Serializable]
		[HideFromJava]
		public enum __Enum
		{
			/// <summary>
			/// Each member's underlying value (0, 1, 2) equals the ordinal of the same-named
			/// constant above.
			/// </summary>
			REGISTERDATA,
			UPDATEDATA,
			REVOKEDATA
		}
	}
}
