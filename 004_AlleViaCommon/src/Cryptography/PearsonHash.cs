using System;

namespace AlleVia.Common.Cryptography
{
    /// <summary>
    /// Pearson's 8-bit hash over a permutation table of the 256 byte values.
    /// </summary>
    public static class PearsonHash
    {
        /// <summary>
        /// A shuffle of 0..255, the same for the same seed.
        /// </summary>
        public static byte[] GeneratePermutationTable(int seed)
        {
            byte[] table = new byte[256];
            for (int i = 0; i < table.Length; i++)
                table[i] = (byte)i;
            Random random = new Random(seed);
            for (int i = table.Length - 1; i > 0; i--)
            {
                int j = random.Next(i + 1);
                byte t = table[i];
                table[i] = table[j];
                table[j] = t;
            }
            return table;
        }

        public static byte ComputeHash(byte[] data, byte[] table)
        {
            byte hash = 0;
            foreach (byte b in data)
                hash = table[hash ^ b];
            return hash;
        }
    }
}
