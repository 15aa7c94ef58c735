/*
 * Encrypts a string into bytes and decrypts it back with Rijndael, using one static key and IV
 * shared by both methods, so decryption only recovers data encrypted with that same pair. Text
 * passes through UTF-16 (UnicodeEncoding) in both directions. Both methods return 0 when they
 * return at all, and failures reach the caller as exceptions.
 */
using System;
using System.Text;
using System.Security.Cryptography;
using System.IO;

namespace BranoRen
{
    public class CryptoService
    {
        private static readonly byte[] m_encryptKey = new byte[32]; // placeholder key
        private static readonly byte[] m_encryptIV = new byte[16]; // placeholder IV

        /// <summary>
        /// Encodes the string as UTF-16 and writes it through a CryptoStream into a MemoryStream.
        /// The ciphertext is then taken from that stream into encryptedData.
        /// </summary>
        internal static int EncryptData(string stringData, out byte[] encryptedData)
        {
            MemoryStream memStream = null;
            CryptoStream crypStream = null;
            ICryptoTransform encryptor = null;
            encryptedData = null;

            try
            {
                UnicodeEncoding unicodeEncoding = null;
                byte[] bytData = null;
                RijndaelManaged rijndaelManaged = new RijndaelManaged();

                encryptor = rijndaelManaged.CreateEncryptor(m_encryptKey, m_encryptIV);
                memStream = new MemoryStream();
                crypStream = new CryptoStream(memStream, encryptor, CryptoStreamMode.Write);
                unicodeEncoding = new UnicodeEncoding();
                bytData = unicodeEncoding.GetBytes(stringData);
                crypStream.Write(bytData, 0, bytData.Length);
                // FlushFinalBlock pads and writes the last partial block; without it ToArray would
                // miss the tail. Example: a 10-character string gives 20 bytes, padded with the
                // default 16-byte block to 32 bytes of ciphertext.
                crypStream.FlushFinalBlock();
                encryptedData = memStream.ToArray();
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                if (memStream != null)
                {
                    memStream.Close();
                }
                if (crypStream != null)
                {
                    crypStream.Close();
                }
                if (encryptor != null)
                {
                    encryptor.Dispose();
                }
            }
            return 0;
        }

        /// <summary>
        /// Reverses EncryptData with the same static key and IV, reading the plaintext into a
        /// buffer sized by the ciphertext length.
        /// </summary>
        internal static int DecryptData(byte[] encryptedData, out string decryptedString)
        {
            MemoryStream memStream = null;
            CryptoStream crypStream = null;
            ICryptoTransform decryptor = null;
            decryptedString = null;

            try
            {
                UnicodeEncoding unicodeEncoding = null;
                byte[] bytData = null;
                RijndaelManaged rijndaelManaged = new RijndaelManaged();

                decryptor = rijndaelManaged.CreateDecryptor(m_encryptKey, m_encryptIV);
                memStream = new MemoryStream(encryptedData);
                crypStream = new CryptoStream(memStream, decryptor, CryptoStreamMode.Read);
                unicodeEncoding = new UnicodeEncoding();
                // Ciphertext is never shorter than its plaintext, so this buffer is large enough,
                // and bytes the read leaves unused stay zero.
                bytData = new byte[encryptedData.Length];
                crypStream.Read(bytData, 0, bytData.Length);
                string strData = unicodeEncoding.GetString(bytData);
                // The zero tail decodes to '\0' characters, which are trimmed: a 32-byte buffer
                // holding 20 plaintext bytes ends in six '\0' chars. A plaintext that itself ends
                // in '\0' loses those too.
                char[] charsToTrim = { '\0' };
                decryptedString = strData.TrimEnd(charsToTrim);
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                if (memStream != null)
                {
                    memStream.Close();
                }
                if (crypStream != null)
                {
                    crypStream.Close();
                }
                if (decryptor != null)
                {
                    decryptor.Dispose();
                }
            }

            return 0;
        }
    }
}
