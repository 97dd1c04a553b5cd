// Stand-in for the GFDDPP common library's JAXB context holder: one reflection XML binder over Java beans.
// XML format (hand-written sample data follows it too):
// - root element: the object's class simple name, first letter lower-cased (singleMessage, storeDataEntriesRequest);
//   its name is not checked on reading, the class the caller gives is read (or the one its type attribute names).
// - each bean property (getX/isX with a setX, or a getX returning a java.util.List or Map) is a child element named
//   like the property with a lower-case first letter (getSGUID -> sGUID), base class first; null values are left out.
// - a List property is its element repeated once per item; a Map is <x><entry key="k">value</entry>...</x>.
// - type="SimpleClassName" (the full .NET name where the simple one is ambiguous, "string" for text) names the concrete
//   class of a bean wherever it differs from the declared one (abstract, interface, Object, raw List item); a list item
//   without it is a string unless the list's item class is known.
// - values: enums by constant name; XMLGregorianCalendar in its xs:dateTime form (2024-05-01T10:15:30.000+02:00, or a date
//   alone: 2024-05-01), Calendar and Date as ISO 8601 likewise (a date alone is midnight local time); byte[] as base64;
//   booleans true/false; numbers invariant; other value classes by toString and their valueOf/parse/fromValue or
//   string constructor. Unknown elements are ignored.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using be.cyrevia.gfddpp.common.exceptions;
using be.cyrevia.gfddpp.common.status;
using Class = java.lang.Class;

namespace be.cyrevia.gfddpp.common.utils
{
	public class JaxContextCentralizer : java.lang.Object
	{
		private static readonly JaxContextCentralizer instance = new JaxContextCentralizer();
		public static JaxContextCentralizer getInstance() => instance;

		public void addContext(Class c) => addContext(c.NetType);
		public void addContext(Type t) => Binder.Index(t.Assembly);

		public string toXml(Class c, object o) => toXml(c?.NetType, o);
		public string toXml(Type t, object o)
		{
			try
			{
				if (o == null) throw new ArgumentNullException(nameof(o), "nothing to write");
				return Binder.Write(t, o).ToString();
			}
			catch (Exception e) { throw new GFDDPPException(StatusCode.TECHNICAL_MARSHALLING, e, t?.Name, Binder.Reason(e)); }
		}

		public object toObject(Class c, string xml) => toObject(c?.NetType, xml);
		public object toObject(Class c, byte[] xml) => toObject(c?.NetType, xml);
		public object toObject(Type t, string xml) => Read(t, () => XDocument.Parse((xml ?? "").Trim().TrimStart('\uFEFF')));
		/// <summary>
		/// The bytes are decoded as UTF-8 unless a byte order mark names another Unicode encoding,
		/// so an encoding given in the XML declaration is not followed. An XML parser reading a
		/// byte stream follows that declaration.
		/// </summary>
		public object toObject(Type t, byte[] xml) => toObject(t, new StreamReader(new MemoryStream(xml ?? new byte[0]), System.Text.Encoding.UTF8, true).ReadToEnd());

		private static object Read(Type t, Func<XDocument> parse)
		{
			try { return Binder.Read(parse().Root, t, null); }
			catch (Exception e) { throw new GFDDPPException(StatusCode.TECHNICAL_UNMARSHALLING, e, t?.Name, Binder.Reason(e)); }
		}
	}

	// The list item class of a java.util.List property, for beans whose getter says it.
	[AttributeUsage(AttributeTargets.Method)]
	internal sealed class ItemAttribute : Attribute
	{
		internal readonly Type Type;
		public ItemAttribute(Type type) { Type = type; }
	}

	internal static class Jx
	{
		internal static T Of<T>(T[] values, string name) where T : java.lang.Enum
		{
			if (name == null) throw new java.lang.NullPointerException("Name is null");
			foreach (T v in values) if (v.name() == name) return v;
			throw new java.lang.IllegalArgumentException("No enum constant " + typeof(T).FullName + "." + name);
		}

		internal static IEnumerable<object> Items(java.util.List l)
		{
			for (int i = 0; l != null && i < l.size(); i++) yield return l.get(i);
		}

		internal static string Str(object o) => o is java.util.List l ? "[" + string.Join(", ", Items(l).Select(Str)) + "]" : Convert.ToString(o, CultureInfo.InvariantCulture);
	}

	internal static class Binder
	{
		private sealed class Prop
		{
			internal string Name; internal MethodInfo G, S; internal Type Item; internal int Kind; // 0 single, 1 list, 2 map
			internal Type Type => G.ReturnType;
		}

		private static readonly ConcurrentDictionary<Type, List<Prop>> props = new ConcurrentDictionary<Type, List<Prop>>();
		private static readonly Dictionary<string, List<Type>> index = new Dictionary<string, List<Type>>();
		private static readonly HashSet<Assembly> indexed = new HashSet<Assembly>(), seen = new HashSet<Assembly>();
		private static readonly string stubs = typeof(Binder).Assembly.GetName().Name;

		internal static string Reason(Exception e)
		{
			while (e is TargetInvocationException && e.InnerException != null) e = e.InnerException;
			return e.Message;
		}

		// Writing.
		internal static XElement Write(Type declared, object o)
		{
			Type t = o.GetType();
			Index(t.Assembly);
			XElement e = new XElement(Lower(t.Name));
			if (declared != null && declared != t) e.SetAttributeValue("type", TypeName(t, declared, null));
			Fill(e, o, t);
			return e;
		}

		private static XElement Element(string name, object v, Type declared, Type owner)
		{
			Type t = v.GetType();
			XElement e = new XElement(name);
			bool implied = IsText(declared) ? t == typeof(string) : t == declared || (IsValue(t) && declared.IsAssignableFrom(t));
			if (!implied) e.SetAttributeValue("type", TypeName(t, declared, owner));
			Fill(e, v, t);
			return e;
		}

		private static void Fill(XElement e, object o, Type t)
		{
			if (IsValue(t)) { e.Value = Text(o); return; }
			foreach (Prop p in Props(t))
			{
				object v = p.G.Invoke(o, null);
				if (v == null) continue;
				if (p.Kind == 1)
					foreach (object item in Jx.Items((java.util.List)v)) { if (item != null) e.Add(Element(p.Name, item, p.Item, t)); }
				else if (p.Kind == 2)
				{
					java.util.Map m = (java.util.Map)v;
					XElement me = new XElement(p.Name);
					java.util.Iterator keys = m.keySet().iterator();
					while (keys.hasNext())
					{
						object k = keys.next(), kv = m.get(k);
						if (kv == null) continue;
						XElement entry = Element("entry", kv, null, t);
						entry.SetAttributeValue("key", Text(k));
						me.Add(entry);
					}
					if (me.HasElements) e.Add(me);
				}
				else e.Add(Element(p.Name, v, p.Type, t));
			}
		}

		private static string Text(object v)
		{
			switch (v)
			{
				case string s: return s;
				case bool b: return b ? "true" : "false";
				case byte[] bytes: return Convert.ToBase64String(bytes);
				case java.lang.Enum en: return en.name();
				// A Calendar is written at the machine's local offset, and read back as a
				// GregorianCalendar in the default time zone, so only its instant survives a round
				// trip. JAXB instead writes a Calendar with its own time zone and keeps the parsed
				// offset when reading.
				case java.util.Calendar c: return Iso(c.getTimeInMillis());
				case java.util.Date d: return Iso(d.getTime());
				case javax.xml.datatype.XMLGregorianCalendar x: return x.toXMLFormat();
				case IFormattable f: return f.ToString(null, CultureInfo.InvariantCulture);
				default: return v.ToString();
			}
		}

		private static string Iso(long ms) => DateTimeOffset.FromUnixTimeMilliseconds(ms).ToLocalTime().ToString("yyyy-MM-dd'T'HH:mm:ss.fffzzz", CultureInfo.InvariantCulture);

		// Reading.
		internal static object Read(XElement e, Type declared, Type owner)
		{
			XAttribute ta = e.Attributes().FirstOrDefault(a => a.Name.LocalName == "type");
			Type t = ta != null ? Resolve(ta.Value.Trim().Split(':').Last(), declared, owner) : IsText(declared) ? typeof(string) : declared;
			if (IsValue(t)) return Parse(t, e.Value);
			if (t.IsAbstract || t.IsInterface) throw new InvalidOperationException("<" + e.Name.LocalName + "> needs a type attribute: " + t.Name + " is abstract");
			object o = Activator.CreateInstance(t, true);
			List<Prop> ps = Props(t);
			foreach (XElement c in e.Elements())
			{
				Prop p = ps.FirstOrDefault(x => x.Name == c.Name.LocalName) ?? ps.FirstOrDefault(x => string.Equals(x.Name, c.Name.LocalName, StringComparison.OrdinalIgnoreCase));
				if (p == null) continue;
				if (p.Kind == 0) { p.S.Invoke(o, new[] { Read(c, p.Type, t) }); continue; }
				object coll = p.G.Invoke(o, null);
				if (coll == null)
				{
					coll = p.Kind == 1 ? (object)new java.util.ArrayList() : new java.util.HashMap();
					p.S.Invoke(o, new[] { coll });
				}
				if (p.Kind == 1) ((java.util.List)coll).add(Read(c, p.Item, t));
				else
					foreach (XElement entry in c.Elements())
						((java.util.Map)coll).put((string)entry.Attribute("key") ?? "", Read(entry, null, t));
			}
			return o;
		}

		private static object Parse(Type t, string s)
		{
			if (t == typeof(string)) return s;
			s = s.Trim();
			if (t == typeof(bool)) return s == "true" || s == "1";
			if (t.IsPrimitive || t == typeof(decimal)) return Convert.ChangeType(s, t, CultureInfo.InvariantCulture);
			if (t == typeof(byte[])) return Convert.FromBase64String(s);
			if (t.IsEnum) return Enum.Parse(t, s);
			if (typeof(java.lang.Enum).IsAssignableFrom(t)) return java.lang.Enum.valueOf(Class.forType(t), s);
			if (typeof(java.util.Date).IsAssignableFrom(t)) return new java.util.Date(Millis(s));
			if (typeof(javax.xml.datatype.XMLGregorianCalendar).IsAssignableFrom(t)) return javax.xml.datatype.DatatypeFactory.newInstance().newXMLGregorianCalendar(s);
			if (typeof(java.util.Calendar).IsAssignableFrom(t))
			{
				java.util.GregorianCalendar g = new java.util.GregorianCalendar();
				g.setTimeInMillis(Millis(s));
				return g;
			}
			foreach (MethodInfo m in Parsers(t))
			{
				Type pt = m.GetParameters()[0].ParameterType;
				return m.Invoke(null, new[] { pt == typeof(string) ? s : pt == typeof(bool) ? Parse(pt, s) : Convert.ChangeType(s, pt, CultureInfo.InvariantCulture) });
			}
			ConstructorInfo ctor = t.GetConstructor(new[] { typeof(string) }) ?? t.GetConstructor(new[] { typeof(object) });
			if (ctor == null) throw new InvalidOperationException("no way to read " + t.Name + " from text");
			return ctor.Invoke(new object[] { s });
		}

		private static long Millis(string s) => DateTimeOffset.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal).ToUnixTimeMilliseconds();

		// What is written as text: strings, primitives, byte[], enums, dates, and classes without bean properties that can be parsed.
		private static bool IsValue(Type t) =>
			t == typeof(string) || t.IsPrimitive || t == typeof(decimal) || t == typeof(byte[]) || t.IsEnum
			|| typeof(java.lang.Enum).IsAssignableFrom(t) || typeof(java.util.Date).IsAssignableFrom(t) || typeof(java.util.Calendar).IsAssignableFrom(t)
			|| typeof(javax.xml.datatype.XMLGregorianCalendar).IsAssignableFrom(t)
			|| (Props(t).Count == 0 && (Parsers(t).Any() || t.GetConstructor(new[] { typeof(string) }) != null));

		private static bool IsText(Type declared) => declared == null || declared == typeof(object) || declared == typeof(java.lang.Object);

		private static IEnumerable<MethodInfo> Parsers(Type t) => t.GetMethods(BindingFlags.Public | BindingFlags.Static)
			.Where(m => (m.Name == "valueOf" || m.Name == "parse" || m.Name == "fromValue") && t.IsAssignableFrom(m.ReturnType) && m.GetParameters().Length == 1
				&& (m.GetParameters()[0].ParameterType == typeof(string) || m.GetParameters()[0].ParameterType.IsPrimitive))
			.OrderBy(m => m.GetParameters()[0].ParameterType == typeof(string) ? 0 : 1);

		private static List<Prop> Props(Type t) => props.GetOrAdd(t, Scan);

		private static List<Prop> Scan(Type t)
		{
			List<Prop> list = new List<Prop>();
			if (t.IsPrimitive || t.IsArray || t == typeof(string)) return list;
			IEnumerable<MethodInfo> getters = t.GetMethods(BindingFlags.Public | BindingFlags.Instance)
				.Where(m => m.GetParameters().Length == 0 && m.ReturnType != typeof(void) && !m.IsGenericMethod)
				.Select(m => new { m, b = m.GetBaseDefinition() })
				.Where(x => x.b.DeclaringType.Namespace != "java.lang" && x.b.DeclaringType.Namespace != "System")
				.OrderBy(x => Depth(x.b.DeclaringType)).ThenBy(x => x.b.MetadataToken).Select(x => x.m);
			foreach (MethodInfo g in getters)
			{
				string n = g.Name.Length > 3 && g.Name.StartsWith("get") ? g.Name.Substring(3)
					: g.Name.Length > 2 && g.Name.StartsWith("is") && g.ReturnType == typeof(bool) ? g.Name.Substring(2) : null;
				if (n == null || list.Any(p => p.Name == Lower(n))) continue;
				MethodInfo s = t.GetMethod("set" + n, BindingFlags.Public | BindingFlags.Instance, null, new[] { g.ReturnType }, null);
				int kind = typeof(java.util.List).IsAssignableFrom(g.ReturnType) ? 1 : typeof(java.util.Map).IsAssignableFrom(g.ReturnType) ? 2 : 0;
				if (s == null && kind == 0) continue;
				list.Add(new Prop { Name = Lower(n), G = g, S = s, Kind = kind, Item = kind == 1 ? ItemType(g) : null });
			}
			return list;
		}

		private static int Depth(Type t) { int d = 0; for (; t != null; t = t.BaseType) d++; return d; }

		private static string Lower(string n) => char.ToLowerInvariant(n[0]) + n.Substring(1);

		// The item class from [Item], or from the IKVM generic signature (java/util/List<Lx/y/Z;>) the getter carries.
		private static Type ItemType(MethodInfo g)
		{
			ItemAttribute a = g.GetCustomAttribute<ItemAttribute>();
			if (a != null) return a.Type;
			foreach (CustomAttributeData d in g.GetCustomAttributesData())
			{
				if (d.AttributeType.Name != "SignatureAttribute" || d.ConstructorArguments.Count == 0) continue;
				Match m = Regex.Match(d.ConstructorArguments[0].Value as string ?? "", "<L([^;<>]+);>");
				if (m.Success) return m.Groups[1].Value == "java/lang/String" ? typeof(string) : Find(m.Groups[1].Value.Replace('/', '.').Replace('$', '+'));
			}
			return null;
		}

		// Type names.
		private static string TypeName(Type t, Type declared, Type owner)
		{
			if (t == typeof(string)) return "string";
			try { if (Resolve(t.Name, declared, owner) == t) return t.Name; } catch (InvalidOperationException) { }
			return t.FullName;
		}

		private static Type Resolve(string name, Type declared, Type owner)
		{
			if (name == "string" || name == "String" || name == "java.lang.String") return typeof(string);
			if (name.Contains(".")) return Find(name) ?? throw new InvalidOperationException("unknown type " + name);
			IndexLoaded();
			List<Type> fit = Candidates(name).Where(c => IsText(declared) || declared.IsAssignableFrom(c)).ToList();
			if (fit.Count > 1) fit = fit.Where(c => c.Namespace == (owner ?? declared)?.Namespace).ToList();
			if (fit.Count == 1) return fit[0];
			throw new InvalidOperationException((fit.Count == 0 ? "unknown type " : "ambiguous type ") + name + (declared != null ? " for " + declared.Name : ""));
		}

		private static List<Type> Candidates(string name)
		{
			lock (index) return index.TryGetValue(name, out List<Type> l) ? new List<Type>(l) : new List<Type>();
		}

		private static Type Find(string fullName)
		{
			IndexLoaded();
			lock (index) return indexed.Select(a => a.GetType(fullName)).FirstOrDefault(x => x != null);
		}

		// Every loaded assembly that is the stubs or uses them.
		private static void IndexLoaded()
		{
			foreach (Assembly a in AppDomain.CurrentDomain.GetAssemblies())
			{
				lock (index) if (!seen.Add(a)) continue;
				if (a.GetName().Name == stubs || a.GetReferencedAssemblies().Any(r => r.Name == stubs)) Index(a);
			}
		}

		internal static void Index(Assembly a)
		{
			lock (index)
			{
				if (!indexed.Add(a)) return;
				Type[] types;
				try { types = a.GetTypes(); } catch (ReflectionTypeLoadException e) { types = e.Types.Where(x => x != null).ToArray(); }
				foreach (Type t in types)
				{
					if (t.Name.Contains("<")) continue;
					if (!index.TryGetValue(t.Name, out List<Type> l)) index[t.Name] = l = new List<Type>();
					l.Add(t);
				}
			}
		}
	}
}
