// Stand-in for the Java class library: java.security RSA keys and signatures over System.Security.Cryptography.
using System;
using System.IO;
using System.Security.Cryptography;

namespace java.security
{
    public partial interface Key : java.io.Serializable.__Interface
    {
        byte[] getEncoded();
    }

    public partial interface PublicKey : Key { }

    public partial interface PrivateKey : Key { }

    public partial class GeneralSecurityException : java.lang.Exception
    {
        public GeneralSecurityException(string message) : base(message) { }
    }

    public partial class NoSuchAlgorithmException : GeneralSecurityException
    {
        public NoSuchAlgorithmException(string message) : base(message) { }
    }

    public partial class InvalidKeyException : GeneralSecurityException
    {
        public InvalidKeyException(string message) : base(message) { }
    }

    public partial class SignatureException : GeneralSecurityException
    {
        public SignatureException(string message) : base(message) { }
    }

    // An RSA key (public half only, or the whole pair) as the stubs hand it out.
    internal sealed partial class RsaKey : java.lang.Object, PublicKey, PrivateKey
    {
        internal readonly RSAParameters Parameters;
        private readonly bool isPrivate;

        internal RsaKey(RSAParameters p, bool isPrivate)
        {
            this.isPrivate = isPrivate;
            Parameters = isPrivate ? p : new RSAParameters { Modulus = p.Modulus, Exponent = p.Exponent };
        }

        // Java's encodings: X.509 SubjectPublicKeyInfo for a public key, PKCS#8 for a private one.
        public byte[] getEncoded()
        {
            RSAParameters p = Parameters;
            byte[] rsaAlg = Seq(Tlv(0x06, new byte[] { 0x2A, 0x86, 0x48, 0x86, 0xF7, 0x0D, 0x01, 0x01, 0x01 }), new byte[] { 0x05, 0x00 });
            if (!isPrivate) return Seq(rsaAlg, Tlv(0x03, Cat(new byte[] { 0 }, Seq(Int(p.Modulus), Int(p.Exponent)))));
            byte[] pkcs1 = Seq(Int(new byte[] { 0 }), Int(p.Modulus), Int(p.Exponent), Int(p.D), Int(p.P), Int(p.Q), Int(p.DP), Int(p.DQ), Int(p.InverseQ));
            return Seq(Int(new byte[] { 0 }), rsaAlg, Tlv(0x04, pkcs1));
        }

        private static byte[] Cat(params byte[][] parts) { var m = new MemoryStream(); foreach (byte[] b in parts) m.Write(b, 0, b.Length); return m.ToArray(); }
        private static byte[] Seq(params byte[][] items) => Tlv(0x30, Cat(items));

        private static byte[] Tlv(int tag, byte[] content)
        {
            int n = content.Length;
            byte[] len = n < 0x80 ? new[] { (byte)n } : n < 0x100 ? new byte[] { 0x81, (byte)n } : n < 0x10000 ? new byte[] { 0x82, (byte)(n >> 8), (byte)n } : new byte[] { 0x83, (byte)(n >> 16), (byte)(n >> 8), (byte)n };
            return Cat(new[] { (byte)tag }, len, content);
        }

        private static byte[] Int(byte[] unsigned)
        {
            int s = 0;
            while (s < unsigned.Length - 1 && unsigned[s] == 0) s++;
            byte[] u = new byte[unsigned.Length - s];
            Array.Copy(unsigned, s, u, 0, u.Length);
            return Tlv(0x02, (u[0] & 0x80) != 0 ? Cat(new byte[] { 0 }, u) : u);
        }

        internal static RSAParameters Of(Key key) => key is RsaKey r ? r.Parameters : throw new InvalidKeyException("Unsupported key: " + (key == null ? "null" : key.GetType().FullName));
    }

    public partial class Signature : java.lang.Object
    {
        private readonly HashAlgorithmName hash;
        private RSAParameters? key;
        private bool signing;
        private MemoryStream data = new MemoryStream();

        private Signature(HashAlgorithmName hash) { this.hash = hash; }

        /// <summary>
        /// Only these four RSA names are known here, matched without regard to case as in Java. Any
        /// other name throws NoSuchAlgorithmException, even one that Java's providers offer.
        /// </summary>
        public static Signature getInstance(string algorithm)
        {
            switch ((algorithm ?? "").ToUpperInvariant())
            {
                case "SHA1WITHRSA": return new Signature(HashAlgorithmName.SHA1);
                case "SHA256WITHRSA": return new Signature(HashAlgorithmName.SHA256);
                case "SHA384WITHRSA": return new Signature(HashAlgorithmName.SHA384);
                case "SHA512WITHRSA": return new Signature(HashAlgorithmName.SHA512);
                default: throw new NoSuchAlgorithmException(algorithm + " Signature not available");
            }
        }

        public void initSign(PrivateKey privateKey) { key = RsaKey.Of(privateKey); signing = true; data = new MemoryStream(); }
        public void initVerify(PublicKey publicKey) { key = RsaKey.Of(publicKey); signing = false; data = new MemoryStream(); }

        public void update(byte[] b)
        {
            if (key == null) throw new SignatureException("object not initialized for signature or verification");
            data.Write(b, 0, b.Length);
        }

        // PKCS#1 v1.5 signature of everything passed to update since init (or the last sign/verify).
        public byte[] sign()
        {
            if (key == null || !signing) throw new SignatureException("object not initialized for signing");
            using (RSA rsa = RSA.Create())
            {
                rsa.ImportParameters(key.Value);
                byte[] d = data.ToArray();
                data = new MemoryStream();
                return rsa.SignData(d, hash, RSASignaturePadding.Pkcs1);
            }
        }

        public bool verify(byte[] signature)
        {
            if (key == null || signing) throw new SignatureException("object not initialized for verification");
            using (RSA rsa = RSA.Create())
            {
                rsa.ImportParameters(key.Value);
                byte[] d = data.ToArray();
                data = new MemoryStream();
                return rsa.VerifyData(d, signature, hash, RSASignaturePadding.Pkcs1);
            }
        }
    }
}
