// Stand-in for the connector's property handler: Java .properties files read into a .NET dictionary.
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace be.business.connector.core.utils
{
	/// <summary>
	/// Holds the configuration in a locked dictionary filled by load, which parses the Java
	/// .properties format, and getters expand ${name} references against other keys, at most nine
	/// levels deep.
	/// </summary>
	public class PropertyHandler : java.lang.Object
	{
		/// <summary>Set by the loader to the folder of the loaded file; values may say ${config.dir}, ${data.dir}...</summary>
		internal const string CONFIG_DIR = "config.dir";
		internal static volatile PropertyHandler current;
		private readonly Dictionary<string, string> properties;

		internal PropertyHandler(Dictionary<string, string> properties) { this.properties = properties; }

		/// <summary>The configuration in use; before ApplicationConfig.initialize, the connector's "not initialised" error.</summary>
		public static PropertyHandler getInstance() =>
			current ?? throw new be.business.connector.core.exceptions.IntegrationModuleException(I18nHelper.getLabel("error.config.not.initialized"));

		public virtual string getProperty(string key) => getProperty(key, null);

		public virtual string getProperty(string key, string defaultValue)
		{
			lock (properties)
				return properties.TryGetValue(key, out string value) ? expand(value, 0) : defaultValue;
		}

		public virtual bool hasProperty(string key)
		{
			lock (properties) return properties.ContainsKey(key);
		}

		public virtual java.lang.Integer getIntegerProperty(string key) => java.lang.Integer.valueOf(java.lang.Integer.parseInt(getProperty(key)?.Trim()));

		public virtual java.util.Properties getPropertiesCopy()
		{
			java.util.Properties copy = new java.util.Properties();
			lock (properties)
				foreach (string key in properties.Keys) copy.setProperty(key, expand(properties[key], 0));
			return copy;
		}

		internal void setProperty(string key, string value)
		{
			lock (properties) properties[key] = value;
		}

		/// <summary>
		/// java.util.Properties leaves ${...} as written, but here a reference to a known key
		/// becomes that key's expanded value and an unknown one stays.
		/// </summary>
		private string expand(string value, int depth) => depth > 8 ? value : Regex.Replace(value, @"\$\{([^}]+)\}",
			m => properties.TryGetValue(m.Groups[1].Value, out string v) ? expand(v, depth + 1) : m.Value);

		/// <summary>Reads a Java .properties file (comments, continuations, escapes) and records its folder as config.dir.</summary>
		internal static Dictionary<string, string> load(string file)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();
			result[CONFIG_DIR] = Path.GetDirectoryName(Path.GetFullPath(file)).Replace('\\', '/');
			// The file is read as UTF-8, unlike java.util.Properties.load(InputStream), which
			// reads ISO-8859-1.
			string[] lines = File.ReadAllLines(file);
			for (int i = 0; i < lines.Length; i++)
			{
				string line = lines[i].TrimStart();
				if (line.Length == 0 || line[0] == '#' || line[0] == '!') continue;
				while (endsWithContinuation(line) && i + 1 < lines.Length)
					line = line.Substring(0, line.Length - 1) + lines[++i].TrimStart();
				int k = 0;
				while (k < line.Length && !"=: \t\f".Contains(line[k].ToString())) k += line[k] == '\\' ? 2 : 1;
				string key = unescape(line.Substring(0, System.Math.Min(k, line.Length)));
				int v = k;
				while (v < line.Length && (line[v] == ' ' || line[v] == '\t' || line[v] == '\f')) v++;
				if (v < line.Length && (line[v] == '=' || line[v] == ':')) v++;
				while (v < line.Length && (line[v] == ' ' || line[v] == '\t' || line[v] == '\f')) v++;
				result[key] = unescape(v < line.Length ? line.Substring(v) : "");
			}
			return result;
		}

		private static bool endsWithContinuation(string line)
		{
			int n = 0;
			for (int i = line.Length - 1; i >= 0 && line[i] == '\\'; i--) n++;
			return n % 2 == 1;
		}

		private static string unescape(string s)
		{
			StringBuilder sb = new StringBuilder();
			for (int i = 0; i < s.Length; i++)
			{
				char c = s[i];
				if (c != '\\' || i + 1 == s.Length) { sb.Append(c); continue; }
				c = s[++i];
				if (c == 'u' && i + 4 < s.Length) { sb.Append((char)System.Convert.ToInt32(s.Substring(i + 1, 4), 16)); i += 4; }
				else sb.Append(c == 't' ? '\t' : c == 'n' ? '\n' : c == 'r' ? '\r' : c == 'f' ? '\f' : c);
			}
			return sb.ToString();
		}
	}
}
