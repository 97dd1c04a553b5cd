/*
 * Simulates the TIP port type and a JAX-WS binding provider in memory, answering each web method
 * from four boolean flags instead of a remote call. Setters raise the flags, the flags stay on the
 * instance across calls, and reset clears them all. The data-changing operations (delete,
 * register, send status, update) first run checkConnection, which may throw a transport or system
 * error, and then build a status response whose code depends on tipError. The query operations
 * return a fresh empty response or null, and of these only retrieveStatusMessages consults the
 * connection flags.
 */
using System;
using System.Runtime.CompilerServices;
using be.ehealth.cyrevia.gfddpp.services.tipsystem;
using com.sun.xml.ws.client;
using com.sun.xml.ws.util.localization;
using IKVM.Attributes;
using java.util;
using javax.jws;
using javax.xml.ws;

namespace be.business.connector.gfddpp.tipsystem.mock
{
	/// <summary>
	/// An instance keeps its flags until they are changed or reset is called, so a failure flag set
	/// once affects every later flag-checking call on the same instance.
	/// </summary>
	[Implements(new string[]
	{
		"be.ehealth.cyrevia.gfddpp.services.tipsystem.TIPPortType",
		"javax.xml.ws.BindingProvider"
	})]
	public class TipportTypeMock : java.lang.Object, TIPPortType, BindingProvider
	{

		// Raises the simulated failure chosen by the flags, or returns normally when ehealthDown,
		// responseTimedOut and tipTimedout are all false. The transport flags are tested first, so
		// with ehealthDown and tipTimedout both true the caller gets ClientTransportException, not
		// SystemError_Exception.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"com.sun.xml.ws.client.ClientTransportException",
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			160,
			75,
			112,
			98,
			140,
			104,
			177
		})]
		private void checkConnection()
		{
			// Either flag yields the same exception type, so a catch block cannot tell which of
			// the two was set.
			if (this.ehealthDown || this.responseTimedOut)
			{
				throw new ClientTransportException((Localizable)null);
			}
			if (this.tipTimedout)
			{
				string text = "This is a serious problem";
				// The fault carries a fixed message and no SystemError detail object.
				throw new SystemError_Exception(text, (SystemError)null);
			}
		}

		// Builds a new response on each call with only its status set. tipError alone picks the
		// code: TIP_999 when it is true, TIP_200 otherwise, whatever the request held. It does not
		// look at the connection flags, which is why the callers run checkConnection first.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			41,
			102,
			102,
			104,
			107,
			98,
			139,
			103
		})]
		private SimpleResponseType createSimpleResponseType()
		{
			SimpleResponseType simpleResponseType = new SimpleResponseType();
			StatusType statusType = new StatusType();
			if (this.tipError)
			{
				statusType.setCode("TIP_999");
			}
			else
			{
				statusType.setCode("TIP_200");
			}
			simpleResponseType.setStatus(statusType);
			return simpleResponseType;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(25)]
		public TipportTypeMock()
		{
		}

		// Ignores the sealed request. The order matters, because checkConnection must throw before
		// any status is built. Example: with ehealthDown false, responseTimedOut false,
		// tipTimedout false and tipError true, the result is a response with code TIP_999.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			159,
			178,
			102
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:DeleteData"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"DeleteDataResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual SimpleResponseType deleteData([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"DeleteDataRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] SealedMessageRequestType sealedMessageRequestType)
		{
			this.checkConnection();
			return this.createSimpleResponseType();
		}

		// Consults no flag, so it succeeds even while ehealthDown or tipTimedout is set, returning
		// a new response whose sealed payload is null.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			159,
			186,
			102,
			103
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:GetProductFilter"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"GetProductFilterResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual RoutedSealedResponseType getProductFilter([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"GetProductFilterRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] RoutedSealedRequestType sealedMessageRequestType)
		{
			RoutedSealedResponseType routedSealedResponseType = new RoutedSealedResponseType();
			routedSealedResponseType.setSingleMessageSealed((byte[])null);
			return routedSealedResponseType;
		}

		// Behaves like getProductFilter: there is no connection check, and the result is a fresh
		// response with a null sealed payload.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			3,
			102,
			103
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:GetSystemServices"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"GetSystemServicesResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual RoutedSealedResponseType getSystemServices([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"GetSystemServicesRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] RoutedSealedRequestType sealedMessageRequestType)
		{
			RoutedSealedResponseType routedSealedResponseType = new RoutedSealedResponseType();
			routedSealedResponseType.setSingleMessageSealed((byte[])null);
			return routedSealedResponseType;
		}

		// Follows the same pattern as deleteData: failure flags first, then a TIP_200 or TIP_999
		// status.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			12,
			102
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:RegisterData"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"RegisterDataResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual SimpleResponseType registerData([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"RegisterDataRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] SealedMessageRequestType sealedMessageRequestType)
		{
			this.checkConnection();
			return this.createSimpleResponseType();
		}

		// Honors the connection flags like the write operations, but on success it returns null
		// instead of a response object, so callers must handle a null result.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			20,
			102
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:RetrieveStatusMessages"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"RetrieveStatusMessagesResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual RoutedSealedResponseType retrieveStatusMessages([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"RetrieveStatusMessagesRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] RoutedSealedRequestType sealedMessageRequestType)
		{
			this.checkConnection();
			return null;
		}

		// The failure flags may throw first; otherwise the status code reflects tipError.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			28,
			102
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:SendStatusMessages"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"SendStatusMessagesResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual SimpleResponseType sendStatusMessages([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"SendStatusMessagesRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] SealedMessageRequestType sealedMessageRequestType)
		{
			this.checkConnection();
			return this.createSimpleResponseType();
		}

		// Same sequence as registerData: checkConnection, then a status response built from
		// tipError.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[LineNumberTable(new byte[]
		{
			36,
			102
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:UpdateData"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"UpdateDataResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual SimpleResponseType updateData([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"UpdateDataRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] SealedMessageRequestType sealedMessageRequestType)
		{
			this.checkConnection();
			return this.createSimpleResponseType();
		}

		// isResponseTimedOut and isReponseTimedOut read the same field, as do their two setters,
		// so either spelling controls the same simulated timeout.
		public virtual bool isResponseTimedOut()
		{
			return this.responseTimedOut;
		}

		public virtual void setResponseTimedOut(bool responseTimedOut)
		{
			this.responseTimedOut = responseTimedOut;
		}

		public virtual bool isTipError()
		{
			return this.tipError;
		}

		// Only changes the status code of successful write responses; this flag never causes an
		// exception.
		public virtual void setTipError(bool tipError)
		{
			this.tipError = tipError;
		}

		// Returns a new empty map on every call, so entries a caller puts into the request context
		// are not kept for the next call and are not seen by any operation.
		[MethodImpl(MethodImplOptions.NoInlining)]
		[Signature("()Ljava/util/Map<Ljava/lang/String;Ljava/lang/Object;>;")]
		[LineNumberTable(121)]
		public virtual Map getRequestContext()
		{
			return new HashMap();
		}

		// These BindingProvider members return null, so callers must not dereference the response
		// context, the binding or an endpoint reference obtained here.
		[Signature("()Ljava/util/Map<Ljava/lang/String;Ljava/lang/Object;>;")]
		public virtual Map getResponseContext()
		{
			return null;
		}

		public virtual Binding getBinding()
		{
			return null;
		}

		public virtual EndpointReference getEndpointReference()
		{
			return null;
		}

		[Signature("<T:Ljavax/xml/ws/EndpointReference;>(Ljava/lang/Class<TT;>;)TT;")]
		public virtual EndpointReference getEndpointReference(java.lang.Class clazz)
		{
			return null;
		}

		// Returns null without consulting any flag, so even with ehealthDown set the alive check
		// does not throw.
		[Throws(new string[]
		{
			"be.ehealth.cyrevia.gfddpp.services.tipsystem.SystemError_Exception"
		})]
		[WebMethod(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebMethod;",
			"action",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1:CheckAliveTIP"
		})]
		[WebResult(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebResult;",
			"name",
			"CheckAliveTIPResponse",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})]
		public virtual RoutedCheckAliveResponseType checkAliveTIP([WebParam(new object[]
		{
			(byte)64,
			"Ljavax/jws/WebParam;",
			"name",
			"CheckAliveTIPRequest",
			"targetNamespace",
			"urn:be:fgov:ehealth:gfddpp:protocol:v1",
			"partName",
			"body"
		})] CheckAliveRequestType checkAliveRequestType)
		{
			return null;
		}

		public virtual bool isReponseTimedOut()
		{
			return this.responseTimedOut;
		}

		public virtual void setReponseTimedOut(bool reponseTimedOut)
		{
			this.responseTimedOut = reponseTimedOut;
		}

		public virtual bool isEhealthDown()
		{
			return this.ehealthDown;
		}

		// While set, every flag-checking operation throws ClientTransportException until the flag
		// is cleared or reset runs.
		public virtual void setEhealthDown(bool ehealthDown)
		{
			this.ehealthDown = ehealthDown;
		}

		public virtual bool isTipTimedout()
		{
			return this.tipTimedout;
		}

		// While set, checkConnection throws SystemError_Exception, unless a transport flag is also
		// set, which takes precedence.
		public virtual void setTipTimedout(bool tipTimedout)
		{
			this.tipTimedout = tipTimedout;
		}

		// Restores the all-clear state. After reset the write operations return TIP_200 and no
		// operation throws.
		public virtual void reset()
		{
			this.ehealthDown = false;
			this.responseTimedOut = false;
			this.tipTimedout = false;
			this.tipError = false;
		}

		// All four flags default to false, so a new instance starts with no simulated failure and
		// a TIP_200 status.
		private bool responseTimedOut;

		private bool ehealthDown;

		private bool tipTimedout;

		// Read only by createSimpleResponseType.
		private bool tipError;
	}
}
