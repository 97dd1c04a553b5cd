// Stand-in for the JAX-WS runtime: the transport failure raised when a service cannot be reached.
namespace com.sun.xml.ws.client
{
	public class ClientTransportException : java.lang.RuntimeException
	{
		public ClientTransportException(string message) : base(message) { }
	}
}
