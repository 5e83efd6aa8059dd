// Stand-in for the Tools library's password hasher (Tools.Security.Services.PasswordEncrypter).
using System;
using System.Security.Cryptography;

namespace Tools.Security.Services
{
    public partial class PasswordEncrypter
    {
        /// <summary>
        /// A salted PBKDF2 (HMAC-SHA1, 10000 rounds) hash stored as "iterations:salt:hash" in base64,
        /// the format fenmeVex's password check reads.
        /// </summary>
        public string CreateHash(string password)
        {
            var salt = new byte[24];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(salt);
            using (var pbkdf2 = new Rfc2898DeriveBytes(password ?? string.Empty, salt, 10000))
                return "10000:" + Convert.ToBase64String(salt) + ":" + Convert.ToBase64String(pbkdf2.GetBytes(24));
        }
    }
}
