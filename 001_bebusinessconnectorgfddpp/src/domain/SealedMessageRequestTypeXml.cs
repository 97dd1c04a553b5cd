/*
 * Wraps a tip-system sealed message request in a JAXB root element, so it can be marshalled as an
 * XML document of its own; the wrapper adds nothing beyond one field with a getter and a setter.
 */
namespace be.business.connector.gfddpp.domain
{
	[global::javax.xml.bind.annotation.XmlRootElement]
	public class SealedMessageRequestTypeXml : global::java.lang.Object
	{
		/// <summary>
		/// Internal rather than private, so code in the same assembly can read or replace it
		/// without the setter; it stays null until something sets it.
		/// </summary>
		internal global::be.ehealth.cyrevia.gfddpp.services.tipsystem.SealedMessageRequestType sealedMessageRequestType;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(8)]
		public SealedMessageRequestTypeXml() : base()
		{
		}

		public virtual global::be.ehealth.cyrevia.gfddpp.services.tipsystem.SealedMessageRequestType getSealedMessageRequestType() => sealedMessageRequestType;
		
		public virtual void setSealedMessageRequestType(global::be.ehealth.cyrevia.gfddpp.services.tipsystem.SealedMessageRequestType sealedMessageRequestType)
		{
			this.sealedMessageRequestType = sealedMessageRequestType;
		}
	}
}
