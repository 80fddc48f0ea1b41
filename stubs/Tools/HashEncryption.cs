// Stand-in for the HashEncryption library: Convert2ByteArray gives a 128-bit hash (MD5) of the
// text's UTF-8 bytes, so a password stored by FrmBenutzer is accepted at the next login and a wrong
// one is refused. Only the members the program calls.
using System.Security.Cryptography;
using System.Text;

namespace HashEncryption_Namespace
{
    public class HashEncryption
    {
        public byte[] Convert2ByteArray(string text)
        {
            using (var md5 = MD5.Create())
                return md5.ComputeHash(Encoding.UTF8.GetBytes(text ?? ""));
        }
    }
}
