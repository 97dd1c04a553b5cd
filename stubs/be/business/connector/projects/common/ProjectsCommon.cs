// Stand-in for the connector's projects-common library: field validation, system services endpoints, and the PCDH and TIP web service clients (handing requests to the in-process server stand-ins).
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;

namespace be.business.connector.projects.common.utils
{
	public class ValidationUtils : java.lang.Object
	{
		/// <summary>The data types the PCDH answers for (as the record store files them).</summary>
		internal static readonly string[] DATA_TYPES = { global::stubs.servers.RecordStore.MEDICATION_HISTORY };

		public static void validateIncomingFieldsGetData(string patientIdType, string patientId, string dataType, string dateRange)
		{
			validateIncomingFieldsGetDataTypes(patientId, patientIdType);
			if (string.IsNullOrWhiteSpace(dataType) || Array.IndexOf(DATA_TYPES, dataType.Trim().ToLowerInvariant()) < 0) fail("error.validation.datatype");
			if (dateRange != "FULL" && dateRange != "DEFAULT" && !isCustomRange(dateRange)) fail("error.validation.daterange");
		}

		public static void validateIncomingFieldsGetDataTypes(string patientId, string patientIdType)
		{
			if (!"INSS".Equals(patientIdType?.Trim(), StringComparison.OrdinalIgnoreCase)) fail("error.validation.patientidtype");
			if (string.IsNullOrWhiteSpace(patientId)) fail("error.validation.patientid");
		}

		public static void validateIncomingFieldsGetPharmacyDetails(string patientIdType, string patientId, string dGuid, string motivationText, string motivationType)
		{
			validateIncomingFieldsGetDataTypes(patientId, patientIdType);
			if (string.IsNullOrWhiteSpace(dGuid)) fail("error.validation.dguid");
			if (string.IsNullOrWhiteSpace(motivationText) || string.IsNullOrWhiteSpace(motivationType)) fail("error.validation.motivation");
		}

		/// <summary>A national number: 11 digits whose last two are 97 less the first nine modulo 97 (prefixed by 2 for births from 2000).</summary>
		public static void validatePatientId(string patientId)
		{
			if (string.IsNullOrWhiteSpace(patientId)) fail("error.validation.patientid");
			if (!isValidInss(patientId.Trim())) fail("error.validation.patientid.invalid", patientId);
		}

		internal static bool isValidInss(string id)
		{
			if (id == null || !Regex.IsMatch(id, "^[0-9]{11}$")) return false;
			long body = long.Parse(id.Substring(0, 9), CultureInfo.InvariantCulture);
			int check = int.Parse(id.Substring(9), CultureInfo.InvariantCulture);
			return 97 - body % 97 == check || 97 - (2000000000L + body) % 97 == check;
		}

		/// <summary>The data types answer holds medication history events whose data locations each name a data type.</summary>
		public static void validateDataTypesResult(be.cyrevia.standards.smoa.schema.v1.SingleMessage singleMessage)
		{
			if (!(singleMessage?.getUnsigned()?.getAbstractFolder() is be.cyrevia.standards.smoa.schema.v1.EventFolderType folder)) { fail("error.xml.invalid.singlemessage"); return; }
			java.util.List events = folder.getEvents()?.getEvent() ?? new java.util.ArrayList();
			for (int i = 0; i < events.size(); i++)
			{
				if (!(events.get(i) is be.cyrevia.standards.smoa.schema.v1.MedicationHistoryEvent e)) { fail("error.xml.invalid.singlemessage"); return; }
				for (int j = 0; j < e.getDataLocation().size(); j++)
					if (string.IsNullOrWhiteSpace(((be.cyrevia.standards.smoa.schema.model.v1.DataLocationType)e.getDataLocation().get(j)).getDataType())) fail("error.xml.invalid.singlemessage");
			}
		}

		/// <summary>A TIP id is known when the system services configuration gives it a TIP service endpoint.</summary>
		public static void validateExistingTipId(string tipId, PropertyHandler propertyHandler)
		{
			if (SystemServicesUtils.getInstance(propertyHandler).getEndpointOutOfSystemConfiguration(tipId, "TIP", "TIPService") == null)
				fail("error.validation.tipid", tipId);
		}

		private static bool isCustomRange(string range)
		{
			Match m = Regex.Match(range ?? "", "^([0-9]{8})-([0-9]{8})$");
			return m.Success && DateTime.TryParseExact(m.Groups[1].Value, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime start)
				&& DateTime.TryParseExact(m.Groups[2].Value, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime end) && start <= end;
		}

		private static void fail(string label, params object[] args) => throw new IntegrationModuleException(I18nHelper.getLabel(label, args));
	}

	/// <summary>The system services configuration: property systemservices.{type}.{id}.{service} holds the endpoint URL.</summary>
	public class SystemServicesUtils : java.lang.Object
	{
		private readonly PropertyHandler propertyHandler;

		private SystemServicesUtils(PropertyHandler propertyHandler) { this.propertyHandler = propertyHandler; }

		public static SystemServicesUtils getInstance(PropertyHandler propertyHandler) => new SystemServicesUtils(propertyHandler ?? PropertyHandler.getInstance());

		public virtual string getEndpointOutOfSystemConfiguration(string id, string type, string service)
		{
			if (string.IsNullOrWhiteSpace(id) || propertyHandler == null) return null;
			string endpoint = propertyHandler.getProperty("systemservices." + type + "." + id.Trim() + "." + service);
			return string.IsNullOrWhiteSpace(endpoint) ? null : endpoint.Trim();
		}

		/// <summary>The stand-in services run in this process: only an endpoint on this machine answers.</summary>
		internal static void connect(string endpoint, string what)
		{
			bool local = Uri.TryCreate(endpoint ?? "", UriKind.Absolute, out Uri uri)
				&& (uri.IsLoopback || string.Equals(uri.Host, System.Net.Dns.GetHostName(), StringComparison.OrdinalIgnoreCase));
			if (!local) throw new com.sun.xml.ws.client.ClientTransportException("No connection could be made with " + what + " at " + (endpoint ?? "(no endpoint)"));
		}
	}
}

namespace be.business.connector.projects.common.services.pcdh
{
	using be.ehealth.cyrevia.gfddpp.services.pcdh;

	public class PcdhServiceImpl : java.lang.Object
	{
		private static readonly PcdhServiceImpl instance = new PcdhServiceImpl();

		public static PcdhServiceImpl getInstance() => instance;

		public virtual SealedResponseType getData(SealedRequestType request) => global::stubs.servers.PcdhServer.getData(request);

		public virtual SealedResponseType getDataTypes(SealedRequestType request) => global::stubs.servers.PcdhServer.getDataTypes(request);

		public virtual SealedResponseType getPharmacyDetails(SealedRequestType request) => global::stubs.servers.PcdhServer.getPharmacyDetails(request);
	}
}

namespace be.business.connector.projects.common.services.tipsystem
{
	using be.business.connector.projects.common.utils;
	using be.ehealth.cyrevia.gfddpp.services.tipsystem;
	using Op = global::stubs.servers.TipServer.Op;

	/// <summary>Sends to the TIP that the routing parameters name (else tipsystem.id), through its configured endpoint.</summary>
	public class TipSystemServiceImpl : java.lang.Object
	{
		private static readonly TipSystemServiceImpl instance = new TipSystemServiceImpl();

		public static TipSystemServiceImpl getInstance() => instance;

		public virtual SimpleResponseType registerData(SealedMessageRequestType request) => global::stubs.servers.TipServer.handle(request, Op.Register, tip(request?.getRoutingParameters()));

		public virtual SimpleResponseType updateData(SealedMessageRequestType request) => global::stubs.servers.TipServer.handle(request, Op.Update, tip(request?.getRoutingParameters()));

		public virtual SimpleResponseType deleteData(SealedMessageRequestType request) => global::stubs.servers.TipServer.handle(request, Op.Revoke, tip(request?.getRoutingParameters()));

		public virtual RoutedSealedResponseType retrieveStatusMessages(RoutedSealedRequestType request) => global::stubs.servers.TipServer.retrieveStatusMessages(request, tip(request?.getRoutingParameters()));

		private static string tip(RoutingParametersType routing)
		{
			be.business.connector.core.utils.PropertyHandler ph = be.business.connector.core.utils.PropertyHandler.getInstance();
			string tipId = string.IsNullOrWhiteSpace(routing?.getTIPId()) ? ph?.getProperty("tipsystem.id") : routing.getTIPId().Trim();
			// Unlike a real web service client, which would send the request over the network to
			// the configured endpoint, this stub only checks that the endpoint names this machine
			// (otherwise it throws ClientTransportException) and then hands the request to the
			// in-process TipServer.
			SystemServicesUtils.connect(SystemServicesUtils.getInstance(ph).getEndpointOutOfSystemConfiguration(tipId, "TIP", "TIPService"), "TIP " + tipId);
			return tipId;
		}
	}
}
