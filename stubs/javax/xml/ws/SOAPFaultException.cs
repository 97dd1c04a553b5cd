// Stand-in for JAX-WS: the SOAP fault raised by a web service call.
namespace javax.xml.ws.soap
{
	public class SOAPFaultException : java.lang.RuntimeException
	{
		public SOAPFaultException(string message) : base(message) { }
	}
}
