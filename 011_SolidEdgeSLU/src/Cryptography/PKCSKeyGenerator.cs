/*
 * Derives an 8-byte DES key and an 8-byte IV from a passphrase and salt by repeated MD5 hashing,
 * then hands out DES transforms built from them. Generate fills the key and iv fields that Key,
 * IV, Encryptor and Decryptor read, so Generate must run before those members reflect a derived
 * key; the four-argument constructor calls it.
 */
using System;
using System.Text;
using System.Security.Cryptography;

namespace SolidEdgeSLU.Cryptography
{
    public class PKCSKeyGenerator
    {
        private byte[] key = new byte[8];
        private byte[] iv = new byte[8];
        private DESCryptoServiceProvider des = new DESCryptoServiceProvider();

        public PKCSKeyGenerator() { }
        public PKCSKeyGenerator(string keystring, byte[] salt, int iterationsMd5, int segments)
        {
            Generate(keystring, salt, iterationsMd5, segments);
        }
        // Compliant PKCS#5 Password-based Key Derivation function
        public byte[] Key { get { return key; } }
        public byte[] IV { get { return iv; } }
        /// <summary>
        /// Each access builds a new transform from the current key and iv, so a later Generate only
        /// affects transforms created after it.
        /// </summary>
        public ICryptoTransform Encryptor { get { return des.CreateEncryptor(key, iv); } }
        public ICryptoTransform Decryptor { get { return des.CreateDecryptor(key, iv); } }
        public ICryptoTransform Generate(string keystring, byte[] salt, int iterationsMd5, int segments)
        {
            int bytesPerSegment = 16;
            // Each segment yields one 16-byte MD5 digest, and segments must be at least 1 because
            // key and IV come from the first 16 bytes; for example, segments 2 gives 32 bytes, of
            // which bytes 16 to 31 go unused.
            byte[] bytes = new byte[bytesPerSegment * segments];
            byte[] asciiKey = ASCIIEncoding.UTF8.GetBytes(keystring);

            byte[] passphraseAndSalt = new byte[asciiKey.Length + salt.Length];
            Array.Copy(asciiKey, passphraseAndSalt, asciiKey.Length);
            Array.Copy(salt, 0, passphraseAndSalt, asciiKey.Length, salt.Length);

            MD5 md5 = new MD5CryptoServiceProvider();
            int destinationOffset;
            byte[] hashtarget = null;
            byte[] hashsource = new byte[bytesPerSegment + passphraseAndSalt.Length];

            for (int i = 0; i < segments; i++)
            {
                if (i == 0)
                {
                    hashtarget = passphraseAndSalt;
                }
                else
                {
                    // Each later segment hashes the previous segment's digest followed by
                    // passphrase and salt, which chains every segment to the one before it.
                    Array.Copy(hashtarget, hashsource, hashtarget.Length);
                    Array.Copy(passphraseAndSalt, 0, hashsource, hashtarget.Length, passphraseAndSalt.Length);
                    hashtarget = hashsource;
                }

                for (int j = 0; j < iterationsMd5; j++)
                {
                    hashtarget = md5.ComputeHash(hashtarget);
                }

                destinationOffset = i * bytesPerSegment;
                Array.Copy(hashtarget, 0, bytes, destinationOffset, hashtarget.Length);
            }
            Array.Copy(bytes, 0, key, 0, 8);
            Array.Copy(bytes, 8, iv, 0, 8);

            return Encryptor;
        }

    }

}
