// Stand-in for the Java class library: java.lang strings, boxed values, Enum, System and Thread over .NET.
using System;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace java.lang
{
    public partial interface Runnable { void run(); }

    public partial interface Iterable { java.util.Iterator iterator(); }

    // IKVM ghost interface: a struct wrapping any CharSequence (string, StringBuilder, ...).
    public partial struct CharSequence
    {
        public partial interface __Interface { }

        private object __ref;

        public static CharSequence Cast(object o)
        {
            if (o != null && !(o is string) && !(o is __Interface)) throw new ClassCastException(o.GetType().FullName);
            return new CharSequence { __ref = o };
        }

        public object ToObject() => __ref;

        public static implicit operator CharSequence(string s) => new CharSequence { __ref = s };

        public override string ToString() => __ref?.ToString();
    }

    public static partial class Math
    {
        public static int min(int a, int b) => a <= b ? a : b;
    }

    // java.lang.String methods for System.String receivers, as IKVM exposes them.
    public sealed partial class String
    {
        private String() { }

        internal static Encoding Charset(string name)
        {
            try { return Encoding.GetEncoding(name); }
            catch (ArgumentException) { throw new java.io.UnsupportedEncodingException(name); }
        }

        /// <summary>
        /// This always uses UTF-8, where Java's new String(bytes) and getBytes() use the platform
        /// default charset; the overloads with a charset name behave like Java's.
        /// </summary>
        public static string newhelper(byte[] bytes) => Encoding.UTF8.GetString(bytes);
        public static string newhelper(byte[] bytes, string charsetName) => Charset(charsetName).GetString(bytes);
        public static byte[] instancehelper_getBytes(string s) => Encoding.UTF8.GetBytes(s);
        public static byte[] instancehelper_getBytes(string s, string charsetName) => Charset(charsetName).GetBytes(s);
        public static bool instancehelper_equals(string s, object o) => o is string t && string.Equals(s, t, StringComparison.Ordinal);
        public static int instancehelper_hashCode(string s) { int h = 0; foreach (char c in s) h = 31 * h + c; return h; }
        public static int instancehelper_compareTo(string s, string other) => string.CompareOrdinal(s, other);
        public static string instancehelper_substring(string s, int begin) => s.Substring(begin);
        /// <summary>
        /// An out-of-range index throws .NET's ArgumentOutOfRangeException here, not Java's
        /// StringIndexOutOfBoundsException.
        /// </summary>
        public static string instancehelper_substring(string s, int begin, int end) => s.Substring(begin, end - begin);
        public static int instancehelper_lastIndexOf(string s, string str) => s.LastIndexOf(str, StringComparison.Ordinal);
        public static bool instancehelper_contains(string s, CharSequence cs) => s.IndexOf(cs.ToString(), StringComparison.Ordinal) >= 0;
        public static string instancehelper_toLowerCase(string s) => s.ToLowerInvariant();
        public static string instancehelper_toUpperCase(string s) => s.ToUpperInvariant();
        /// <summary>
        /// Java's trim removes every char up to and including space; this stub removes only these
        /// seven, so other control chars stay.
        /// </summary>
        public static string instancehelper_trim(string s) => s.Trim('\0', '\t', '\n', '\v', '\f', '\r', ' ');

        public static string[] instancehelper_split(string s, string regex)
        {
            string[] parts = Regex.Split(s, regex, RegexOptions.CultureInvariant);
            int n = parts.Length;
            while (n > 0 && parts[n - 1].Length == 0) n--;
            if (n == 0) return s.Length == 0 ? new[] { "" } : new string[0];
            Array.Resize(ref parts, n);
            return parts;
        }

        // Java's Formatter syntax for the conversions used here: %s, %d, %n and %%.
        public static string format(string fmt, params object[] args)
        {
            int next = 0;
            // Only %s, %d, %n and %% are replaced; any other specifier, such as %5d, is left as
            // written. %d formats any argument through valueOf, where Java throws
            // IllegalFormatConversionException for a non-integer. Too few arguments give .NET's
            // IndexOutOfRangeException, not MissingFormatArgumentException.
            return Regex.Replace(fmt, "%([sdn%])", m =>
                m.Groups[1].Value == "%" ? "%" : m.Groups[1].Value == "n" ? Environment.NewLine : valueOf(args[next++]));
        }

        public static string valueOf(object o) => o == null ? "null" : Object.instancehelper_toString(o);
    }

    public sealed partial class StringBuilder : Object, CharSequence.__Interface
    {
        private readonly global::System.Text.StringBuilder sb;

        public StringBuilder() { sb = new global::System.Text.StringBuilder(); }
        public StringBuilder(int capacity) { sb = new global::System.Text.StringBuilder(capacity); }
        public StringBuilder(string str) { sb = new global::System.Text.StringBuilder(str); }

        public StringBuilder append(string s) { sb.Append(s ?? "null"); return this; }
        public StringBuilder append(object o) { sb.Append(String.valueOf(o)); return this; }
        public StringBuilder append(int i) { sb.Append(i.ToString(CultureInfo.InvariantCulture)); return this; }
        public StringBuilder append(long l) { sb.Append(l.ToString(CultureInfo.InvariantCulture)); return this; }
        public StringBuilder append(char c) { sb.Append(c); return this; }
        public StringBuilder append(bool b) { sb.Append(b ? "true" : "false"); return this; }
        public override string toString() => sb.ToString();
    }

    public sealed partial class Integer : Object, java.io.Serializable.__Interface
    {
        private readonly int value;

        public Integer(int value) { this.value = value; }

        /// <summary>
        /// Java returns cached instances for -128 to 127, but this stub always allocates a new
        /// Integer, so reference comparison of two equal small values gives false here.
        /// </summary>
        public static Integer valueOf(int i) => new Integer(i);
        public static string toString(int i) => i.ToString(CultureInfo.InvariantCulture);
        public static int parseInt(string s) => Parse(s, s, 10);

        public static Integer decode(string s)
        {
            if (s == null) throw new NullPointerException();
            string t = s; string sign = ""; int radix = 10;
            if (t.StartsWith("-") || t.StartsWith("+")) { sign = t.Substring(0, 1); t = t.Substring(1); }
            if (t.StartsWith("0x") || t.StartsWith("0X")) { radix = 16; t = t.Substring(2); }
            else if (t.StartsWith("#")) { radix = 16; t = t.Substring(1); }
            else if (t.StartsWith("0") && t.Length > 1) { radix = 8; t = t.Substring(1); }
            if (t.StartsWith("-") || t.StartsWith("+")) throw new NumberFormatException("Sign character in wrong position: " + s);
            return new Integer(Parse(sign + t, s, radix));
        }

        // Java's strict parsing: optional sign, then digits of the radix only.
        private static int Parse(string s, string input, int radix)
        {
            if (s == null) throw new NumberFormatException("null");
            int i = s.Length > 0 && (s[0] == '-' || s[0] == '+') ? 1 : 0;
            long v = 0;
            for (int k = i; k < s.Length; k++)
            {
                char c = char.ToLowerInvariant(s[k]);
                // Only ASCII digits and letters count here, where Java's Character.digit also
                // accepts other Unicode digits; a non-digit maps to 99, which is above any radix
                // and makes the parse fail.
                int d = c >= '0' && c <= '9' ? c - '0' : c >= 'a' && c <= 'z' ? c - 'a' + 10 : 99;
                if (d >= radix || v > int.MaxValue + 1L) { i = s.Length; break; }
                v = v * radix + d;
            }
            if (s.Length > 0 && s[0] == '-') v = -v;
            if (i == s.Length || v < int.MinValue || v > int.MaxValue) throw new NumberFormatException("For input string: \"" + input + "\"");
            return (int)v;
        }

        public int intValue() => value;
        public override bool equals(object o) => o is Integer i && i.value == value;
        public override int hashCode() => value;
        public override string toString() => toString(value);
    }

    public sealed partial class Boolean : Object, java.io.Serializable.__Interface
    {
        public static readonly Boolean TRUE = new Boolean(true);
        public static readonly Boolean FALSE = new Boolean(false);
        public static readonly Class TYPE = Class.forType(typeof(bool));
        private readonly bool value;

        public Boolean(bool value) { this.value = value; }

        public static Boolean valueOf(bool b) => b ? TRUE : FALSE;
        public bool booleanValue() => value;
        public override bool equals(object o) => o is Boolean b && b.value == value;
        public override int hashCode() => value ? 1231 : 1237;
        public override string toString() => value ? "true" : "false";
    }

    [Serializable]
    public abstract partial class Enum : Object, java.io.Serializable.__Interface
    {
        private readonly string enumName;
        private readonly int enumOrdinal;

        protected Enum(string name, int ordinal) { enumName = name; enumOrdinal = ordinal; }

        public string name() => enumName;
        public int ordinal() => enumOrdinal;
        public override string toString() => enumName;

        // The constant of the enum class with the given name (read through its static values() or its static constants).
        public static Enum valueOf(Class enumType, string name)
        {
            if (name == null) throw new NullPointerException("Name is null");
            foreach (Enum e in Constants(enumType.NetType))
                if (e.enumName == name) return e;
            throw new IllegalArgumentException("No enum constant " + enumType.getName().Replace('$', '.') + "." + name);
        }

        internal static global::System.Collections.Generic.List<Enum> Constants(Type t)
        {
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
            var list = new global::System.Collections.Generic.List<Enum>();
            const global::System.Reflection.BindingFlags flags = global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.Public | global::System.Reflection.BindingFlags.NonPublic | global::System.Reflection.BindingFlags.DeclaredOnly;
            var values = t.GetMethod("values", global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.Public, null, Type.EmptyTypes, null);
            if (values != null && values.ReturnType.IsArray)
            {
                foreach (object o in (Array)values.Invoke(null, null)) list.Add((Enum)o);
                return list;
            }
            foreach (var f in t.GetFields(flags))
                if (t.IsAssignableFrom(f.FieldType) && f.GetValue(null) is Enum e && !list.Contains(e)) list.Add(e);
            foreach (var p in t.GetProperties(flags))
                if (t.IsAssignableFrom(p.PropertyType) && p.GetIndexParameters().Length == 0 && p.GetValue(null, null) is Enum e && !list.Contains(e)) list.Add(e);
            list.Sort((a, b) => a.enumOrdinal - b.enumOrdinal);
            return list;
        }
    }

    public static partial class System
    {
        public static readonly java.io.PrintStream @out = new java.io.PrintStream(Console.Out);
        public static readonly java.io.PrintStream err = new java.io.PrintStream(Console.Error);

        public static long currentTimeMillis() => DateTimeOffset.UtcNow.ToUnixTimeMilliseconds();
    }

    public partial class Thread : Object, Runnable
    {
        private readonly Runnable target;
        private global::System.Threading.Thread thread;

        public Thread() { }
        public Thread(Runnable target) { this.target = target; }

        public virtual void run() { target?.run(); }

        // Runs run() on a new .NET thread; an exception escaping run() is printed, as the JVM does, instead of ending the process.
        public virtual void start()
        {
            lock (this)
            {
                if (thread != null) throw new IllegalThreadStateException();
                thread = new global::System.Threading.Thread(() =>
                {
                    try { run(); }
                    catch (global::System.Exception e)
                    {
                        System.err.println("Exception in thread \"" + getName() + "\" ");
                        Throwable.instancehelper_printStackTrace(e);
                    }
                }) { IsBackground = false };
                thread.Start();
            }
        }

        /// <summary>
        /// Java names an unnamed thread "Thread-N" from a counter when it is constructed; this stub
        /// uses the .NET managed thread id instead, and gives "Thread-0" before start().
        /// </summary>
        public string getName() => "Thread-" + (thread?.ManagedThreadId ?? 0);

        public static void sleep(long millis)
        {
            if (millis < 0) throw new IllegalArgumentException("timeout value is negative");
            try { global::System.Threading.Thread.Sleep(TimeSpan.FromMilliseconds(millis)); }
            catch (global::System.Threading.ThreadInterruptedException) { throw new InterruptedException("sleep interrupted"); }
        }
    }
}
