// Stand-in for Apache commons-lang (2 and 3), commons-collections, commons-io and commons-codec: the helpers the library calls, over .NET strings, files and Base64.
using System;

namespace org.apache.commons.lang
{
	public static class StringUtils
	{
		public static bool isEmpty(string str) => string.IsNullOrEmpty(str);
		public static bool isBlank(string str)
		{
			// char.IsWhiteSpace treats no-break spaces such as U+00A0 as blank here, while
			// commons-lang's Character.isWhitespace does not.
			if (str != null) foreach (char c in str) if (!char.IsWhiteSpace(c)) return false;
			return true;
		}
		public static bool isNotBlank(string str) => !isBlank(str);
		public static string defaultIfBlank(string str, string defaultStr) => isBlank(str) ? defaultStr : str;
		public static bool equals(string str1, string str2) => str1 == str2;
		public static bool contains(string str, string searchStr) => str != null && searchStr != null && str.IndexOf(searchStr, StringComparison.Ordinal) >= 0;
	}
}

namespace org.apache.commons.lang3
{
	public static class StringUtils
	{
		private static string text(java.lang.CharSequence cs) => cs.ToObject()?.ToString();
		public static bool isBlank(java.lang.CharSequence cs) => lang.StringUtils.isBlank(text(cs));
		public static bool isNotBlank(java.lang.CharSequence cs) => !isBlank(cs);
		public static bool endsWith(java.lang.CharSequence str, java.lang.CharSequence suffix)
		{
			string s = text(str), x = text(suffix);
			return s == null || x == null ? s == x : s.EndsWith(x, StringComparison.Ordinal);
		}
		public static string remove(string str, string remove) => string.IsNullOrEmpty(str) || string.IsNullOrEmpty(remove) ? str : str.Replace(remove, "");
	}

	public static class EnumUtils
	{
		public static bool isValidEnum(java.lang.Class enumClass, string enumName)
		{
			if (enumName == null) return false;
			try { java.lang.Enum.valueOf(enumClass, enumName); return true; }
			catch (java.lang.IllegalArgumentException) { return false; }
		}

		public static java.util.List getEnumList(java.lang.Class enumClass)
		{
			var list = new java.util.ArrayList();
			foreach (java.lang.Enum e in java.lang.Enum.Constants(enumClass.NetType)) list.add(e);
			return list;
		}
	}

	public static class ArrayUtils
	{
		public static bool isEmpty(object[] array) => array == null || array.Length == 0;
	}
}

namespace org.apache.commons.collections
{
	public static class CollectionUtils
	{
		public static bool isEmpty(java.util.Collection coll) => coll == null || coll.isEmpty();
		public static bool isNotEmpty(java.util.Collection coll) => !isEmpty(coll);
	}
}

namespace org.apache.commons.io
{
	public static class FileUtils
	{
		public static void moveFile(java.io.File srcFile, java.io.File destFile)
		{
			string src = srcFile.getAbsolutePath(), dest = destFile.getAbsolutePath();
			if (!System.IO.File.Exists(src)) throw new java.io.IOException("Source '" + src + "' does not exist");
			if (System.IO.File.Exists(dest) || System.IO.Directory.Exists(dest)) throw new java.io.IOException("Destination '" + dest + "' already exists");
			io(() => { System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(dest)); System.IO.File.Move(src, dest); });
		}

		public static void writeByteArrayToFile(java.io.File file, byte[] data)
		{
			string path = file.getAbsolutePath();
			io(() => { System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path)); System.IO.File.WriteAllBytes(path, data); });
		}

		private static void io(Action action)
		{
			try { action(); }
			catch (Exception e) when (e is System.IO.IOException || e is UnauthorizedAccessException) { throw new java.io.IOException(e.Message); }
		}
	}

	/// <summary>Charset names, as the library hands them to the String helpers.</summary>
	public static class Charsets
	{
		/// <summary>
		/// This is a plain name string here, where commons-io's Charsets.UTF_8 is a Charset object.
		/// </summary>
		public static readonly string UTF_8 = "UTF-8";
	}

	public static class IOUtils
	{
		public static void closeQuietly(java.io.InputStream input)
		{
			try { input?.close(); }
			catch (java.io.IOException) { }
		}
	}
}

namespace org.apache.commons.codec.binary
{
	public static class Base64
	{
		/// <summary>
		/// A null array throws ArgumentNullException here, whereas commons-codec returns null for
		/// it.
		/// </summary>
		public static byte[] encodeBase64(byte[] binaryData) => System.Text.Encoding.ASCII.GetBytes(Convert.ToBase64String(binaryData));
	}
}
