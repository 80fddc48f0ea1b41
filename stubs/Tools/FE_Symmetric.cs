// Stand-in for the licence's own symmetric cipher (FE_SymmetricNamespace). The cipher is not
// rebuilt and no key exists here: DecryptData always refuses, as a failed decryption does (EncryptData likewise), so no
// stored value yields a licence figure. Only the members the program calls.
using System.Security.Cryptography;

namespace FE_SymmetricNamespace
{
    public class FE_Symmetric
    {
        public string DecryptData(string key, string data)
        {
            throw new CryptographicException("Decryption failed: no usable key.");
        }

        // Called by the licence dialog only after a licence key matched; it refuses likewise.
        public string EncryptData(string key, string data)
        {
            throw new CryptographicException("Encryption failed: no usable key.");
        }
    }
}
