// Stand-in for the Bouncy Castle Base64 encoder: byte arrays of Base64 text, over .NET's Convert.
namespace org.bouncycastle.util.encoders
{
    public static class Base64
    {
        public static byte[] encode(byte[] data) => System.Text.Encoding.ASCII.GetBytes(System.Convert.ToBase64String(data));

        public static byte[] decode(byte[] data) => System.Convert.FromBase64String(System.Text.Encoding.ASCII.GetString(data));
    }
}
