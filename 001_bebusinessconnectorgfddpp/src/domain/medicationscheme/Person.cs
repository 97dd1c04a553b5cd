namespace be.business.connector.gfddpp.domain.medicationscheme
{
	/// <summary>
	/// A person acting on a medication scheme, known by NIHII and/or SSIN.
	/// </summary>
	public class Person : global::java.lang.Object
	{
		private string firstName;

		private string lastName;

		private string nihii;

		private string ssin;

		private string role;

		public Person() : base()
		{
		}

		public virtual string getFirstName() => firstName;

		public virtual void setFirstName(string firstName)
		{
			this.firstName = firstName;
		}

		public virtual string getLastName() => lastName;

		public virtual void setLastName(string lastName)
		{
			this.lastName = lastName;
		}

		public virtual string getNihii() => nihii;

		public virtual void setNihii(string nihii)
		{
			this.nihii = nihii;
		}

		public virtual string getSsin() => ssin;

		public virtual void setSsin(string ssin)
		{
			this.ssin = ssin;
		}

		/// <summary>
		/// Name of the schema role constant, e.g. PHARMACIST.
		/// </summary>
		public virtual string getRole() => role;

		public virtual void setRole(string role)
		{
			this.role = role;
		}
	}
}
