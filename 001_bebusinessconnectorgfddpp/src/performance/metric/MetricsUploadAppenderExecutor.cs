/*
 * Sends compressed performance metrics to the PCDH service, but only when a valid session exists.
 * When selection is enabled, it also sends them only for users whose NIHII ends with a configured
 * group suffix. uploadFile is the entry point. It resolves the NIHII from the session's SAML
 * assertion, falling back to the "metrics.select.nihii" property, and then applies the group
 * filter. uploadeMetrics builds the request with the inherited buildPCDHRequest and passes it to
 * the PcdhServiceImpl singleton.
 */
using System;
using be.business.connector.common.performance.metric;
using be.business.connector.core.utils;
using be.business.connector.projects.common.services.pcdh;
using be.ehealth.apb.gfddpp.services.pcdh;
using be.ehealth.technicalconnector.session;
using ikvm.@internal;
using org.apache.log4j;

namespace be.business.connector.gfddpp.performance.metric
{
	public class MetricsUploadAppenderExecutor : MetricsUploadAppenderCommon
	{
		/// <summary>
		/// The success message is logged only after uploadPerformanceMetric returns, so an
		/// exception from the service reaches uploadFile's caller without being logged here.
		/// </summary>
		private void uploadeMetrics(byte[] metrics)
		{
			UploadPerformanceMetricRequestType value = this.buildPCDHRequest(metrics);
			PcdhServiceImpl.getInstance().uploadPerformanceMetric(value);
			Category log = MetricsUploadAppenderExecutor.LOG;
			object p = "Performance metric send!!!!!";
			log.info(p);
		}

		static MetricsUploadAppenderExecutor()
		{
			MetricsUploadAppenderExecutor.LOG = Logger.getLogger(ClassLiteral<MetricsUploadAppenderExecutor>.Value);
		}

		public MetricsUploadAppenderExecutor()
		{
		}

		public override void uploadFile(byte[] compressed)
		{
			// Without a valid session the metrics are not sent, and nothing is retried from this
			// method.
			if (!Session.getInstance().hasValidSession())
			{
				Category log = MetricsUploadAppenderExecutor.LOG;
				object p = "No session  available for the metrics upload";
				log.info(p);
				return;
			}
			be.apb.gfddpp.helper.PropertyHandler instance = be.apb.gfddpp.helper.PropertyHandler.getInstance();
			string value;
			try
			{
				// Any failure while reading the session token or extracting the NIHII is caught
				// here and replaced by the configured property value.
				value = STSHelper.getNihii(Session.getInstance().getSession().getSAMLToken().getAssertion());
			}
			catch (Exception ex)
			{
				Category log2 = MetricsUploadAppenderExecutor.LOG;
				object p2 = "Nihii in session not found: ";
				log2.warn(p2, ex);
				value = instance.getProperty("metrics.select.nihii");
				Category log3 = MetricsUploadAppenderExecutor.LOG;
				object p4 = "NIHII found in proerperty file is [" + value + "]";
				log3.debug(p4);
			}
			// The flag defaults to "false", and parseBoolean is true only for "true" in any letter
			// case. For example, "TRUE" enables the filter and "yes" leaves it disabled.
			int num = java.lang.Boolean.parseBoolean(instance.getProperty("metrics.select.nihii.enable", "false")) ? 1 : 0;
			string property = instance.getProperty("metrics.select.nihii.group");
			if (num != 0)
			{
				// This is an ordinal suffix match. For example, with NIHII "12345678", group "78"
				// uploads and group "79" skips.
				if (value.EndsWith(property, StringComparison.Ordinal))
				{
					this.uploadeMetrics(compressed);
					return;
				}
				Category log4 = MetricsUploadAppenderExecutor.LOG;
				object p5 = "User does not blong to the selected group. No metrics will be uploaded.";
				log4.debug(p5);
				return;
			}
			else
			{
				this.uploadeMetrics(compressed);
			}
		}

		/// <summary>
		/// The new modifier hides a base member of the same name.
		/// </summary>
		public new const string PROP_WSDL_EHEALTH_PCDH = "wsdl.ehealth.pcdh";

		private static Logger LOG;
	}
}
