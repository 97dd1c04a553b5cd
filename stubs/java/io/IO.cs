// Stand-in for the Java class library: java.io File, byte/file streams, PrintStream and the Serializable ghost over System.IO.
using System;
using System.IO;

namespace java.io
{
    // IKVM ghost interface: a struct wrapping any serializable object (Java classes, strings, arrays, boxed values).
    public partial struct Serializable
    {
        public partial interface __Interface { }

        private object __ref;

        public static bool IsInstance(object o) =>
            o is __Interface || o is string || o is Array || o is global::System.Exception || (o != null && o.GetType().IsPrimitive);

        public static Serializable Cast(object o)
        {
            if (o != null && !IsInstance(o)) throw new java.lang.ClassCastException(o.GetType().FullName + " cannot be cast to java.io.Serializable");
            return new Serializable { __ref = o };
        }

        public object ToObject() => __ref;

        // Lets a ghost be cast straight to a class, e.g. (EHealthMessage)queue.peek().
        public static explicit operator java.lang.Object(Serializable s) => (java.lang.Object)s.__ref;
    }

    public partial interface Closeable { void close(); }

    public partial interface FileFilter { bool accept(File pathname); }

    public partial class File : java.lang.Object, java.io.Serializable.__Interface
    {
        public static readonly string separator = Path.DirectorySeparatorChar.ToString();
        private readonly string path;

        public File(string pathname)
        {
            if (pathname == null) throw new java.lang.NullPointerException();
            path = pathname.Length > 1 ? pathname.TrimEnd(Path.DirectorySeparatorChar) : pathname;
        }

        public File(File parent, string child) : this(parent == null ? child : Path.Combine(parent.path, child)) { }

        public virtual string getPath() => path;
        public virtual string getName() => Path.GetFileName(path);
        public virtual string getParent() { string p = Path.GetDirectoryName(path); return string.IsNullOrEmpty(p) ? null : p; }
        public virtual File getParentFile() { string p = getParent(); return p == null ? null : new File(p); }
        public virtual string getAbsolutePath() => Path.IsPathRooted(path) ? path : Path.Combine(Directory.GetCurrentDirectory(), path);
        public virtual bool exists() => System.IO.File.Exists(path) || Directory.Exists(path);
        public virtual bool isDirectory() => Directory.Exists(path);

        public virtual bool mkdirs() => Try(() => { if (exists()) throw new IOException(); Directory.CreateDirectory(path); });

        public virtual bool delete() => Try(() =>
        {
            if (System.IO.File.Exists(path)) System.IO.File.Delete(path);
            else if (Directory.Exists(path)) Directory.Delete(path, false);
            else throw new IOException();
        });

        public virtual bool renameTo(File dest) => Try(() =>
        {
            if (Directory.Exists(path)) Directory.Move(path, dest.path); else System.IO.File.Move(path, dest.path);
        });

        /// <summary>
        /// Java throws IllegalArgumentException for a negative time, but this stub has no such
        /// check: a negative value sets a time before 1970, or gives false if .NET rejects it.
        /// </summary>
        public virtual bool setLastModified(long time) => Try(() =>
        {
            DateTime t = DateTimeOffset.FromUnixTimeMilliseconds(time).UtcDateTime;
            if (Directory.Exists(path)) Directory.SetLastWriteTimeUtc(path, t); else System.IO.File.SetLastWriteTimeUtc(path, t);
        });

        // Names of the entries in this folder, or null if it is not a readable folder.
        public virtual string[] list()
        {
            try { return Array.ConvertAll(Directory.GetFileSystemEntries(path), Path.GetFileName); }
            catch (global::System.Exception) { return null; }
        }

        public virtual File[] listFiles()
        {
            string[] names = list();
            return names == null ? null : Array.ConvertAll(names, n => new File(this, n));
        }

        public virtual File[] listFiles(FileFilter filter)
        {
            File[] all = listFiles();
            return all == null ? null : Array.FindAll(all, f => filter == null || filter.accept(f));
        }

        public virtual int compareTo(File other) => string.CompareOrdinal(path, other.path);
        public override bool equals(object o) => o is File f && f.path == path;
        public override int hashCode() => java.lang.String.instancehelper_hashCode(path) ^ 1234321;
        public override string toString() => path;

        private static bool Try(Action a)
        {
            try { a(); return true; }
            catch (global::System.Exception) { return false; }
        }
    }

    public abstract partial class InputStream : java.lang.Object, Closeable
    {
        public abstract int read();

        public virtual int read(byte[] b) => read(b, 0, b.Length);

        /// <summary>
        /// Java checks off and len against the array first and throws IndexOutOfBoundsException;
        /// this stub does not, so a negative len still reads one byte and returns 1. Java also
        /// returns the bytes read so far when a later read() throws IOException, while here the
        /// exception propagates.
        /// </summary>
        public virtual int read(byte[] b, int off, int len)
        {
            if (len == 0) return 0;
            int c = read();
            if (c < 0) return -1;
            b[off] = (byte)c;
            int i = 1;
            for (; i < len; i++)
            {
                c = read();
                if (c < 0) break;
                b[off + i] = (byte)c;
            }
            return i;
        }

        public virtual int available() => 0;
        public virtual void close() { }
    }

    public abstract partial class OutputStream : java.lang.Object, Closeable
    {
        public abstract void write(int b);
        public virtual void write(byte[] b) => write(b, 0, b.Length);
        /// <summary>
        /// Java checks off and len before writing anything; this stub checks nothing first, so a
        /// bad range can write some bytes before .NET throws.
        /// </summary>
        public virtual void write(byte[] b, int off, int len) { for (int i = 0; i < len; i++) write(b[off + i]); }
        public virtual void flush() { }
        public virtual void close() { }
    }

    // Shared body of the streams that sit on a .NET Stream.
    internal static class NetStream
    {
        internal static int Read(Stream s, byte[] b, int off, int len)
        {
            if (s == null) throw new IOException("Stream Closed");
            if (len == 0) return 0;
            int n = s.Read(b, off, len);
            return n == 0 ? -1 : n;
        }

        internal static Stream Open(string name, FileMode mode, FileAccess access)
        {
            try { return new FileStream(name, mode, access, access == FileAccess.Read ? FileShare.ReadWrite | FileShare.Delete : FileShare.Read); }
            catch (global::System.Exception e) when (e is System.IO.IOException || e is UnauthorizedAccessException)
            { throw new FileNotFoundException(name + " (" + e.Message + ")"); }
        }
    }

    public partial class FileInputStream : InputStream
    {
        private Stream s;
        public FileInputStream(string name) { s = NetStream.Open(name, FileMode.Open, FileAccess.Read); }
        public FileInputStream(File file) : this(file.getPath()) { }
        public override int read() { if (s == null) throw new IOException("Stream Closed"); return s.ReadByte(); }
        public override int read(byte[] b, int off, int len) => NetStream.Read(s, b, off, len);
        public override int available() { if (s == null) throw new IOException("Stream Closed"); return (int)Math.Min(int.MaxValue, s.Length - s.Position); }
        public override void close() { s?.Dispose(); s = null; }
    }

    public partial class FileOutputStream : OutputStream
    {
        private Stream s;
        public FileOutputStream(string name) : this(name, false) { }
        public FileOutputStream(string name, bool append) { s = NetStream.Open(name, append ? FileMode.Append : FileMode.Create, FileAccess.Write); }
        public FileOutputStream(File file) : this(file.getPath(), false) { }
        public override void write(int b) { if (s == null) throw new IOException("Stream Closed"); s.WriteByte((byte)b); }
        public override void write(byte[] b, int off, int len) { if (s == null) throw new IOException("Stream Closed"); s.Write(b, off, len); }
        public override void flush() => s?.Flush();
        public override void close() { s?.Dispose(); s = null; }
    }

    public partial class ByteArrayInputStream : InputStream
    {
        private readonly byte[] buf;
        private int pos;
        public ByteArrayInputStream(byte[] buf) { this.buf = buf; }
        public override int read() => pos < buf.Length ? buf[pos++] : -1;
        public override int available() => buf.Length - pos;
        public override int read(byte[] b, int off, int len)
        {
            // At the end of the buffer this returns 0 when len is 0, where Java's
            // ByteArrayInputStream returns -1 at the end whatever len is.
            if (pos >= buf.Length) return len == 0 ? 0 : -1;
            int n = Math.Min(len, buf.Length - pos);
            Array.Copy(buf, pos, b, off, n);
            pos += n;
            return n;
        }
    }

    public partial class ByteArrayOutputStream : OutputStream
    {
        private readonly MemoryStream s = new MemoryStream();
        public ByteArrayOutputStream() { }
        public override void write(int b) => s.WriteByte((byte)b);
        public override void write(byte[] b, int off, int len) => s.Write(b, off, len);
        public virtual byte[] toByteArray() => s.ToArray();
        public virtual int size() => (int)s.Length;
        /// <summary>
        /// This always decodes as UTF-8, where Java's toString() uses the platform default charset.
        /// </summary>
        public override string toString() => java.lang.String.newhelper(s.ToArray());
    }

    public partial class PrintStream : OutputStream
    {
        private readonly TextWriter w;
        internal PrintStream(TextWriter w) { this.w = w; }
        /// <summary>
        /// Unlike Java, which writes the byte to the underlying stream, this writes it as one char
        /// to a TextWriter, so the bytes of a multi-byte character come out as separate chars.
        /// </summary>
        public override void write(int b) => w.Write((char)b);
        public virtual void print(string s) { w.Write(s ?? "null"); w.Flush(); }
        public virtual void println(string s) { w.WriteLine(s ?? "null"); w.Flush(); }
        public virtual void println(object o) => println(java.lang.String.valueOf(o));
        public override void flush() => w.Flush();
    }

    public partial class IOException : java.lang.Exception
    {
        public IOException() { }
        public IOException(string message) : base(message) { }
        public IOException(string message, global::System.Exception cause) : base(message, cause) { }
        public IOException(global::System.Exception cause) : base(cause) { }
    }

    public partial class FileNotFoundException : IOException
    {
        public FileNotFoundException() { }
        public FileNotFoundException(string message) : base(message) { }
    }

    public partial class EOFException : IOException
    {
        public EOFException() { }
    }

    public partial class UnsupportedEncodingException : IOException
    {
        public UnsupportedEncodingException(string message) : base(message) { }
    }

    public abstract partial class ObjectStreamException : IOException
    {
        protected ObjectStreamException(string message) : base(message) { }
    }

    public partial class InvalidClassException : ObjectStreamException
    {
        public InvalidClassException(string cname, string reason) : base(cname + "; " + reason) { }
    }

    public partial class NotSerializableException : ObjectStreamException
    {
        public NotSerializableException(string className) : base(className) { }
    }

    public partial class StreamCorruptedException : ObjectStreamException
    {
        public StreamCorruptedException(string reason) : base(reason) { }
    }
}
