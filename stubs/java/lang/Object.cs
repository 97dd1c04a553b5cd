// Stand-in for the Java class library: java.lang.Object, Class, reflect.Method and the annotation interface over .NET reflection.
using System;
using global::System.Collections.Concurrent;
using System.Reflection;

namespace java.lang
{
    public partial class Object
    {
        public Object() { }

        // toString/ToString, equals/Equals and hashCode/GetHashCode each fall back on the other when only one is overridden.
        public virtual string toString() => Overrides.Get(GetType()).NetToString ? ToString() : DefaultToString(this);
        public override string ToString() => Overrides.Get(GetType()).JavaToString ? toString() : DefaultToString(this);
        public virtual bool equals(object obj) => Overrides.Get(GetType()).NetEquals ? Equals(obj) : ReferenceEquals(this, obj);
        public override bool Equals(object obj) => Overrides.Get(GetType()).JavaEquals ? equals(obj) : ReferenceEquals(this, obj);
        public virtual int hashCode() => Overrides.Get(GetType()).NetHashCode ? GetHashCode() : global::System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(this);
        public override int GetHashCode() => Overrides.Get(GetType()).JavaHashCode ? hashCode() : global::System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(this);

        public Class getClass() => Class.forType(GetType());

        /// <summary>
        /// The hex part here is the identity hash, so a class that overrides only hashCode still
        /// prints its identity hash. Java prints the value of hashCode() instead.
        /// </summary>
        internal static string DefaultToString(object o) =>
            Class.forType(o.GetType()).getName() + "@" + global::System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(o).ToString("x");

        public static string instancehelper_toString(object o)
        {
            if (o == null) throw new NullPointerException();
            if (o is Object j) return j.toString();
            if (o is Throwable t) return t.toString();
            if (o is bool b) return b ? "true" : "false";
            // Numbers go through .NET invariant formatting, so a double 1.0 gives "1" here where
            // Java's Double.toString gives "1.0".
            if (o is IFormattable f) return f.ToString(null, global::System.Globalization.CultureInfo.InvariantCulture);
            return o.ToString();
        }

        public static bool instancehelper_equals(object o, object other)
        {
            if (o == null) throw new NullPointerException();
            return o is Object j ? j.equals(other) : o.Equals(other);
        }

        public static int instancehelper_hashCode(object o)
        {
            if (o == null) throw new NullPointerException();
            if (o is Object j) return j.hashCode();
            if (o is string s) return String.instancehelper_hashCode(s);
            return o.GetHashCode();
        }

        public static Class instancehelper_getClass(object o)
        {
            if (o == null) throw new NullPointerException();
            return Class.forType(o.GetType());
        }

        private sealed class Overrides
        {
            private static readonly ConcurrentDictionary<Type, Overrides> cache = new ConcurrentDictionary<Type, Overrides>();
            internal bool JavaToString, NetToString, JavaEquals, NetEquals, JavaHashCode, NetHashCode;

            internal static Overrides Get(Type t) => cache.GetOrAdd(t, x => new Overrides
            {
                JavaToString = Declared(x, "toString", Type.EmptyTypes),
                NetToString = Declared(x, "ToString", Type.EmptyTypes),
                JavaEquals = Declared(x, "equals", new[] { typeof(object) }),
                NetEquals = Declared(x, "Equals", new[] { typeof(object) }),
                JavaHashCode = Declared(x, "hashCode", Type.EmptyTypes),
                NetHashCode = Declared(x, "GetHashCode", Type.EmptyTypes),
            });

            private static bool Declared(Type t, string name, Type[] args)
            {
                for (; t != null && t != typeof(Object); t = t.BaseType)
                {
                    MethodInfo m = t.GetMethod(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly, null, args, null);
                    if (m != null && m.IsVirtual && m.GetBaseDefinition().DeclaringType != t) return true;
                }
                return false;
            }
        }
    }

    public sealed partial class Class : Object
    {
        private static readonly ConcurrentDictionary<Type, Class> classes = new ConcurrentDictionary<Type, Class>();
        private readonly Type type;

        private Class(Type type) { this.type = type; }

        /// <summary>The .NET type this Java class stands for.</summary>
        public Type NetType => type;

        public static implicit operator Type(Class c) => c?.type;

        public static Class forType(Type t)
        {
            if (t == null) return null;
            if (t == typeof(String)) t = typeof(string);
            return classes.GetOrAdd(t, x => new Class(x));
        }

        public string getName()
        {
            if (type == typeof(string)) return "java.lang.String";
            if (type == typeof(object)) return "java.lang.Object";
            if (type.IsPrimitive)
            {
                switch (Type.GetTypeCode(type))
                {
                    case TypeCode.Boolean: return "boolean";
                    case TypeCode.Byte: case TypeCode.SByte: return "byte";
                    case TypeCode.Char: return "char";
                    case TypeCode.Int16: return "short";
                    case TypeCode.Int32: return "int";
                    case TypeCode.Int64: return "long";
                    case TypeCode.Single: return "float";
                    case TypeCode.Double: return "double";
                }
            }
            if (type.IsArray) return "[" + ElementCode(type.GetElementType());
            return type.FullName.Replace('+', '$');
        }

        private static string ElementCode(Type e)
        {
            if (e == typeof(byte) || e == typeof(sbyte)) return "B";
            if (e == typeof(int)) return "I";
            if (e == typeof(long)) return "J";
            if (e == typeof(bool)) return "Z";
            if (e == typeof(char)) return "C";
            if (e == typeof(short)) return "S";
            if (e == typeof(double)) return "D";
            if (e == typeof(float)) return "F";
            if (e.IsArray) return "[" + ElementCode(e.GetElementType());
            return "L" + forType(e).getName() + ";";
        }

        /// <summary>
        /// Always false in this stub. Java instead answers from the assertion settings in force for
        /// the class, such as those turned on with -ea.
        /// </summary>
        public bool desiredAssertionStatus() => false;

        /// <summary>
        /// This stub ignores callerID; the lookup is plain .NET reflection over this type's
        /// declared methods.
        /// </summary>
        public java.lang.reflect.Method getDeclaredMethod(string name, Class[] parameterTypes, ikvm.@internal.CallerID callerID)
        {
            Type[] types = Array.ConvertAll(parameterTypes ?? new Class[0], c => c.type);
            MethodInfo m = type.GetMethod(name, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static | BindingFlags.DeclaredOnly, null, types, null);
            if (m == null) throw new NoSuchMethodException(getName() + "." + name);
            return new java.lang.reflect.Method(m);
        }

        public override string toString() => (type.IsInterface ? "interface " : type.IsPrimitive ? "" : "class ") + getName();
    }
}

namespace java.lang.reflect
{
    public sealed partial class Method : java.lang.Object
    {
        private readonly MethodInfo method;

        internal Method(MethodInfo method) { this.method = method; }

        public string getName() => method.Name;

        // Returns the .NET attribute on the method whose type is (or implements) the annotation class.
        public java.lang.annotation.Annotation getAnnotation(java.lang.Class annotationClass)
        {
            foreach (object a in method.GetCustomAttributes(true))
                if (annotationClass.NetType.IsInstanceOfType(a))
                {
                    if (a is java.lang.annotation.Annotation ann) return ann;
                    throw new java.lang.ClassCastException(a.GetType().FullName);
                }
            return null;
        }
    }
}

namespace java.lang.annotation
{
    public partial interface Annotation { }
}
