// Stand-in for the Java class library: java.io object streams, writing Serializable objects (ISerializable or their fields) in a small tagged binary form.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text;

#pragma warning disable SYSLIB0050, SYSLIB0051

namespace java.io
{
    public partial class ObjectStreamClass : java.lang.Object
    {
        private readonly string name;
        internal ObjectStreamClass(string name) { this.name = name; }
        public virtual string getName() => name;
        public override string toString() => name;
    }

    internal static class ObjectStreamFormat
    {
        internal static readonly byte[] Magic = { 0xAC, 0xED, 0x4A, 0x31 };
        internal const byte Null = 0, Str = 1, Bytes = 2, Array = 3, Prim = 4, Obj = 5, Enum = 6, List = 7, Map = 8, Ref = 9;
        internal const BindingFlags Ctor = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        internal static string Name(Type t) => java.lang.Class.forType(t).getName();
    }

    // Writes each object straight through to the underlying stream; objects seen before are written as back references.
    public partial class ObjectOutputStream : OutputStream
    {
        private readonly OutputStream @out;
        private readonly Dictionary<object, int> handles = new Dictionary<object, int>(new IdentityComparer());

        public ObjectOutputStream(OutputStream @out)
        {
            this.@out = @out;
            @out.write(ObjectStreamFormat.Magic);
        }

        public virtual void writeObject(object obj) => Write(obj);
        public override void write(int b) => @out.write(b);
        public override void flush() => @out.flush();
        public override void close() { @out.flush(); @out.close(); }

        private void Byte(int b) => @out.write(b);
        private void Int(int i) => @out.write(BitConverter.GetBytes(i));
        private void Str(string s) { byte[] b = Encoding.UTF8.GetBytes(s); Int(b.Length); @out.write(b); }

        private void Write(object o)
        {
            if (o == null) { Byte(ObjectStreamFormat.Null); return; }
            if (o is string s) { Byte(ObjectStreamFormat.Str); Str(s); return; }
            Type t = o.GetType();
            if (t.IsPrimitive) { Byte(ObjectStreamFormat.Prim); Byte((int)Type.GetTypeCode(t)); Str(Convert.ToString(o, System.Globalization.CultureInfo.InvariantCulture)); return; }
            if (handles.TryGetValue(o, out int h)) { Byte(ObjectStreamFormat.Ref); Int(h); return; }
            handles[o] = handles.Count;
            if (o is byte[] bytes) { Byte(ObjectStreamFormat.Bytes); Int(bytes.Length); @out.write(bytes); return; }
            if (o is Array a) { Byte(ObjectStreamFormat.Array); Str(ObjectStreamFormat.Name(t)); Int(a.Length); foreach (object e in a) Write(e); return; }
            if (!Serializable.IsInstance(o)) throw new NotSerializableException(ObjectStreamFormat.Name(t));
            if (o is java.lang.Enum en) { Byte(ObjectStreamFormat.Enum); Str(ObjectStreamFormat.Name(t)); Str(en.name()); return; }
            if (o is java.util.Collection c) { Byte(ObjectStreamFormat.List); Str(ObjectStreamFormat.Name(t)); object[] items = c.toArray(); Int(items.Length); foreach (object e in items) Write(e); return; }
            if (o is java.util.Map m)
            {
                Byte(ObjectStreamFormat.Map); Str(ObjectStreamFormat.Name(t)); Int(m.size());
                java.util.Iterator it = m.keySet().iterator();
                while (it.hasNext()) { object k = it.next(); Write(k); Write(m.get(k)); }
                return;
            }
            var info = new SerializationInfo(t, new FormatterConverter());
            if (o is ISerializable ser) ser.GetObjectData(info, new StreamingContext(StreamingContextStates.Persistence));
            else ikvm.@internal.Serialization.writeObject(o, info);
            Byte(ObjectStreamFormat.Obj); Str(ObjectStreamFormat.Name(t)); Int(info.MemberCount);
            foreach (SerializationEntry e in info) { Str(e.Name); Write(e.Value); }
        }

        private sealed class IdentityComparer : IEqualityComparer<object>
        {
            public new bool Equals(object a, object b) => ReferenceEquals(a, b);
            public int GetHashCode(object o) => System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(o);
        }
    }

    // Reads back what ObjectOutputStream wrote; every class named in the stream goes through resolveClass.
    public partial class ObjectInputStream : InputStream
    {
        private readonly InputStream @in;
        private readonly List<object> handles = new List<object>();

        public ObjectInputStream(InputStream @in)
        {
            this.@in = @in;
            byte[] magic = Bytes(ObjectStreamFormat.Magic.Length);
            for (int i = 0; i < magic.Length; i++)
                if (magic[i] != ObjectStreamFormat.Magic[i]) throw new StreamCorruptedException("invalid stream header");
        }

        public virtual object readObject() => Read();
        public override int read() => @in.read();
        public override void close() => @in.close();

        protected virtual java.lang.Class resolveClass(ObjectStreamClass desc)
        {
            string name = desc.getName();
            Type t = FindType(name);
            if (t == null) throw new java.lang.ClassNotFoundException(name);
            return java.lang.Class.forType(t);
        }

        private static Type FindType(string name)
        {
            switch (name)
            {
                case "[B": return typeof(byte[]);
                case "[I": return typeof(int[]);
                case "[J": return typeof(long[]);
                case "[Z": return typeof(bool[]);
                case "[C": return typeof(char[]);
                case "java.lang.String": return typeof(string);
                case "java.lang.Object": return typeof(object);
            }
            if (name.StartsWith("[L") && name.EndsWith(";")) return FindType(name.Substring(2, name.Length - 3))?.MakeArrayType();
            if (name.StartsWith("[")) return FindType(name.Substring(1))?.MakeArrayType();
            string net = name.Replace('$', '+');
            foreach (Assembly asm in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type t = asm.GetType(net, false);
                if (t != null) return t;
            }
            return null;
        }

        private byte[] Bytes(int n)
        {
            byte[] b = new byte[n];
            for (int off = 0; off < n;)
            {
                int r = @in.read(b, off, n - off);
                if (r <= 0) throw new EOFException();
                off += r;
            }
            return b;
        }

        private int Byte() { int b = @in.read(); if (b < 0) throw new EOFException(); return b; }
        private int Int() => BitConverter.ToInt32(Bytes(4), 0);
        private string Str() => Encoding.UTF8.GetString(Bytes(Int()));
        private Type Class() => resolveClass(new ObjectStreamClass(Str())).NetType;

        private object Read()
        {
            int tag = Byte();
            switch (tag)
            {
                case ObjectStreamFormat.Null: return null;
                case ObjectStreamFormat.Str: return Str();
                case ObjectStreamFormat.Prim: { var code = (TypeCode)Byte(); return Convert.ChangeType(Str(), code, System.Globalization.CultureInfo.InvariantCulture); }
                case ObjectStreamFormat.Ref: return handles[Int()];
                case ObjectStreamFormat.Bytes:
                    {
                        Type t = resolveClass(new ObjectStreamClass("[B")).NetType;
                        if (t != typeof(byte[])) throw new InvalidClassException("[B", "not a byte array");
                        byte[] b = Bytes(Int());
                        handles.Add(b);
                        return b;
                    }
                case ObjectStreamFormat.Array:
                    {
                        Type t = Class();
                        Array a = Array.CreateInstance(t.GetElementType(), Int());
                        handles.Add(a);
                        for (int i = 0; i < a.Length; i++) a.SetValue(Read(), i);
                        return a;
                    }
                case ObjectStreamFormat.Enum:
                    {
                        java.lang.Enum e = java.lang.Enum.valueOf(java.lang.Class.forType(Class()), Str());
                        handles.Add(e);
                        return e;
                    }
                case ObjectStreamFormat.List:
                    {
                        var c = (java.util.Collection)Activator.CreateInstance(Class(), true);
                        handles.Add(c);
                        for (int n = Int(); n > 0; n--) c.add(Read());
                        return c;
                    }
                case ObjectStreamFormat.Map:
                    {
                        var m = (java.util.Map)Activator.CreateInstance(Class(), true);
                        handles.Add(m);
                        for (int n = Int(); n > 0; n--) { object k = Read(); m.put(k, Read()); }
                        return m;
                    }
                case ObjectStreamFormat.Obj:
                    {
                        Type t = Class();
                        int slot = handles.Count;
                        ConstructorInfo ctor = typeof(ISerializable).IsAssignableFrom(t)
                            ? t.GetConstructor(ObjectStreamFormat.Ctor, null, new[] { typeof(SerializationInfo), typeof(StreamingContext) }, null) : null;
#if NET
                        object o = ctor != null ? null : System.Runtime.CompilerServices.RuntimeHelpers.GetUninitializedObject(t);
#else
                        object o = ctor != null ? null : FormatterServices.GetUninitializedObject(t);
#endif
                        handles.Add(o);
                        var info = new SerializationInfo(t, new FormatterConverter());
                        for (int n = Int(); n > 0; n--) { string name = Str(); object v = Read(); info.AddValue(name, v, typeof(object)); }
                        if (ctor != null) handles[slot] = o = ctor.Invoke(new object[] { info, new StreamingContext(StreamingContextStates.Persistence) });
                        else ikvm.@internal.Serialization.readObject(o, info);
                        return o;
                    }
                default: throw new StreamCorruptedException("invalid type code: " + tag);
            }
        }
    }
}
