/*
 * A plain bean naming an acting organization: a display name, an actor id, the Source that id
 * belongs to, and a role. Every field starts null and is read and written only through its getter
 * and setter.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	/// <summary>
	/// An organization acting on a medication scheme; its id is read in the register that
	/// actorIdSource names.
	/// </summary>
	public class Organization : global::java.lang.Object
	{
		private string name;

		private string actorIdValue;

		/// <summary>
		/// Pairs with actorIdValue, since the value alone does not say which register it comes
		/// from.
		/// </summary>
		private global::be.business.connector.gfddpp.domain.medicationscheme.Source actorIdSource;

		/// <summary>
		/// A free string; nothing here checks its value.
		/// </summary>
		private string role;

		public Organization() : base()
		{
		}

		public virtual string getName() => name;

		public virtual void setName(string name)
		{
			this.name = name;
		}

		public virtual string getActorIdValue() => actorIdValue;

		public virtual void setActorIdValue(string actorIdValue)
		{
			this.actorIdValue = actorIdValue;
		}

		public virtual global::be.business.connector.gfddpp.domain.medicationscheme.Source getActorIdSource() => actorIdSource;

		public virtual void setActorIdSource(global::be.business.connector.gfddpp.domain.medicationscheme.Source actorIdSource)
		{
			this.actorIdSource = actorIdSource;
		}

		public virtual string getRole() => role;

		public virtual void setRole(string role)
		{
			this.role = role;
		}
	}
}
