using System.IO;
using System.Reflection;
using be.business.connector.common;
using be.business.connector.gfddpp.domain.medicationscheme.protocol;
using be.business.connector.gfddpp.tipsystem;
using be.business.connector.gfddpp.tipsystem.mock;
using org.apache.log4j;
using org.perf4j.aop;
using Xunit;

namespace Gfddpp.Tests
{
	public class AspectTests
	{
		// Registering medication scheme entries in mock mode: the call goes through its around-closure and the timing aspect into the
		// woven body, returns the body's answer and logs a timing line with the method's [Profiled] tag.
		[Fact]
		public void ModuleCallIsTimedUnderItsProfiledTag()
		{
			ApplicationConfig.getInstance().initialize();
			Profiled profiled = typeof(TIPSystemIntegrationModuleImpl).GetMethod("registerMedicationSchemeEntries")
				.GetCustomAttribute<ProfiledAttribute>();
			var log = new StringWriter();
			Logger.Writer = log;
			try
			{
				StoreDataEntriesResponse response = new TIPSystemIntegrationModuleMock().registerMedicationSchemeEntries(new StoreDataEntriesRequest());
				Assert.NotNull(response);
			}
			finally
			{
				Logger.Writer = null;
			}
			Assert.Contains("tag[" + profiled.tag() + (profiled.logFailuresSeparately() ? ".success]" : "]"), log.ToString());
		}
	}
}
