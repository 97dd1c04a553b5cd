// Stand-in for the Java class library: Throwable and the java.lang exceptions as System.Exception subclasses.
using System;

namespace java.lang
{
    public partial class Throwable : global::System.Exception
    {
        private readonly string detailMessage;
        private global::System.Exception cause;

        public Throwable() { }
        public Throwable(string message) : base(message) { detailMessage = message; }
        public Throwable(string message, global::System.Exception cause) : base(message, cause) { detailMessage = message; this.cause = cause; }
        public Throwable(global::System.Exception cause) : base(cause?.ToString(), cause) { detailMessage = cause == null ? null : Object.instancehelper_toString(cause); this.cause = cause; }

        public override string Message => detailMessage ?? base.Message;

        public virtual string getMessage() => detailMessage;
        public virtual string getLocalizedMessage() => getMessage();
        public virtual global::System.Exception getCause() => cause ?? InnerException;
        public virtual string toString() { string m = getLocalizedMessage(); string n = Class.forType(GetType()).getName(); return m != null ? n + ": " + m : n; }
        public virtual void printStackTrace() => instancehelper_printStackTrace(this);

        internal static void setCause(global::System.Exception e, global::System.Exception c) { if (e is Throwable t) t.cause = c; }

        public static string instancehelper_getMessage(global::System.Exception e) => e is Throwable t ? t.getMessage() : e.Message;
        public static string instancehelper_getLocalizedMessage(global::System.Exception e) => e is Throwable t ? t.getLocalizedMessage() : e.Message;
        private static string instancehelper_toString(global::System.Exception e) => e is Throwable t ? t.toString() : e.GetType().FullName + ": " + e.Message;
        private static global::System.Exception instancehelper_getCause(global::System.Exception e) => e is Throwable t ? t.getCause() : e.InnerException;

        // Writes the exception, its stack and its causes to System.err as Java does.
        public static void instancehelper_printStackTrace(global::System.Exception e)
        {
            var sb = new global::System.Text.StringBuilder();
            string prefix = "";
            // Here the cause chain stops after 20 exceptions. Java follows the whole chain, prints
            // "... n more" for shared frames and suppressed exceptions, and marks a repeated cause
            // as a circular reference.
            for (int depth = 0; e != null && depth < 20; depth++, prefix = "Caused by: ")
            {
                sb.Append(prefix).AppendLine(instancehelper_toString(e));
                if (e.StackTrace != null) foreach (string line in e.StackTrace.Split('\n')) sb.Append("\t").AppendLine(line.Trim());
                e = instancehelper_getCause(e);
            }
            System.err.print(sb.ToString());
        }
    }

    public partial class Exception : Throwable
    {
        public Exception() { }
        public Exception(string message) : base(message) { }
        public Exception(string message, global::System.Exception cause) : base(message, cause) { }
        public Exception(global::System.Exception cause) : base(cause) { }
    }

    public partial class RuntimeException : Exception
    {
        public RuntimeException() { }
        public RuntimeException(string message) : base(message) { }
        public RuntimeException(string message, global::System.Exception cause) : base(message, cause) { }
        public RuntimeException(global::System.Exception cause) : base(cause) { }
    }

    public partial class Error : Throwable
    {
        public Error() { }
        public Error(string message) : base(message) { }
        public Error(string message, global::System.Exception cause) : base(message, cause) { }
    }

    public partial class AssertionError : Error
    {
        public AssertionError() { }
        /// <summary>
        /// Unlike Java, a Throwable passed as detail does not become the cause here; only its text
        /// is kept as the message.
        /// </summary>
        public AssertionError(object detail) : base(detail == null ? "null" : Object.instancehelper_toString(detail)) { }
    }

    public partial class IllegalArgumentException : RuntimeException
    {
        public IllegalArgumentException() { }
        public IllegalArgumentException(string message) : base(message) { }
        public IllegalArgumentException(string message, global::System.Exception cause) : base(message, cause) { }
        public IllegalArgumentException(global::System.Exception cause) : base(cause) { }
    }

    public partial class NumberFormatException : IllegalArgumentException
    {
        public NumberFormatException(string message) : base(message) { }
    }

    public partial class IllegalStateException : RuntimeException
    {
        public IllegalStateException() { }
        public IllegalStateException(string message) : base(message) { }
        public IllegalStateException(string message, global::System.Exception cause) : base(message, cause) { }
    }

    public partial class IllegalThreadStateException : IllegalArgumentException { }

    public partial class UnsupportedOperationException : RuntimeException
    {
        public UnsupportedOperationException() { }
        public UnsupportedOperationException(string message) : base(message) { }
    }

    public partial class NullPointerException : RuntimeException
    {
        public NullPointerException() { }
        public NullPointerException(string message) : base(message) { }
    }

    public partial class ClassCastException : RuntimeException
    {
        public ClassCastException() { }
        public ClassCastException(string message) : base(message) { }
    }

    public partial class ArithmeticException : RuntimeException
    {
        public ArithmeticException(string message) : base(message) { }
    }

    public partial class IndexOutOfBoundsException : RuntimeException
    {
        public IndexOutOfBoundsException() { }
        public IndexOutOfBoundsException(string message) : base(message) { }
    }

    public partial class ArrayIndexOutOfBoundsException : IndexOutOfBoundsException
    {
        public ArrayIndexOutOfBoundsException(string message) : base(message) { }
    }

    public partial class InterruptedException : Exception
    {
        public InterruptedException() { }
        public InterruptedException(string message) : base(message) { }
    }

    public partial class ReflectiveOperationException : Exception
    {
        public ReflectiveOperationException() { }
        public ReflectiveOperationException(string message) : base(message) { }
        public ReflectiveOperationException(string message, global::System.Exception cause) : base(message, cause) { }
    }

    public partial class ClassNotFoundException : ReflectiveOperationException
    {
        public ClassNotFoundException() { }
        public ClassNotFoundException(string message) : base(message) { }
        public ClassNotFoundException(string message, global::System.Exception cause) : base(message, cause) { }
    }

    public partial class NoSuchMethodException : ReflectiveOperationException
    {
        public NoSuchMethodException(string message) : base(message) { }
    }
}
