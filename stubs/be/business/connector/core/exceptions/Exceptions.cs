// Stand-in for the connector core exceptions: the checked and unchecked errors every module throws.
namespace be.business.connector.core.exceptions
{
	public class IntegrationModuleException : java.lang.Exception
	{
		public IntegrationModuleException(string message) : base(message) { }
		public IntegrationModuleException(string message, System.Exception cause) : base(message, cause) { }
		public IntegrationModuleException(System.Exception cause) : base(cause) { }

		/// <summary>Two-letter language of the user, as the status messages label their texts.</summary>
		public static string getUserLocale() => System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName;
	}

	public class IntegrationModuleRuntimeException : java.lang.RuntimeException
	{
		public IntegrationModuleRuntimeException(System.Exception cause) : base(cause) { }
	}
}
