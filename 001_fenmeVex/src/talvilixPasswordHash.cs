// Salted PBKDF2 password hashes, stored as "iterations:salt:hash" (base64), and their check.
using System;
using System.Security.Cryptography;

namespace fenmeVex
{
    /// <summary>
    /// Each stored hash carries its own iteration count and salt, so ValidatePassword checks it
    /// with those values, not with the current constants.
    /// </summary>
    public class talvilixPasswordHash : IPasswordHash
    {
        private const int SaltBytes = 24;
        private const int HashBytes = 24;
        private const int Iterations = 10000;

        public string CreateHash(string password)
        {
            byte[] salt = new byte[SaltBytes];
            // 24 random bytes give a 32-character base64 salt, and the 24-byte hash is 32
            // characters too, so a new string is "10000:" and two 32-character parts.
            using (var rng = new RNGCryptoServiceProvider()) rng.GetBytes(salt);
            byte[] hash = Pbkdf2(password, salt, Iterations, HashBytes);
            return Iterations + ":" + Convert.ToBase64String(salt) + ":" + Convert.ToBase64String(hash);
        }

        public bool ValidatePassword(string password, string goodHash)
        {
            string[] parts = (goodHash ?? string.Empty).Split(':');
            // Anything but exactly three colon-separated parts, null or empty input included,
            // fails without deriving a hash.
            if (parts.Length != 3) return false;
            int iterations;
            if (!int.TryParse(parts[0], out iterations)) return false;
            byte[] salt = Convert.FromBase64String(parts[1]);
            byte[] hash = Convert.FromBase64String(parts[2]);
            byte[] test = Pbkdf2(password ?? string.Empty, salt, iterations, hash.Length);
            // Starts non-zero when the lengths differ and ORs in every byte difference, so the
            // loop covers the whole shared length instead of stopping at the first mismatch.
            int diff = hash.Length ^ test.Length;
            for (int i = 0; i < hash.Length && i < test.Length; i++) diff |= hash[i] ^ test[i];
            return diff == 0;
        }

        private static byte[] Pbkdf2(string password, byte[] salt, int iterations, int length)
        {
            using (var pbkdf2 = new Rfc2898DeriveBytes(password, salt, iterations)) return pbkdf2.GetBytes(length);
        }
    }
}
