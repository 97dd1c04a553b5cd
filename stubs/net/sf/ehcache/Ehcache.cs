// Stand-in for ehcache: named in-memory caches of key/value elements.
using System.Collections.Concurrent;

namespace net.sf.ehcache
{
	public class Element
	{
		private readonly object key, value;
		public Element(object key, object value) { this.key = key; this.value = value; }
		public Element(java.io.Serializable key, java.io.Serializable value) : this(key.ToObject(), value.ToObject()) { }
		public object getObjectKey() => key;
		public object getObjectValue() => value;
	}

	public class Cache
	{
		private readonly ConcurrentDictionary<object, Element> elements = new ConcurrentDictionary<object, Element>();
		internal Cache() { }
		public void put(Element element) => elements[element.getObjectKey()] = element;
		public Element get(object key) => key != null && elements.TryGetValue(key, out Element e) ? e : null;
		public Element get(java.io.Serializable key) => get(key.ToObject());
	}

	public class CacheManager
	{
		private static readonly CacheManager instance = new CacheManager();
		private readonly ConcurrentDictionary<string, Cache> caches = new ConcurrentDictionary<string, Cache>();
		public static CacheManager getInstance() => instance;
		/// <summary>
		/// A name already in use keeps its cache silently here, where ehcache throws
		/// ObjectExistsException.
		/// </summary>
		public void addCache(string name) => caches.TryAdd(name, new Cache());
		public Cache getCache(string name) => caches.TryGetValue(name, out Cache c) ? c : null;
	}
}
