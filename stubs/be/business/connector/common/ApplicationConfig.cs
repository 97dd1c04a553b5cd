// Stand-in for the connector's application configuration: loads and validates the properties, checks the session, stores keystore settings.
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using be.business.connector.core.exceptions;
using be.business.connector.core.technical.connector.utils;
using be.business.connector.core.utils;
using be.ehealth.technicalconnector.session;

namespace be.business.connector.common
{
	public class ApplicationConfig : java.lang.Object
	{
		private const string DEFAULTS = "default.properties";
		private static readonly ApplicationConfig instance = new ApplicationConfig();

		public static ApplicationConfig getInstance() => instance;

		/// <summary>Mock mode: the default properties shipped with the program (next to it, in its config folder, or in 002_ExecutorTool/config above it).</summary>
		public virtual void initialize()
		{
			string baseDir = System.AppDomain.CurrentDomain.BaseDirectory;
			List<string> candidates = new List<string> { Path.Combine(baseDir, DEFAULTS), Path.Combine(baseDir, "config", DEFAULTS) };
			foreach (string start in new[] { baseDir, Directory.GetCurrentDirectory() })
				for (DirectoryInfo d = new DirectoryInfo(start); d != null; d = d.Parent)
					candidates.Add(Path.Combine(d.FullName, "002_ExecutorTool", "config", DEFAULTS));
			load(candidates.Find(File.Exists) ?? DEFAULTS, null);
		}

		/// <summary>The configuration file, checked against the validation file (key = regular expression the value must match).</summary>
		public virtual void initialize(string configFile, string validationFile) => load(configFile, validationFile);

		private void load(string configFile, string validationFile)
		{
			foreach (string f in new[] { configFile, validationFile })
				if (f != null && !File.Exists(f)) throw new IntegrationModuleException(I18nHelper.getLabel("error.config.file", new object[] { f }));
			PropertyHandler handler = new PropertyHandler(PropertyHandler.load(configFile));
			if (validationFile != null)
				foreach (KeyValuePair<string, string> rule in PropertyHandler.load(validationFile))
				{
					if (rule.Key == PropertyHandler.CONFIG_DIR) continue;
					string value = handler.getProperty(rule.Key);
					if (value == null || !Regex.IsMatch(value, "^(?:" + rule.Value + ")$"))
						throw new IntegrationModuleException(I18nHelper.getLabel("error.config.validation", new object[] { rule.Key, value }));
				}
			PropertyHandler.current = handler;
		}

		internal void assertInitialized() => PropertyHandler.getInstance();

		public virtual void assertValidSession()
		{
			assertInitialized();
			if (!SessionValidator.isValidSession(Session.getInstance().getSession()))
				throw new IntegrationModuleException(I18nHelper.getLabel("error.session"));
		}

		/// <summary>The keystore sessions and sealing use from now on (opened, or made when the file is new, to check the password).</summary>
		public virtual void setSystemKeystoreProperties(string password, string file, string directory, string kboRiziv) =>
			storeKeystore("", password, file, directory, kboRiziv);

		/// <summary>The previous keystore, still used to unseal what was sealed for it.</summary>
		public virtual void setOldSystemKeystoreProperties(string password, string file, string directory, string kboRiziv) =>
			storeKeystore("OLD_", password, file, directory, kboRiziv);

		private void storeKeystore(string prefix, string password, string file, string directory, string kboRiziv)
		{
			assertInitialized();
			if (string.IsNullOrEmpty(password) || string.IsNullOrWhiteSpace(file) || string.IsNullOrWhiteSpace(directory) || string.IsNullOrWhiteSpace(kboRiziv))
				throw new IntegrationModuleException(I18nHelper.getLabel("error.keystore.incomplete"));
			directory = Path.GetFullPath(directory.Trim());
			KeyStore.open(Path.GetFullPath(Path.Combine(directory, file.Trim())), password);
			PropertyHandler handler = PropertyHandler.getInstance();
			handler.setProperty(prefix + "KEYSTORE_AUTH_P12_FOLDER", directory);
			handler.setProperty(prefix + "KEYSTORE_FILE", file.Trim());
			handler.setProperty(prefix + "KEYSTORE_PASSWORD", password);
			handler.setProperty(prefix + "KEYSTORE_RIZIV_KBO", kboRiziv.Trim());
		}
	}

	/// <summary>The requestor as the session's SAML assertion names it.</summary>
	public class StandaloneRequestorProvider : java.lang.Object
	{
		public static string getRequestorIdInformation() => Session.getInstance().getSession()?.getAttribute(Session.NIHII_PHARMACY);

		public static string getRequestorTypeInformation() => "pharmacy";
	}
}
