/*
 * Records who made an update as an optional Organization and an optional Person, each with its own
 * getter and setter. Nothing links the two or requires either, so both, one or neither may be set,
 * and an unset one reads as null.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	public class UpdatedBy : global::java.lang.Object
	{
		private global::be.business.connector.gfddpp.domain.medicationscheme.Organization organization;
		
		private global::be.business.connector.gfddpp.domain.medicationscheme.Person person;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 150, 104 })]
		public UpdatedBy() : base()
		{
		}

		public virtual global::be.business.connector.gfddpp.domain.medicationscheme.Organization getOrganization() => organization;
		
		public virtual void setOrganization(global::be.business.connector.gfddpp.domain.medicationscheme.Organization organization)
		{
			this.organization = organization;
		}

		public virtual global::be.business.connector.gfddpp.domain.medicationscheme.Person getPerson() => person;
		
		public virtual void setPerson(global::be.business.connector.gfddpp.domain.medicationscheme.Person person)
		{
			this.person = person;
		}
	}
}
