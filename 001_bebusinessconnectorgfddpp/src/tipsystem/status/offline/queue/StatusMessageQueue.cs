/*
 * Keeps a first-in, first-out queue of status messages on disk, one file per message, in a folder
 * named by a property. add marshals a message to XML, encrypts it with the key from the encryption
 * helper, and writes the result as a serialized byte array under a name made of a timestamp and a
 * counter; load reverses those steps. getFirst picks the file whose path compares lowest, which
 * the naming makes the oldest. peek, poll and remove all read that file, and poll and remove also
 * delete it. The constructor taking a property handler has to succeed before the file operations
 * are used, because it sets the folder and the key they rely on.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Runtime.CompilerServices;
using IKVM.Attributes;
using IKVM.Runtime;
using ikvm.@internal;
using ikvm.lang;

namespace be.business.connector.gfddpp.tipsystem.status.offline.queue
{
	
	
	/// <summary>
	/// Exposed as a java.util.Queue of StatusMessageType. contains, iterator, both toArray
	/// overloads, remove(Object), containsAll, removeAll, retainAll and clear throw
	/// UnsupportedOperationException.
	/// </summary>
	[Implements(new string[] { "java.util.Queue" }), global::IKVM.Attributes.Signature("Ljava/lang/Object;Ljava/util/Queue<Lbe/cyrevia/standards/smoa/schema/model/v1/StatusMessageType;>;")]
	public class StatusMessageQueue : global::java.lang.Object, global::java.util.Queue, global::java.util.Collection, global::java.lang.Iterable, global::System.Collections.IEnumerable
	{
		
		
		// Collection equality and hashing fall back to java.lang.Object's identity versions, so
		// two queues over the same folder are not equal.
		[HideFromJava]
		bool global::java.util.Collection.equals(object a)
		{
			
			return global::java.lang.Object.instancehelper_equals(this, a);
		}
		
		[HideFromJava]
		int global::java.util.Collection.hashCode()
		{
			
			return global::java.lang.Object.instancehelper_hashCode(this);
		}
		
		// initialize reads the queue folder from this property and throws if the handler lacks it.
		private const string STATUS_MESSAGE_QUEUE_FOLDER_PROPERTY_NAME = "STATUS_MESSAGE_QUEUE_FOLDER";
		
		private const string FILE_NAME_SEPARATOR = "_";
		
		// Gives the 17-digit, millisecond timestamp that starts every file name, so that names
		// sort by creation time. It is one static instance shared by all queues.
		[Modifiers(Modifiers.Private | Modifiers.Static | Modifiers.Final)]
		private static global::java.text.SimpleDateFormat dateFormat;
		
		// Holds the folder path exactly as read from the property; getStatusMessageQueuePath and
		// getMessageQueuePath both return it.
		private string folder;
		
		// The folder that isEmpty, size and getFirst list. It is built from the folder path in
		// initialize.
		private global::java.io.File queueFolder;
		
		// Per-instance counter appended to each file name. It starts at 0 in both constructors and
		// increases once per generated name, so a new instance starts again at 0 and order across
		// instances rests on the timestamp part.
		private int fileCounter;
		
		private global::be.business.connector.core.utils.PropertyHandler property;
		
		private global::be.business.connector.core.utils.EncryptionUtils encryptionUtils;
		
		// Fetched once in initialize and passed to both queueEncrypt and queueDecrypt.
		private global::java.security.PublicKey publicKey;

		private global::be.cyrevia.gfddpp.common.utils.JaxContextCentralizer jaxContext;

		[Modifiers(Modifiers.Private | Modifiers.Static | Modifiers.Final)]
		private static global::org.apache.log4j.Logger LOG;
		
		// Set in the static constructor from desiredAssertionStatus. When assertions are enabled,
		// remove throws AssertionError if deleting the file fails.
		[Modifiers(Modifiers.Static | Modifiers.Final | Modifiers.Synthetic)]
		internal static bool AssertionsDisabled;
		
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		[global::System.Runtime.CompilerServices.SpecialName]
		public static void NoOp()
		{
		}
		
		// Reads the folder and key through initialize. Any Java exception it raises, including its
		// RuntimeException for a missing property or a folder that cannot be created, is wrapped
		// into IntegrationModuleException with the "error.creation.statusMessageQueue" label.
		[Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			4, 232, 52, 199, 235, 73, 103, 167,
			125, 99, 150
		})]
		public StatusMessageQueue(global::be.business.connector.core.utils.PropertyHandler propertyHandler, global::be.business.connector.core.utils.EncryptionUtils encryptionUtils)
		{
			this.fileCounter = 0;
			this.jaxContext = global::be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance();

			this.property = propertyHandler;
			this.encryptionUtils = encryptionUtils;
			try
			{
				initialize();
			}
			catch (global::System.Exception ex)
			{
				// Maps the caught .NET exception to a Java exception. If it does not map to one,
				// the original is rethrown unchanged.
				global::java.lang.Exception exception = ByteCodeHelper.MapException<global::java.lang.Exception>(ex, ByteCodeHelper.MapFlags.None);
				if (exception == null)
				{
					throw;
				}
				throw new global::be.business.connector.core.exceptions.IntegrationModuleException(global::be.business.connector.core.utils.I18nHelper.getLabel("error.creation.statusMessageQueue"), exception);
			}
		}
		
		// Only non-directory entries count, so a folder holding nothing but subfolders reports
		// empty.
		[LineNumberTable(new byte[]
		{
			47, 231, 69
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool isEmpty()
		{
			global::be.business.connector.gfddpp.tipsystem.status.offline.queue.StatusMessageQueue.NonDirectoryFilter filter = new global::be.business.connector.gfddpp.tipsystem.status.offline.queue.StatusMessageQueue.NonDirectoryFilter(this);
			return new global::java.util.ArrayList(global::java.util.Arrays.asList(queueFolder.listFiles(filter))).isEmpty();
		}

		// Differs from remove only on an empty folder, where it returns null instead of throwing
		// NoSuchElementException.
		[LineNumberTable(new byte[]
		{
			160, 93, 104, 137
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType poll()
		{
			if (!isEmpty())
			{
				return remove();
			}
			return null;
		}

		// Runs three stages in order: XML, sealing, then writing the file. A failure in any stage
		// is logged or printed and returns false, and later stages are not run. It returns true
		// once the write succeeds and the streams are closed.
		[LineNumberTable(new byte[]
		{
			112, 127, 10, 99, 112, 130, 130, 124,
			100, 113, 162, 127, 23, 105, 104, 103,
			103, 123, 98, 98, 103
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool add(global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType statusMessage)
		{
			byte[] xmlBytes;
			try
			{
				// The message is marshalled to XML and then converted as UTF-8, the charset that
				// unseal converts back with.
				xmlBytes = global::java.lang.String.instancehelper_getBytes(this.jaxContext.toXml(ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType>.Value, statusMessage), "UTF-8");
			}
			catch (global::be.cyrevia.gfddpp.common.exceptions.GFDDPPException exception)
			{
				LOG.info(global::java.lang.Throwable.instancehelper_getLocalizedMessage(exception));
				return false;
			}
			byte[] sealedBytes;
			try
			{
				sealedBytes = seal(xmlBytes);
			}
			catch (global::be.business.connector.core.exceptions.IntegrationModuleException exception)
			{
				LOG.info(exception.getLocalizedMessage());
				return false;
			}
			global::java.io.FileOutputStream fileOutputStream = null;
			global::java.io.ObjectOutputStream objectOutputStream = null;
			try
			{
				// The file goes straight into the queue folder under a fresh name.
				// FileOutputStream creates the file, or truncates it if a file of that name
				// already exists.
				fileOutputStream = new global::java.io.FileOutputStream(getStatusMessageQueuePath() + global::java.io.File.separator + generateFileName());
				// The sealed bytes are written as a serialized byte[] with an object stream
				// header. For that reason load must read them back through an ObjectInputStream
				// and cannot read raw file bytes.
				objectOutputStream = new global::java.io.ObjectOutputStream(fileOutputStream);
				objectOutputStream.writeObject(sealedBytes);
				objectOutputStream.flush();
				objectOutputStream.close();
				fileOutputStream.close();
			}
			catch (global::java.io.IOException ex)
			{
				global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				return false;
			}
			finally
			{
				// Closed on the error path too; closing a closed stream does nothing.
				try
				{
					if (objectOutputStream != null)
					{
						objectOutputStream.close();
					}
					if (fileOutputStream != null)
					{
						fileOutputStream.close();
					}
				}
				catch (global::java.io.IOException ex)
				{
					global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				}
			}
			return true;
		}
		
		// The folder path is stored first because queueFolder and the error message both read it
		// back through getStatusMessageQueuePath. The public key is fetched before the folder is
		// checked. An existing folder is reused as it is, and mkdirs also creates any missing
		// parent folders.
		[Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" })]
		[LineNumberTable(new byte[]
		{
			16, 114, 118, 98, 144, 118, 145, 108,
			99, 108, 99, 159, 6
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		private void initialize()
		{
			if (property.hasProperty(STATUS_MESSAGE_QUEUE_FOLDER_PROPERTY_NAME))
			{
				setStatusMessageQueuePath(property.getProperty(STATUS_MESSAGE_QUEUE_FOLDER_PROPERTY_NAME));
			}
			else
			{
				throw new global::java.lang.RuntimeException("MESSAGE_QUEUE_FOLDER not found in properties file !");
			}
			this.queueFolder = new global::java.io.File(getStatusMessageQueuePath());
			this.publicKey = this.encryptionUtils.getPublicKey();
			if (!this.queueFolder.exists())
			{
				if (!this.queueFolder.mkdirs())
				{
					throw new global::java.lang.RuntimeException("Not able to create folder " + getStatusMessageQueuePath());
				}
			}
		}
		
		private void setStatusMessageQueuePath(string path)
		{
			this.folder = path;
		}

		public virtual string getStatusMessageQueuePath()
		{
			return this.folder;
		}
		
		// Returns null when no plain file exists. Otherwise it keeps the file whose path compares
		// lowest under File.compareTo. Names in one folder share their prefix, so the timestamp
		// decides first and then the padded counter: for two names with the same timestamp ending
		// in "_0000000002" and "_0000000010", the first is smaller at the ninth counter digit ('0'
		// before '1') and is chosen.
		[LineNumberTable(new byte[]
		{
			160, 122, 231, 70, 109, 145, 130, 132,
			100, 98, 98, 108, 100, 228, 61, 229,
			69
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		private global::java.io.File getFirst()
		{
			global::be.business.connector.gfddpp.tipsystem.status.offline.queue.StatusMessageQueue.FirstFileFilter filter = new global::be.business.connector.gfddpp.tipsystem.status.offline.queue.StatusMessageQueue.FirstFileFilter(this);
			global::java.io.File[] files = queueFolder.listFiles(filter);
			switch (files.Length)
			{
			case 0:
				return null;
			case 1:
				return files[0];
			default:
				global::java.io.File firstFile = files[0];
				for (int i = 1; i < files.Length; i++)
				{
					if (files[i].compareTo(firstFile) < 0)
					{
						firstFile = files[i];
					}
				}
				return firstFile;
			}
		}
		
		// Reads the serialized byte array, decrypts it and unmarshals it into a message. Every
		// failure prints the stack trace and returns null instead of throwing, so callers get null
		// for a file that is unreadable or not decryptable.
		[LineNumberTable(new byte[]
		{
			160, 148, 103, 103, 130, 123, 127, 88,
			103, 127, 27, 102, 102, 127, 67, 130,
			102, 134, 105, 121, 127, 54, 98, 103,
			98, 98, 103, 127, 27, 98, 98, 103,
			98, 98, 103, 98, 98, 103
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		private global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType load(global::java.io.File fileToGet)
		{
			global::java.io.FileInputStream fileInputStream = null;
			global::java.io.ObjectInputStream objectInputStream = null;
			try
			{
				fileInputStream = new global::java.io.FileInputStream(fileToGet);
				objectInputStream = new global::be.business.connector.gfddpp.tipsystem.status.offline.queue.StatusMessageQueue.ByteArrayObjectInputStream(fileInputStream);
				byte[] sealedBytes;
				try
				{
					// ByteArrayObjectInputStream rejects any serialized class except byte[] by
					// throwing InvalidClassException, which is an IOException. Such a file is
					// therefore handled by the catch below and deleted.
					sealedBytes = (byte[])objectInputStream.readObject();
				}
				catch (global::java.io.IOException ex)
				{
					global::java.lang.Throwable.instancehelper_printStackTrace(ex);
					LOG.error("IOException: the file:" + fileToGet.getName() + "will be deleted\n" + global::java.lang.Throwable.instancehelper_getMessage(ex));
					objectInputStream.close();
					fileInputStream.close();
					fileToGet.delete();
					return null;
				}
				objectInputStream.close();
				fileInputStream.close();
				// The decrypted bytes are XML and are unmarshalled into the message type.
				return (global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType)jaxContext.toObject(ikvm.@internal.ClassLiteral<global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType>.Value, unseal(sealedBytes));
			}
			catch (global::java.io.FileNotFoundException ex)
			{
				global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				return null;
			}
			catch (global::java.io.IOException ex)
			{
				global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				LOG.error("IOException: the file:" + fileToGet.getName() + "will be deleted\n" + global::java.lang.Throwable.instancehelper_getMessage(ex));
				return null;
			}
			catch (global::java.lang.ClassNotFoundException ex)
			{
				global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				return null;
			}
			catch (global::be.business.connector.core.exceptions.IntegrationModuleException ex)
			{
				global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				return null;
			}
			catch (global::be.cyrevia.gfddpp.common.exceptions.GFDDPPException ex)
			{
				global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				return null;
			}
			finally
			{
				// Closed on every path, also when the stream header cannot be read.
				global::org.apache.commons.io.IOUtils.closeQuietly(objectInputStream);
				global::org.apache.commons.io.IOUtils.closeQuietly(fileInputStream);
			}
		}
		
		// Reads and then deletes the oldest file. The delete runs even when load returned null, so
		// an unreadable entry is dropped and null is returned in its place. NoSuchElementException
		// is thrown only when no plain file is present.
		[LineNumberTable(new byte[]
		{
			160, 81, 104, 103, 104, 103, 117, 130
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType remove()
		{
			if (!isEmpty())
			{
				global::java.io.File first = getFirst();
				global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType statusMessageType = load(first);
				// Deletion happens after load has closed its streams in its finally block.
				bool deleted = first.delete();
				if (!StatusMessageQueue.AssertionsDisabled && !deleted)
				{
					throw new global::java.lang.AssertionError();
				}
				return statusMessageType;
			}
			throw new global::java.util.NoSuchElementException();
		}
		
		// queueDecrypt hands back a string. Re-encoding it as UTF-8 gives the XML bytes that add
		// produced with the same charset, and these are then unmarshalled.
		[Throws(new string[]
		{
			"be.business.connector.core.exceptions.IntegrationModuleException",
			"be.cyrevia.gfddpp.common.exceptions.GFDDPPException"
		})]
		[LineNumberTable(new byte[]
		{
			160, 188, 127, 19, 97, 112
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		private byte[] unseal(byte[] cipheredData)
		{
			try
			{
				return global::java.lang.String.instancehelper_getBytes(this.encryptionUtils.queueDecrypt(cipheredData, this.publicKey), "UTF-8");
			}
			catch (global::java.io.UnsupportedEncodingException ex)
			{
				// An UnsupportedEncodingException is logged here and rethrown as GFDDPPException,
				// which load turns into a null result.
				LOG.error("UnsupportedEncodingException in unseal method", ex);
				throw new global::be.cyrevia.gfddpp.common.exceptions.GFDDPPException("UnsupportedEncodingException in unseal method");
			}
		}
		
		public virtual global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType element()
		{
			return null;
		}
		
		// Loads the oldest message without deleting it, so repeated calls return the same message
		// until it is removed. It returns null when the queue is empty or the file cannot be read.
		// An unreadable file may be deleted by load during the call.
		[LineNumberTable(new byte[]
		{
			160, 107, 104, 143
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType peek()
		{
			if (!isEmpty())
			{
				return load(getFirst());
			}
			return null;
		}
		
		// The Object-returning and Object-taking bridges below only forward to the typed members.
		[Modifiers(Modifiers.Public | Modifiers.Bridge | Modifiers.Synthetic)]
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual object ElementAsObject()
		{
			return this.element();
		}
		
		[Modifiers(Modifiers.Public | Modifiers.Bridge | Modifiers.Synthetic)]
		[LineNumberTable(1)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object PollAsObject()
		{
			return this.poll();
		}
		
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		[Modifiers(Modifiers.Public | Modifiers.Bridge | Modifiers.Synthetic)]
		public virtual bool offer(object obj)
		{
			// The cast throws InvalidCastException for anything that is not a StatusMessageType. A
			// null argument passes the cast and reaches add.
			return this.offer((global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType)obj);
		}
		
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		[Modifiers(Modifiers.Public | Modifiers.Bridge | Modifiers.Synthetic)]
		public virtual object PeekAsObject()
		{
			return this.peek();
		}
		
		[LineNumberTable(1)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		[Modifiers(Modifiers.Public | Modifiers.Bridge | Modifiers.Synthetic)]
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public virtual bool add(object obj)
		{
			return this.add((global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType)obj);
		}
		
		[LineNumberTable(1)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		[Modifiers(Modifiers.Public | Modifiers.Bridge | Modifiers.Synthetic)]
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object RemoveAsObject()
		{
			return this.remove();
		}
		
		// The explicit java.util.Queue members route through the Object bridges to the typed poll,
		// remove, element and peek.
		[HideFromJava]
		object global::java.util.Queue.poll()
		{
			return this.PollAsObject();
		}
		
		[HideFromJava]
		object global::java.util.Queue.remove()
		{
			return this.RemoveAsObject();
		}
		
		[HideFromJava]
		object global::java.util.Queue.element()
		{
			return this.ElementAsObject();
		}
		
		[HideFromJava]
		object global::java.util.Queue.peek()
		{
			return this.PeekAsObject();
		}
		
		[SpecialName]
		[HideFromJava]
		IEnumerator global::System.Collections.IEnumerable.GetEnumerator()
		{
			return new IterableEnumerator(this);
		}
		
		// Accepts every entry that is not a directory; isEmpty counts what it accepts.
		[EnclosingMethod(null, "isEmpty", "()Z")]
		[SpecialName]
		internal class NonDirectoryFilter : global::java.lang.Object, global::java.io.FileFilter
		{

			[Modifiers(Modifiers.Synthetic | Modifiers.Final)]
			internal StatusMessageQueue Owner;
			[LineNumberTable(new byte[]
			{
				159, 143, 231, 160, 96
			})]
			[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
			internal NonDirectoryFilter(StatusMessageQueue owner)
			{
				this.Owner = owner;
			}
			
			[LineNumberTable(99)]
			[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
			public virtual bool accept(global::java.io.File pathname)
			{
				return !pathname.isDirectory();
			}
			

		}
		
		// Applies the same test as NonDirectoryFilter and limits getFirst to plain files.
		[EnclosingMethod(null, "getFirst", "()Ljava.io.File;")]
		[SpecialName]
		internal class FirstFileFilter : global::java.lang.Object, global::java.io.FileFilter
		{

			[Modifiers(Modifiers.Synthetic | Modifiers.Final)]
			internal StatusMessageQueue Owner;
			[LineNumberTable(new byte[]
			{
				159, 143, 231, 160, 235
			})]
			[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
			internal FirstFileFilter(StatusMessageQueue owner)
			{
				this.Owner = owner;
			}
			
			[LineNumberTable(238)]
			[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
			public virtual bool accept(global::java.io.File pathname)
			{
				return !pathname.isDirectory();
			}
			

		}

		// Restricts deserialization to byte arrays, the only type add writes.
		internal class ByteArrayObjectInputStream : global::java.io.ObjectInputStream
		{
			internal ByteArrayObjectInputStream(global::java.io.InputStream input)
				: base(input)
			{
			}

			protected override global::java.lang.Class resolveClass(global::java.io.ObjectStreamClass desc)
			{
				// "[B" is the JVM class name of byte[]. Any other class is refused before it is
				// resolved or instantiated.
				if (!"[B".Equals(desc.getName()))
				{
					throw new global::java.io.InvalidClassException(desc.getName(), "Unexpected class in status message file");
				}
				return base.resolveClass(desc);
			}
		}

		// Counts every name that list returns for the folder, directories included.
		[LineNumberTable(92)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual int size()
		{
			return this.queueFolder.list().Length;
		}
		[LineNumberTable(107)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool contains(object o)
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[global::IKVM.Attributes.Signature("()Ljava/util/Iterator<Lbe/cyrevia/standards/smoa/schema/model/v1/StatusMessageType;>;")]
		[LineNumberTable(112)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual global::java.util.Iterator iterator()
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[LineNumberTable(117)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual object[] toArray()
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[global::IKVM.Attributes.Signature("<T:Ljava/lang/Object;>([TT;)[TT;")]
		[LineNumberTable(122)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual object[] toArray(object[] a)
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[LineNumberTable(127)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool remove(object o)
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[global::IKVM.Attributes.Signature("(Ljava/util/Collection<*>;)Z")]
		[LineNumberTable(132)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool containsAll(global::java.util.Collection c)
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[global::IKVM.Attributes.Signature("(Ljava/util/Collection<+Lbe/cyrevia/standards/smoa/schema/model/v1/StatusMessageType;>;)Z")]
		[LineNumberTable(new byte[]
		{
			87, 98, 117, 42, 136
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool addAll(global::java.util.Collection c)
		{
			// Offers every element even after a failure, and returns true only if all succeed. For
			// example, with three messages where the second fails to seal, all three are
			// attempted, two files are written and the result is false. An empty collection
			// returns true.
			bool allOffered = true;
			global::java.util.Iterator iterator = c.iterator();
			while (iterator.hasNext())
			{
				global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType element = (global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType)iterator.next();
				// The non-short-circuit &= keeps offer running for later elements after an earlier
				// false.
				allOffered &= this.offer(element);
			}
			return allOffered;
		}
		[global::IKVM.Attributes.Signature("(Ljava/util/Collection<*>;)Z")]
		[LineNumberTable(145)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool removeAll(global::java.util.Collection c)
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[global::IKVM.Attributes.Signature("(Ljava/util/Collection<*>;)Z")]
		[LineNumberTable(150)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool retainAll(global::java.util.Collection c)
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		[LineNumberTable(155)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual void clear()
		{
			throw new global::java.lang.UnsupportedOperationException();
		}
		public virtual string getMessageQueuePath()
		{
			return this.folder;
		}
		
		// Reads one byte at a time until read returns -1, then returns the collected bytes. An
		// IOException prints the stack trace and returns null.
		[LineNumberTable(new byte[]
		{
			160, 197, 134, 98, 39, 139, 103, 121,
			98, 103
		})]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		private byte[] getBytes(global::java.io.InputStream inputStream)
		{
			global::java.io.ByteArrayOutputStream byteArrayOutputStream;
			try
			{
				byteArrayOutputStream = new global::java.io.ByteArrayOutputStream();
				int nextByte;
				while ((nextByte = inputStream.read()) >= 0)
				{
					byteArrayOutputStream.write(nextByte);
				}
			}
			catch (global::java.io.IOException ex)
			{
				global::java.lang.Throwable.instancehelper_printStackTrace(ex);
				return null;
			}
			return byteArrayOutputStream.toByteArray();
		}

		// The queue has no capacity bound, so offer behaves exactly like add and reports failure
		// as false.
		[LineNumberTable(190)]
		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool offer(global::be.cyrevia.standards.smoa.schema.model.v1.StatusMessageType e)
		{
			return add(e);
		}

		// Encrypts with the key fetched in initialize. Its IntegrationModuleException makes add
		// return false.
		[LineNumberTable(new byte[]
		{
			160, 235, 98, 115
		})]
		[Throws(new string[] { "be.business.connector.core.exceptions.IntegrationModuleException" }), global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		private byte[] seal(byte[] content)
		{
			return encryptionUtils.queueEncrypt(content, publicKey);
		}

		// Sets only the counter and the JAXB helper. initialize is not run, so folder,
		// queueFolder, publicKey, property and encryptionUtils stay null.
		[LineNumberTable(new byte[]
		{
			0, 232, 56, 199, 235, 70
		}), global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining)]
		public StatusMessageQueue()
		{
			this.fileCounter = 0;
			this.jaxContext = global::be.cyrevia.gfddpp.common.utils.JaxContextCentralizer.getInstance();
		}

		[global::System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.NoInlining), LineNumberTable(232)]
		private string generateFileName()
		{
			// Name layout: a 17-digit timestamp, "_", then the counter padded to ten digits. For
			// example, two messages in one millisecond get the suffixes "_0000000000" and
			// "_0000000001", and name order stays add order past "_9".
			return new global::java.lang.StringBuilder(StatusMessageQueue.dateFormat.format(new global::java.util.Date())).append(FILE_NAME_SEPARATOR).append((this.fileCounter++).ToString("D10")).toString();
		}

		// The shared date format and logger are set here, before any instance can generate a file
		// name or log.
		[LineNumberTable(new byte[]
		{
			159, 177, 181, 239, 74
		})]
		static StatusMessageQueue()
		{
			StatusMessageQueue.AssertionsDisabled = !ClassLiteral<StatusMessageQueue>.Value.desiredAssertionStatus();
			StatusMessageQueue.dateFormat = new global::java.text.SimpleDateFormat("yyyyMMddHHmmssSSS");
			StatusMessageQueue.LOG = global::org.apache.log4j.Logger.getLogger(ClassLiteral<StatusMessageQueue>.Value);
		}
	}
}
