using System;
using Type = System.Type;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	/// <summary>
	/// Marks a fetch as an emergency access. Its presence alone counts: the medication scheme
	/// service does not offer it, so the validation refuses a request that carries one.
	/// </summary>
	public class BreakTheGlass : java.lang.Object
	{
		public BreakTheGlass() : base()
		{
		}
	}
}
