// Stand-in for the IKVM runtime: class literals, caller ids, exception mapping, array copy and field serialization.
using System;
using System.Reflection;
using System.Runtime.Serialization;

#pragma warning disable SYSLIB0050

namespace ikvm.@internal
{
    public static partial class ClassLiteral<T>
    {
        public static java.lang.Class Value => java.lang.Class.forType(typeof(T));
    }

    public abstract partial class CallerID
    {
        protected CallerID() { }
    }

    // Copies the Java fields of an object to and from SerializationInfo (used by ISerializable Java classes).
    public static partial class Serialization
    {
        internal static System.Collections.Generic.IEnumerable<FieldInfo> Fields(Type t)
        {
            for (; t != null && t != typeof(java.lang.Object) && t != typeof(object); t = t.BaseType)
                foreach (FieldInfo f in t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                    if (!f.IsNotSerialized) yield return f;
        }

        static string Key(FieldInfo f) => f.DeclaringType.FullName + "::" + f.Name;

        public static void writeObject(object obj, SerializationInfo info)
        {
            foreach (FieldInfo f in Fields(obj.GetType())) info.AddValue(Key(f), f.GetValue(obj), typeof(object));
        }

        public static void readObject(object obj, SerializationInfo info)
        {
            foreach (FieldInfo f in Fields(obj.GetType()))
            {
                foreach (SerializationEntry e in info)
                    if (e.Name == Key(f)) { f.SetValue(obj, e.Value); break; }
            }
        }
    }
}

namespace ikvm.runtime
{
    public static partial class Util
    {
        public static java.lang.Class getClassFromTypeHandle(RuntimeTypeHandle handle) => java.lang.Class.forType(Type.GetTypeFromHandle(handle));
    }
}

namespace ikvm.lang
{
    public sealed partial class IterableEnumerator : System.Collections.IEnumerator
    {
        private readonly java.lang.Iterable iterable;
        private java.util.Iterator it;
        private object current;

        public IterableEnumerator(java.lang.Iterable iterable) { this.iterable = iterable; }

        public object Current => current;

        public bool MoveNext()
        {
            if (it == null) it = iterable.iterator();
            if (!it.hasNext()) return false;
            current = it.next();
            return true;
        }

        public void Reset() { it = null; }
    }
}

namespace IKVM.Runtime
{
    public static partial class ByteCodeHelper
    {
        public enum MapFlags { None = 0, NoRemapping = 1, Unused = 2 }

        // Maps a .NET exception to its Java counterpart (as IKVM does) and returns it if it is a T, else null.
        public static T MapException<T>(Exception x, MapFlags mode) where T : Exception
        {
            if (x is T t) return t;
            if ((mode & MapFlags.NoRemapping) != 0) return null;
            Exception mapped = x switch
            {
                NullReferenceException _ => new java.lang.NullPointerException(x.Message),
                InvalidCastException _ => new java.lang.ClassCastException(x.Message),
                IndexOutOfRangeException _ => new java.lang.ArrayIndexOutOfBoundsException(x.Message),
                ArgumentOutOfRangeException _ => new java.lang.IndexOutOfBoundsException(x.Message),
                ArgumentException _ => new java.lang.IllegalArgumentException(x.Message),
                System.IO.FileNotFoundException _ => new java.io.FileNotFoundException(x.Message),
                System.IO.DirectoryNotFoundException _ => new java.io.FileNotFoundException(x.Message),
                System.IO.IOException _ => new java.io.IOException(x.Message),
                UnauthorizedAccessException _ => new java.io.IOException(x.Message),
                System.Threading.ThreadInterruptedException _ => new java.lang.InterruptedException(x.Message),
                ArithmeticException _ => new java.lang.ArithmeticException(x.Message),
                NotSupportedException _ => new java.lang.UnsupportedOperationException(x.Message),
                _ => null
            };
            if (mapped != null) java.lang.Throwable.setCause(mapped, x);
            return mapped as T;
        }

        public static void arraycopy_fast(Array src, int srcPos, Array dest, int destPos, int length)
        {
            if (src == null || dest == null) throw new java.lang.NullPointerException();
            // Array.Copy widens between primitive element types, so copying an int[] into a long[]
            // succeeds here, where Java's System.arraycopy throws ArrayStoreException for
            // mismatched primitive arrays.
            try { Array.Copy(src, srcPos, dest, destPos, length); }
            catch (ArgumentException e) { throw new java.lang.ArrayIndexOutOfBoundsException(e.Message); }
        }
    }
}
