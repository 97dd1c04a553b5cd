// Stand-in for the Java class library: java.util collections and iterators over .NET collections.
using System;
using System.Collections.Generic;
using java.lang;

namespace java.util
{
    public partial interface Iterator
    {
        bool hasNext();
        object next();
        void remove();
    }

    public partial interface Collection : Iterable
    {
        int size();
        bool isEmpty();
        bool contains(object o);
        object[] toArray();
        object[] toArray(object[] a);
        bool add(object e);
        bool remove(object o);
        bool containsAll(Collection c);
        bool addAll(Collection c);
        bool removeAll(Collection c);
        bool retainAll(Collection c);
        void clear();
        bool equals(object o);
        int hashCode();
    }

    public partial interface List : Collection
    {
        object get(int index);
    }

    public partial interface Set : Collection { }

    public partial interface Queue : Collection
    {
        bool offer(object e);
        object remove();
        object poll();
        object element();
        object peek();
    }

    public partial interface Map
    {
        int size();
        bool isEmpty();
        bool containsKey(object key);
        object get(object key);
        object put(object key, object value);
        object remove(object key);
        void clear();
        Set keySet();
        Collection values();
    }

    // Shared behaviour of the collections below, kept in a .NET list (ArrayList order) or a dictionary (HashSet/HashMap).
    public abstract partial class AbstractCollection : java.lang.Object, Collection, global::System.Collections.IEnumerable
    {
        internal abstract IEnumerable<object> Items { get; }
        public abstract int size();
        public abstract bool add(object e);
        public abstract bool remove(object o);
        public abstract void clear();
        public abstract Iterator iterator();

        public virtual bool isEmpty() => size() == 0;
        public virtual bool contains(object o) { foreach (object x in Items) if (Eq(x, o)) return true; return false; }
        public virtual object[] toArray() => new System.Collections.Generic.List<object>(Items).ToArray();
        public virtual object[] toArray(object[] a)
        {
            object[] all = toArray();
            if (a.Length < all.Length) a = (object[])Array.CreateInstance(a.GetType().GetElementType(), all.Length);
            Array.Copy(all, a, all.Length);
            if (a.Length > all.Length) a[all.Length] = null;
            return a;
        }
        public virtual bool containsAll(Collection c) { Iterator it = c.iterator(); while (it.hasNext()) if (!contains(it.next())) return false; return true; }
        public virtual bool addAll(Collection c) { bool changed = false; foreach (object o in c.toArray()) changed |= add(o); return changed; }
        public virtual bool removeAll(Collection c) { bool changed = false; foreach (object o in toArray()) if (c.contains(o)) changed |= remove(o); return changed; }
        public virtual bool retainAll(Collection c) { bool changed = false; foreach (object o in toArray()) if (!c.contains(o)) changed |= remove(o); return changed; }

        public override string toString()
        {
            var parts = new System.Collections.Generic.List<string>();
            foreach (object o in Items) parts.Add(ReferenceEquals(o, this) ? "(this Collection)" : java.lang.String.valueOf(o));
            return "[" + string.Join(", ", parts) + "]";
        }

        global::System.Collections.IEnumerator global::System.Collections.IEnumerable.GetEnumerator() => new ikvm.lang.IterableEnumerator(this);

        internal static bool Eq(object a, object b) => a == null ? b == null : b != null && java.lang.Object.instancehelper_equals(a, b);
        internal static int Hash(object a) => a == null ? 0 : java.lang.Object.instancehelper_hashCode(a);
    }

    public partial class ArrayList : AbstractCollection, List, java.io.Serializable.__Interface
    {
        internal readonly System.Collections.Generic.List<object> list;

        public ArrayList() { list = new System.Collections.Generic.List<object>(); }
        public ArrayList(int initialCapacity) { list = new System.Collections.Generic.List<object>(initialCapacity); }
        public ArrayList(Collection c) { list = new System.Collections.Generic.List<object>(c.toArray()); }

        internal override IEnumerable<object> Items => list;
        public override int size() => list.Count;
        public override bool add(object e) { list.Add(e); return true; }
        public virtual object get(int index)
        {
            if (index < 0 || index >= list.Count) throw new IndexOutOfBoundsException("Index: " + index + ", Size: " + list.Count);
            return list[index];
        }
        public virtual object remove(int index) { object old = get(index); list.RemoveAt(index); return old; }
        public override bool remove(object o) { int i = list.FindIndex(x => Eq(x, o)); if (i < 0) return false; list.RemoveAt(i); return true; }
        public override void clear() => list.Clear();
        public override Iterator iterator() => new Itr(this);

        public override bool equals(object o)
        {
            if (!(o is List other)) return false;
            if (other.size() != list.Count) return false;
            for (int i = 0; i < list.Count; i++) if (!Eq(list[i], other.get(i))) return false;
            return true;
        }

        public override int hashCode() { int h = 1; foreach (object o in list) h = 31 * h + Hash(o); return h; }

        /// <summary>
        /// This iterator keeps no modification count, so a change made to the list outside it goes
        /// unnoticed. Java's ArrayList iterator throws ConcurrentModificationException in that
        /// case.
        /// </summary>
        private sealed class Itr : java.lang.Object, Iterator
        {
            private readonly ArrayList owner;
            private int cursor, last = -1;
            internal Itr(ArrayList owner) { this.owner = owner; }
            public bool hasNext() => cursor < owner.list.Count;
            public object next()
            {
                if (cursor >= owner.list.Count) throw new NoSuchElementException();
                last = cursor++;
                return owner.list[last];
            }
            public void remove()
            {
                if (last < 0) throw new IllegalStateException();
                owner.list.RemoveAt(last);
                cursor = last; last = -1;
            }
        }
    }

    // Keys are compared with Java equals/hashCode; a null key is allowed as in Java.
    internal sealed class JavaKeyComparer : IEqualityComparer<object>
    {
        internal static readonly JavaKeyComparer Instance = new JavaKeyComparer();
        public new bool Equals(object a, object b) => AbstractCollection.Eq(Unwrap(a), Unwrap(b));
        public int GetHashCode(object o) => AbstractCollection.Hash(Unwrap(o));
        internal static readonly object NullKey = new object();
        internal static object Wrap(object k) => k ?? NullKey;
        internal static object Unwrap(object k) => ReferenceEquals(k, NullKey) ? null : k;
    }

    public partial class HashSet : AbstractCollection, Set, java.io.Serializable.__Interface
    {
        /// <summary>
        /// HashSet inherits reference equals and hashCode from java.lang.Object here, so two sets
        /// with the same elements are not equal. Java compares the elements.
        /// </summary>
        internal readonly Dictionary<object, bool> items = new Dictionary<object, bool>(JavaKeyComparer.Instance);

        public HashSet() { }
        public HashSet(Collection c) { addAll(c); }

        internal override IEnumerable<object> Items { get { foreach (object k in items.Keys) yield return JavaKeyComparer.Unwrap(k); } }
        public override int size() => items.Count;
        public override bool contains(object o) => items.ContainsKey(JavaKeyComparer.Wrap(o));
        public override bool add(object e) { object k = JavaKeyComparer.Wrap(e); if (items.ContainsKey(k)) return false; items[k] = true; return true; }
        public override bool remove(object o) => items.Remove(JavaKeyComparer.Wrap(o));
        public override void clear() => items.Clear();
        /// <summary>
        /// The iterator walks a copy taken at this point, so later additions or removals made by
        /// other means are not seen. Unlike Java, no ConcurrentModificationException is thrown.
        /// </summary>
        public override Iterator iterator() => new SnapshotIterator(toArray(), o => remove(o));
    }

    internal sealed class SnapshotIterator : java.lang.Object, Iterator
    {
        private readonly object[] items;
        private readonly Action<object> remover;
        private int cursor = 0;
        private bool canRemove;
        internal SnapshotIterator(object[] items, Action<object> remover) { this.items = items; this.remover = remover; }
        public bool hasNext() => cursor < items.Length;
        public object next()
        {
            if (cursor >= items.Length) throw new NoSuchElementException();
            canRemove = true;
            return items[cursor++];
        }
        public void remove()
        {
            if (!canRemove) throw new IllegalStateException();
            canRemove = false;
            remover(items[cursor - 1]);
        }
    }

    public partial class HashMap : java.lang.Object, Map, java.io.Serializable.__Interface
    {
        /// <summary>
        /// HashMap also keeps reference equals and hashCode here, where Java compares and hashes
        /// the entries.
        /// </summary>
        private readonly Dictionary<object, object> map = new Dictionary<object, object>(JavaKeyComparer.Instance);

        public HashMap() { }

        public virtual int size() => map.Count;
        public virtual bool isEmpty() => map.Count == 0;
        public virtual bool containsKey(object key) => map.ContainsKey(JavaKeyComparer.Wrap(key));
        public virtual object get(object key) => map.TryGetValue(JavaKeyComparer.Wrap(key), out object v) ? v : null;
        public virtual object put(object key, object value) { object k = JavaKeyComparer.Wrap(key); map.TryGetValue(k, out object old); map[k] = value; return old; }
        public virtual object remove(object key) { object k = JavaKeyComparer.Wrap(key); if (!map.TryGetValue(k, out object old)) return null; map.Remove(k); return old; }
        public virtual void clear() => map.Clear();

        // Copies of the keys and values (Java gives live views; the callers only read them).
        public virtual Set keySet() { var s = new HashSet(); foreach (object k in map.Keys) s.add(JavaKeyComparer.Unwrap(k)); return s; }
        public virtual Collection values() { var l = new ArrayList(); foreach (object v in map.Values) l.add(v); return l; }

        public override string toString()
        {
            var parts = new System.Collections.Generic.List<string>();
            foreach (var kv in map) parts.Add(java.lang.String.valueOf(JavaKeyComparer.Unwrap(kv.Key)) + "=" + java.lang.String.valueOf(kv.Value));
            return "{" + string.Join(", ", parts) + "}";
        }
    }

    public static partial class Arrays
    {
        /// <summary>
        /// Returns an independent, growable ArrayList copy. Java's asList is a fixed-size view
        /// backed by the array, so writes through it reach the array and add throws
        /// UnsupportedOperationException.
        /// </summary>
        public static List asList(params object[] a) { var l = new ArrayList(a.Length); foreach (object o in a) l.add(o); return l; }

        public static string toString(byte[] a) => a == null ? "null" : "[" + string.Join(", ", Array.ConvertAll(a, b => ((sbyte)b).ToString())) + "]";
    }

    public partial class NoSuchElementException : RuntimeException
    {
        public NoSuchElementException() { }
        public NoSuchElementException(string message) : base(message) { }
    }
}

namespace java.util
{
    public partial class Properties : HashMap
    {
        public Properties() { }
        public virtual string getProperty(string key) => get(key) as string;
        public virtual string getProperty(string key, string defaultValue) => getProperty(key) ?? defaultValue;
        /// <summary>
        /// Null keys and values are accepted here, as HashMap allows them. Java's Properties, being
        /// a Hashtable, throws NullPointerException for either.
        /// </summary>
        public virtual object setProperty(string key, string value) => put(key, value);
    }
}
