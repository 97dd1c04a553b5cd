using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using IKVM.Attributes;
using IKVM.Runtime;
using java.io;
using java.lang;
using java.text;
using java.util;
using org.apache.commons.io;
using org.apache.commons.lang3;
using org.apache.log4j;

namespace be.business.connector.gfddpp.tipsystem.offline.queue
{
	[ImplementsAttribute(new string[]
	{
		"java.util.Queue"
	})]
	[SignatureAttribute("<T::Ljava/io/Serializable;>Ljava/lang/Object;Ljava/util/Queue<TT;>;")]
	public class MessageQueue : java.lang.Object, Queue, Collection, Iterable, System.Collections.IEnumerable
	{
		private const string MESSAGE_QUEUE_FOLDER_PROPERTY_NAME = "MESSAGE_QUEUE_FOLDER";

		// A single SimpleDateFormat is shared by every instance; it keeps internal state, so calls
		// from several threads at once can corrupt the formatted name.
		private static SimpleDateFormat dateFormat;

		private const string FILE_NAME_SEPARATOR = "_";

		public const string FILE_LOCK_SUFFIX = "_LOCK";

		private static Logger LOG;

		private string folder;

		private File queueFolder;

		private int fileCounter;

		private PropertyHandler property;

		private EncryptionUtils encryptionUtils;

		private java.security.PublicKey publicKey;

		internal static bool AssertionsDisabled;

		[LineNumberTable(new byte[]
		{
			159, 187, 181, 207
		})]
		static MessageQueue()
		{
			AssertionsDisabled = !ikvm.@internal.ClassLiteral<MessageQueue>.Value.desiredAssertionStatus();
			dateFormat = new SimpleDateFormat("yyyyMMddHHmmssSSS");
			LOG = Logger.getLogger(ikvm.@internal.ClassLiteral<MessageQueue>.Value);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[ThrowsAttribute(new string[]
		{
			"be.business.connector.core.exceptions.IntegrationModuleException"
		})]
		[LineNumberTable(new byte[]
		{
			11, 232, 59, 231, 70, 103, 103, 104
		})]
		public MessageQueue(PropertyHandler propertyHandler, EncryptionUtils encryptionUtils)
		{
			this.fileCounter = 0;
			this.property = propertyHandler;
			this.encryptionUtils = encryptionUtils;
			this.initialize();
		}

		[HideFromJava]
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return new ikvm.lang.IterableEnumerator(this);
		}

		[HideFromJava]
		object Queue.poll()
		{
			return this.PollBoxed();
		}

		[HideFromJava]
		object Queue.remove()
		{
			return this.RemoveBoxed();
		}

		[HideFromJava]
		object Queue.element()
		{
			return this.ElementBoxed();
		}

		[HideFromJava]
		object Queue.peek()
		{
			return this.PeekBoxed();
		}

		[HideFromJava]
		bool Collection.equals(object a)
		{
			return java.lang.Object.instancehelper_equals(this, a);
		}

		[HideFromJava]
		int Collection.hashCode()
		{
			return java.lang.Object.instancehelper_hashCode(this);
		}

		[LineNumberTable(95)]
		[SignatureAttribute("(TT;)Z")]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool add(Serializable e)
		{
			return this.offer(e);
		}

		[ThrowsAttribute(new string[]
		{
			"be.business.connector.core.exceptions.IntegrationModuleException"
		})]
		[LineNumberTable(new byte[]
		{
			18, 114, 118, 98, 144, 118, 145, 108,
			99, 108, 99, 159, 6
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void initialize()
		{
			// The folder setting is required; without it construction fails with a
			// RuntimeException.
			if (this.property.hasProperty(MESSAGE_QUEUE_FOLDER_PROPERTY_NAME))
			{
				this.setMessageQueuePath(this.property.getProperty(MESSAGE_QUEUE_FOLDER_PROPERTY_NAME));
			}
			else
			{
				throw new RuntimeException("MESSAGE_QUEUE_FOLDER not found in properties file !");
			}
			this.queueFolder = new File(this.getMessageQueuePath());
			// The same key is used to encrypt on save and decrypt on load, so files are readable
			// only while the key source stays the same.
			this.publicKey = this.encryptionUtils.getPublicKey();
			// The folder is created with any missing parents; startup fails if it is missing and
			// cannot be created.
			if (!this.queueFolder.exists() && !this.queueFolder.mkdirs())
			{
				throw new RuntimeException(new java.lang.StringBuilder().append("Not able to create folder ").append(this.getMessageQueuePath()).toString());
			}
		}

		private void setMessageQueuePath(string folder)
		{
			this.folder = folder;
		}

		public virtual string getMessageQueuePath()
		{
			return this.folder;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[SignatureAttribute("(TT;)Z")]
		[LineNumberTable(100)]
		public virtual bool offer(Serializable e)
		{
			return this.save(e);
		}

		[SignatureAttribute("(TT;)Z")]
		[LineNumberTable(new byte[]
		{
			159, 82, 170, 121, 98, 99, 131, 126,
			100, 113, 194, 127, 23, 105, 105, 103,
			251, 73, 107, 127, 4, 100, 159, 7,
			234, 59, 107, 127, 4, 100, 255, 7,
			53, 102, 98, 238, 70, 107, 127, 4,
			100, 159, 7, 227, 59, 107, 127, 4,
			100, 255, 7, 56
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool save(Serializable item)
		{
			object itemObject = item.ToObject();
			byte[] serialized = this.serialize(item);
			FileOutputStream fileOutputStream = null;
			ObjectOutputStream objectOutputStream = null;
			byte[] sealedBytes;
			try
			{
				// The item is serialized and Base64-encoded first, then encrypted with the public
				// key; load reverses this as decrypt, UTF-8 bytes, Base64 decode, read object.
				sealedBytes = this.seal(serialized);
			}
			catch (IntegrationModuleException ex)
			{
				// An encryption failure is logged and reported as false, with no file written.
				LOG.info(ex.getLocalizedMessage());
				return false;
			}
			try
			{
				fileOutputStream = new FileOutputStream(new java.lang.StringBuilder().append(this.getMessageQueuePath()).append(File.separator).append(this.generateFileName()).toString());
				objectOutputStream = new ObjectOutputStream(fileOutputStream);
				// The encrypted bytes are wrapped as one serialized byte array, so load must read
				// exactly one object and cast it to byte[].
				objectOutputStream.writeObject(sealedBytes);
				// Streams are closed here and again in finally; the second close of an already
				// closed stream does nothing.
				objectOutputStream.close();
				fileOutputStream.close();
				return true;
			}
			catch (IOException ex)
			{
				ex.printStackTrace();
				return false;
			}
			finally
			{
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
				catch (IOException ex)
				{
					LOG.error(new java.lang.StringBuilder().append("Can not save object ").append(java.lang.Object.instancehelper_toString(itemObject)).toString(), ex);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(90)]
		public virtual bool isEmpty()
		{
			// ArrayUtils.isEmpty also treats a null listing as empty, for example when the folder
			// has been deleted.
			return ArrayUtils.isEmpty(this.queueFolder.list());
		}

		[SignatureAttribute("()TT;")]
		[LineNumberTable(new byte[]
		{
			90, 104, 159, 8
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual Serializable peek()
		{
			// An empty folder gives null; a file that cannot be read or decrypted also gives null,
			// so a null result does not prove the queue is empty.
			if (this.isEmpty())
			{
				return default(Serializable);
			}
			return this.load(this.getFirstFile());
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			161, 94, 103, 183
		})]
		private File getFirstFile()
		{
			string firstFileName = this.getFirstFileName();
			return new File(new java.lang.StringBuilder().append(this.getMessageQueuePath()).append(File.separator).append(firstFileName).toString());
		}

		[SignatureAttribute("(Ljava/io/File;)TT;")]
		[LineNumberTable(new byte[]
		{
			160, 174, 98, 162, 103, 135, 108, 136,
			114, 255, 32, 82, 105, 127, 2, 100,
			159, 7, 255, 0, 59, 105, 127, 2,
			100, 255, 7, 43, 121, 98, 238, 80,
			105, 127, 2, 100, 159, 7, 227, 59,
			105, 127, 2, 100, 255, 7, 46, 120,
			98, 238, 77, 105, 127, 2, 100, 159,
			7, 227, 59, 105, 127, 2, 100, 255,
			7, 49, 120, 98, 238, 74, 105, 127,
			2, 100, 159, 7, 227, 59, 105, 127,
			2, 100, 255, 7, 52, 120, 98, 113,
			238, 70, 105, 127, 2, 100, 159, 7,
			227, 59, 105, 127, 2, 100, 255, 7,
			56
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private Serializable load(File itemFile)
		{
			FileInputStream fileInputStream = null;
			ObjectInputStream objectInputStream = null;
			try
			{
				fileInputStream = new FileInputStream(itemFile);
				objectInputStream = new ObjectInputStream(fileInputStream);
				return this.unserialize(this.unseal((byte[])objectInputStream.readObject()));
			}
			catch (FileNotFoundException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
			catch (IOException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
			catch (ClassNotFoundException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
			catch (IntegrationModuleException ex)
			{
				LOG.info(ex.getLocalizedMessage());
				ex.printStackTrace();
				return default(Serializable);
			}
			finally
			{
				try
				{
					if (objectInputStream != null)
					{
						objectInputStream.close();
					}
					if (fileInputStream != null)
					{
						fileInputStream.close();
					}
				}
				catch (IOException ex)
				{
					LOG.error(new java.lang.StringBuilder().append("Can not load file").append(itemFile.getAbsolutePath()).toString(), ex);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[SignatureAttribute("()TT;")]
		[LineNumberTable(new byte[]
		{
			55, 104, 103, 112, 103, 117, 148
		})]
		public virtual Serializable remove()
		{
			if (this.isEmpty())
			{
				throw new NoSuchElementException();
			}
			File firstFile = this.getFirstFile();
			Serializable serializable = this.load(firstFile);
			// The file is deleted even when load returned null, so an item that cannot be read or
			// decrypted is dropped for good. A failed delete is only caught while assertions are
			// enabled.
			bool deleted = firstFile.delete();
			if (!AssertionsDisabled && !deleted)
			{
				throw new AssertionError();
			}
			return serializable;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			160, 213, 103, 215
		})]
		private File getFirstFileAndLock()
		{
			string firstFileName = this.getFirstFileName();
			return this.lockFile(new File(new java.lang.StringBuilder().append(this.getMessageQueuePath()).append(File.separator).append(firstFileName).toString()));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			159, 44, 74, 98, 130, 102, 103, 103,
			104, 102, 134, 105, 248, 70, 105, 127,
			2, 100, 159, 7, 234, 59, 105, 127,
			2, 100, 255, 7, 55, 103, 98, 206,
			105, 127, 2, 100, 159, 7, 227, 59,
			105, 127, 2, 100, 255, 7, 58
		})]
		[SignatureAttribute("(TT;)[B")]
		public virtual byte[] serialize(Serializable clearObject)
		{
			object itemObject = clearObject.ToObject();
			ByteArrayOutputStream byteArrayOutputStream = null;
			ObjectOutputStream objectOutputStream = null;
			try
			{
				byteArrayOutputStream = new ByteArrayOutputStream();
				objectOutputStream = new ObjectOutputStream(byteArrayOutputStream);
				objectOutputStream.writeObject(itemObject);
				byte[] buf = byteArrayOutputStream.toByteArray();
				objectOutputStream.close();
				byteArrayOutputStream.close();
				// The result is Base64 text rather than raw bytes, which matches unseal turning
				// the decrypted string back into UTF-8 bytes.
				return org.bouncycastle.util.encoders.Base64.encode(buf);
			}
			catch (IOException ex)
			{
				ex.printStackTrace();
				// A serialization failure gives null, and save then passes that null to the
				// encryption step.
				return null;
			}
			finally
			{
				try
				{
					if (byteArrayOutputStream != null)
					{
						byteArrayOutputStream.close();
					}
					if (objectOutputStream != null)
					{
						objectOutputStream.close();
					}
				}
				catch (IOException ex)
				{
					LOG.error(new java.lang.StringBuilder().append("error serializing ").append(java.lang.Object.instancehelper_toString(itemObject)).toString(), ex);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[ThrowsAttribute(new string[]
		{
			"be.business.connector.core.exceptions.IntegrationModuleException"
		})]
		[LineNumberTable(new byte[]
		{
			161, 76, 98, 115
		})]
		private byte[] seal(byte[] clearBytes)
		{
			return this.encryptionUtils.queueEncrypt(clearBytes, this.publicKey);
		}

		[LineNumberTable(581)]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string generateFileName()
		{
			// The counter breaks ties between two saves in the same millisecond, giving
			// "..._0000000000" then "..._0000000001". It restarts at zero on each new instance,
			// and is padded to ten digits, so name order stays save order past "_9".
			return new java.lang.StringBuilder().append(dateFormat.format(new Date())).append(FILE_NAME_SEPARATOR).append((this.fileCounter++).ToString("D10")).toString();
		}

		[ThrowsAttribute(new string[]
		{
			"be.business.connector.core.exceptions.IntegrationModuleException"
		})]
		[LineNumberTable(new byte[]
		{
			161, 82, 147, 127, 2, 129, 134
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private byte[] unseal(byte[] sealedBytes)
		{
			string decrypted = this.encryptionUtils.queueDecrypt(sealedBytes, this.publicKey);
			try
			{
				// UTF-8 is always available in Java, so this catch should not be reached; if it
				// were, the null would reach unserialize.
				return java.lang.String.instancehelper_getBytes(decrypted, "UTF-8");
			}
			catch (UnsupportedEncodingException ex)
			{
				ex.printStackTrace();
				return null;
			}
		}

		[SignatureAttribute("([B)TT;")]
		[LineNumberTable(new byte[]
		{
			161, 58, 135, 103, 103, 103, 102, 102,
			127, 36, 98, 103, 116, 98, 103
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual Serializable unserialize(byte[] serializedObject)
		{
			try
			{
				ByteArrayInputStream byteArrayInputStream = new ByteArrayInputStream(org.bouncycastle.util.encoders.Base64.decode(serializedObject));
				ObjectInputStream objectInputStream = new ObjectInputStream(byteArrayInputStream);
				object itemObject = objectInputStream.readObject();
				byteArrayInputStream.close();
				objectInputStream.close();
				return Serializable.Cast(itemObject);
			}
			catch (IOException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
			catch (ClassNotFoundException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
		}

		[LineNumberTable(new byte[]
		{
			161, 150, 108, 145, 130, 132, 100, 98,
			98, 108, 100, 228, 61, 229, 69
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual string getFirstFileName()
		{
			string[] names = this.queueFolder.list();
			switch (names.Length)
			{
			case 0:
				return null;
			case 1:
				return names[0];
			default:
			{
				string firstName = names[0];
				for (int i = 1; i < names.Length; i++)
				{
					// Plain string comparison picks the oldest item only because names begin with
					// a fixed-width timestamp; for example "20240101120000000_3" sorts before
					// "20240101120000001_0". Every file in the folder competes, so a stray file
					// with a lower name would be read first.
					if (java.lang.String.instancehelper_compareTo(names[i], firstName) < 0)
					{
						firstName = names[i];
					}
				}
				return firstName;
			}
			}
		}

		[LineNumberTable(new byte[]
		{
			161, 102, 159, 21, 130, 127, 11, 113,
			137, 100, 111, 98, 143
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private File lockFile(File itemFile)
		{
			if (StringUtils.endsWith(CharSequence.Cast(itemFile.getAbsolutePath()), CharSequence.Cast(FILE_LOCK_SUFFIX)))
			{
				return itemFile;
			}
			// Locking appends "_LOCK" to the full path, so the locked name still sorts right after
			// its unlocked form and the item stays first in the queue.
			File file = new File(new java.lang.StringBuilder().append(itemFile.getAbsolutePath()).append(FILE_LOCK_SUFFIX).toString());
			// The modification time is set to now just before the rename, so the time stamp shows
			// when the lock was taken.
			itemFile.setLastModified(new Date().getTime());
			if (!itemFile.renameTo(file))
			{
				LOG.error("Problem with locking file.");
			}
			else
			{
				LOG.info("File successfully locked.");
			}
			// The locked path is returned even when the rename fails, so the caller then tries to
			// read a file that may not exist and gets a null item.
			return file;
		}

		[LineNumberTable(new byte[]
		{
			161, 127, 127, 21, 175, 155, 105, 100,
			111, 98, 145
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void unlockFile(File lockedFile)
		{
			if (!StringUtils.endsWith(CharSequence.Cast(lockedFile.getAbsolutePath()), CharSequence.Cast(FILE_LOCK_SUFFIX)))
			{
				LOG.info("File to unlock is already unlocked.");
			}
			// StringUtils.remove strips every occurrence of "_LOCK" anywhere in the absolute path,
			// not only the trailing suffix, so a folder path holding that text would produce the
			// wrong target. When the name has no suffix, the rename targets the same name.
			File file = new File(StringUtils.remove(lockedFile.getAbsolutePath(), FILE_LOCK_SUFFIX));
			if (!lockedFile.renameTo(file))
			{
				LOG.error("Problem with unlocking file.");
			}
			else
			{
				LOG.info("File successfully unlocked.");
			}
		}

		[SignatureAttribute("()TT;")]
		[LineNumberTable(new byte[]
		{
			75, 104, 159, 8
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual Serializable element()
		{
			if (this.isEmpty())
			{
				throw new NoSuchElementException();
			}
			return this.load(this.getFirstFile());
		}

		[LineNumberTable(new byte[]
		{
			67, 104, 159, 2
		})]
		[SignatureAttribute("()TT;")]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual Serializable poll()
		{
			if (this.isEmpty())
			{
				return default(Serializable);
			}
			// The emptiness check is repeated inside remove, so another process emptying the
			// folder between the two checks raises NoSuchElementException.
			return this.remove();
		}

		[SignatureAttribute("()TT;")]
		[LineNumberTable(new byte[]
		{
			82, 104, 159, 8
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual Serializable elementAndLockItem()
		{
			if (this.isEmpty())
			{
				throw new NoSuchElementException();
			}
			// The first item is renamed to its locked form, then read from the locked path.
			return this.load(this.getFirstFileAndLock());
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(148)]
		public virtual int size()
		{
			// Unlike isEmpty, this dereferences the listing directly, so it throws if the folder
			// can no longer be listed. Locked files count too.
			return this.queueFolder.list().Length;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(156)]
		public virtual bool contains(object o)
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(164)]
		[SignatureAttribute("(Ljava/util/Collection<*>;)Z")]
		public virtual bool removeAll(Collection c)
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(172)]
		[SignatureAttribute("(Ljava/util/Collection<*>;)Z")]
		public virtual bool retainAll(Collection c)
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(180)]
		public virtual void clear()
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(188)]
		[SignatureAttribute("(Ljava/util/Collection<*>;)Z")]
		public virtual bool containsAll(Collection c)
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(196)]
		[SignatureAttribute("()Ljava/util/Iterator<TT;>;")]
		public virtual Iterator iterator()
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(204)]
		public virtual object[] toArray()
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(212)]
		public virtual bool remove(object o)
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(221)]
		[SignatureAttribute("<T:Ljava/lang/Object;>([TT;)[TT;")]
		public virtual object[] toArray(object[] a)
		{
			throw new UnsupportedOperationException();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			160, 112, 98, 119, 58, 136
		})]
		[SignatureAttribute("(Ljava/util/Collection<+TT;>;)Z")]
		public virtual bool addAll(Collection c)
		{
			bool allSaved = true;
			Iterator iterator = c.iterator();
			while (iterator.hasNext())
			{
				Serializable item = Serializable.Cast(iterator.next());
				// Every item is offered even after a failure; the result is true only if all were
				// saved.
				allSaved &= this.offer(item);
			}
			return allSaved;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			160, 222, 98, 98, 162, 127, 11, 136,
			99, 176, 103, 135, 141, 102, 134, 106,
			115, 255, 32, 82, 105, 159, 2, 100,
			159, 7, 255, 0, 58, 105, 159, 2,
			100, 255, 7, 42, 121, 98, 238, 80,
			105, 159, 2, 100, 159, 7, 227, 58,
			105, 159, 2, 100, 255, 7, 45, 120,
			98, 238, 77, 105, 159, 2, 100, 159,
			7, 227, 58, 105, 159, 2, 100, 255,
			7, 48, 120, 98, 238, 74, 105, 159,
			2, 100, 159, 7, 227, 58, 105, 159,
			2, 100, 255, 7, 51, 120, 98, 113,
			238, 70, 105, 159, 2, 100, 159, 7,
			227, 58, 105, 159, 2, 100, 255, 7,
			55
		})]
		[SignatureAttribute("(Ljava/io/File;)TT;")]
		private Serializable lockAndLoad(File itemFile)
		{
			FileInputStream fileInputStream = null;
			ObjectInputStream objectInputStream = null;
			try
			{
				File file = new File(new java.lang.StringBuilder().append(itemFile.getAbsolutePath()).append(FILE_LOCK_SUFFIX).toString());
				// The file is renamed to its locked name before it is opened, so a failed rename
				// stops the read and the caller gets null instead of content from an unlocked
				// file.
				if (!itemFile.renameTo(file))
				{
					throw new IOException("Rename failed");
				}
				fileInputStream = new FileInputStream(file);
				objectInputStream = new ObjectInputStream(fileInputStream);
				byte[] array = (byte[])objectInputStream.readObject();
				objectInputStream.close();
				fileInputStream.close();
				return this.unserialize(this.unseal(array));
			}
			catch (FileNotFoundException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
			catch (IOException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
			catch (ClassNotFoundException ex)
			{
				ex.printStackTrace();
				return default(Serializable);
			}
			catch (IntegrationModuleException ex)
			{
				LOG.info(ex.getLocalizedMessage());
				ex.printStackTrace();
				return default(Serializable);
			}
			finally
			{
				try
				{
					if (objectInputStream != null)
					{
						objectInputStream.close();
					}
					if (fileInputStream != null)
					{
						fileInputStream.close();
					}
				}
				catch (IOException ex)
				{
					LOG.error(new java.lang.StringBuilder().append("Can not load or lock file ").append(itemFile.getAbsolutePath()).toString(), ex);
				}
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			161, 119, 111, 108, 98, 145
		})]
		public virtual void unlockFirstFile()
		{
			// Only the first file is handled, and it is unlocked only if its name ends in "_LOCK";
			// otherwise the rename keeps the same name.
			if (this.queueFolder.list().Length > 0)
			{
				this.unlockFile(this.getFirstFile());
			}
			else
			{
				LOG.info("MessageQueue is empty, no file is unlocked");
			}
		}

		[LineNumberTable(new byte[]
		{
			161, 169, 127, 21, 111, 130
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool isFirstItemLocked()
		{
			// With an empty folder the first name is null; endsWith treats null as no match, so
			// the answer is false.
			if (StringUtils.endsWith(CharSequence.Cast(this.getFirstFileName()), CharSequence.Cast(FILE_LOCK_SUFFIX)))
			{
				LOG.debug("First item on queue is locked.");
				return true;
			}
			return false;
		}

		[LineNumberTable(new byte[]
		{
			161, 181, 103, 112, 159, 1, 174, 117,
			63, 7, 134, 135, 143, 127, 4, 132,
			177
		})]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public virtual bool moveAbnormal(string moveToFolderName)
		{
			File moveToFolder = new File(moveToFolderName);
			// The call is refused only when the path neither exists nor is a folder; an existing
			// plain file passes the check.
			if (!moveToFolder.exists() && !moveToFolder.isDirectory())
			{
				throw new RuntimeException(new java.lang.StringBuilder().append("Move to folder does not exist ").append(moveToFolderName).toString());
			}
			File firstFile = this.getFirstFile();
			string name = firstFile.getName();
			try
			{
				// The name is cut at the last "_LOCK", so the item keeps its unlocked name in the
				// target folder. If the first file is not locked, lastIndexOf gives -1 and
				// substring throws.
				File to = new File(new java.lang.StringBuilder().append(moveToFolder.getAbsolutePath()).append(File.separator).append(java.lang.String.instancehelper_substring(name, 0, java.lang.String.instancehelper_lastIndexOf(name, FILE_LOCK_SUFFIX))).toString());
				FileUtils.moveFile(firstFile, to);
				LOG.debug("copying file to not decryptable dir");
				LOG.debug(" removing first file in message queue");
			}
			catch (IOException ex)
			{
				LOG.error("unable to copy unencrypted file", ex);
				return false;
			}
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		public virtual object ElementBoxed()
		{
			return this.element().ToObject();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		public virtual object PollBoxed()
		{
			return this.poll().ToObject();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		public virtual bool offer(object obj)
		{
			return this.offer(Serializable.Cast(obj));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		public virtual object PeekBoxed()
		{
			return this.peek().ToObject();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		public virtual bool add(object obj)
		{
			return this.add(Serializable.Cast(obj));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[LineNumberTable(1)]
		public virtual object RemoveBoxed()
		{
			return this.remove().ToObject();
		}
	}
}
