/*
 * Models a fixed set of three reference kinds as a Java-style enum built on java.lang.Enum. The
 * static constructor creates each constant with its name and ordinal, the properties hand out
 * those shared instances, and values, valueOf and fromValue look them up by position or name.
 */
using System;
using Enum = java.lang.Enum;

namespace be.business.connector.gfddpp.domain.medicationscheme
{
	[Serializable]
	public sealed class ReferenceType : Enum
	{
		internal static ReferenceType subjectSsinType;
		internal static ReferenceType validationErrorType;
		internal static ReferenceType correlationIdType;
		private static ReferenceType[] allValues;

		static ReferenceType()
		{
			subjectSsinType = new ReferenceType("SUBJECT_SSIN", 0);
			validationErrorType = new ReferenceType("VALIDATION_ERROR", 1);
			correlationIdType = new ReferenceType("CORRELATION_ID", 2);
			// The order here sets the order values() returns and the order valueOf searches.
			allValues = new ReferenceType[] {subjectSsinType, validationErrorType, correlationIdType};
		}

		private ReferenceType(string name, int ordinal) : base(name, ordinal)
		{
		}

		public static ReferenceType SUBJECT_SSIN
		{
			get
			{
				return subjectSsinType;
			}
		}

		public static ReferenceType VALIDATION_ERROR
		{
			get
			{
				return validationErrorType;
			}
		}

		public static ReferenceType CORRELATION_ID
		{
			get
			{
				return correlationIdType;
			}
		}

		public static ReferenceType[] values()
		{
			// Returns a copy, so callers can't reorder or replace entries in the shared array.
			return (ReferenceType[])allValues.Clone();
		}

		public static ReferenceType valueOf(string name)
		{
			if (name == null)
			{
				throw new java.lang.NullPointerException("Name is null");
			}
			foreach (ReferenceType type in allValues)
			{
				// The name match is exact and case-sensitive, so "subject_ssin" falls through to
				// the IllegalArgumentException.
				if (type.name() == name)
				{
					return type;
				}
			}
			throw new java.lang.IllegalArgumentException("No enum constant " + typeof(ReferenceType).FullName + "." + name);
		}

		public string value()
		{
			// Returns the constant's name, so fromValue(x.value()) returns x.
			return name();
		}

		public static ReferenceType fromValue(string v)
		{
			return valueOf(v);
		}
	}
}
