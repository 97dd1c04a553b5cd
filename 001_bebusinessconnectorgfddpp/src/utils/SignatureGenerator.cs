using System;
using System.Runtime.CompilerServices;
using ikvm.@internal;
using IKVM.Attributes;
using IKVM.Runtime;

namespace be.business.connector.gfddpp.utils
{
	public class SignatureGenerator : global::java.lang.Object
	{
		/// <summary>
		/// Each call builds its own Signature for sigAlg, binds it to the private key, feeds it the
		/// text's bytes and then finishes it, so calls share no state.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			159, 156, 103, 103, 108
		})]
		[Throws(new string[]
		{
			"java.lang.Exception"
		})]
		public static byte[] sign(string text, global::java.security.PrivateKey prvKey, string sigAlg)
		{
			global::java.security.Signature signature = global::java.security.Signature.getInstance(sigAlg);
			signature.initSign(prvKey);
			// getBytes without a charset uses the platform default encoding, so verify must run
			// under the same encoding for non-ASCII text.
			signature.update(global::java.lang.String.instancehelper_getBytes(text));
			return signature.sign();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(5)]
		public SignatureGenerator()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		[LineNumberTable(new byte[]
		{
			159, 163, 103, 103, 108
		})]
		[Throws(new string[]
		{
			"java.lang.Exception"
		})]
		public static bool verify(string originalText, global::java.security.PublicKey pubKey, string sigAlg, byte[] sigbytes)
		{
			// Must use the same algorithm name and byte conversion as sign, or a genuine signature
			// will not check out.
			global::java.security.Signature signature = global::java.security.Signature.getInstance(sigAlg);
			signature.initVerify(pubKey);
			signature.update(global::java.lang.String.instancehelper_getBytes(originalText));
			return signature.verify(sigbytes);
		}
	}
}
