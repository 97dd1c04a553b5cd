using System;
using Type = System.Type;
using StringBuilder = java.lang.StringBuilder;
using Person = be.business.connector.gfddpp.domain.medicationscheme.Person;
using Organization = be.business.connector.gfddpp.domain.medicationscheme.Organization;

namespace be.business.connector.gfddpp.domain.medicationscheme.protocol
{
	/// <summary>
	/// Base of every request. Person and organization information name the acting party; the
	/// services take it from the session, so the validation refuses a request that carries it.
	/// </summary>
	public abstract class BaseRequest : Base
	{
		private Person personInformation;
		private Organization organizationInformation;

		public BaseRequest() : base()
		{
		}
		/// <returns> the personInformation </returns>
		public virtual Person getPersonInformation()
		{
			return personInformation;
		}
		/// <param name="personInformation"> the personInformation to set </param>
		public virtual void setPersonInformation(Person personInformation)
		{
			this.personInformation = personInformation;
		}
		/// <returns> the organizationInformation </returns>
		public virtual Organization getOrganizationInformation()
		{
			return organizationInformation;
		}
		/// <param name="organizationInformation"> the organizationInformation to set </param>
		public virtual void setOrganizationInformation(Organization organizationInformation)
		{
			this.organizationInformation = organizationInformation;
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			sb.append("\n\t clientMessageID: ");
			sb.append(clientMessageID);
			return sb.toString();
		}
	}
}
