using System;
using System.Linq;
using System.Text;
using System.Data;
using System.Security.Cryptography;
using System.IO;

namespace fenmeVex
{
    /// <summary>
    /// <para>This is a class containing simple methods which may be used to encrypt and decrypt sensitive data using the Rijndael standard.</para>
    /// </summary>
    public class talvilixEncryption
    {
        #region Methods

        /// <summary>
        /// <para>Function to encrypt a piece of data using specified Key and IV.</para>
        /// </summary>
        /// <param name="clearData">The data (stored as a byte array) that is to be encrypted.</param>
        /// <param name="Key">The Key to be used in encryption.</param>
        /// <param name="IV">The IV to be used in encryption.</param>
        /// <returns>The encrypted data in a byte array.</returns>
        /// <remarks>The Key and IV are not stored with the encrypted data. It is up to the programmer to consider how to store and access the Key and IV.</remarks>
        public static byte[] Encrypt(byte[] clearData, byte[] Key, byte[] IV)
        {
            MemoryStream ms = new MemoryStream();
            Rijndael alg = Rijndael.Create();
            alg.Key = Key;
            alg.IV = IV;
            CryptoStream cs = new CryptoStream(ms, alg.CreateEncryptor(), CryptoStreamMode.Write);

            cs.Write(clearData, 0, clearData.Length);
            cs.Close();

            byte[] encryptedData = ms.ToArray();

            return encryptedData;
        }

        /// <summary>
        /// <para>Function to encrypt a section of data using a default password key.</para>
        /// </summary>
        /// <param name="clearText">The data to be encrypted as a string.</param>
        /// <returns>The encrypted data as a string containing no characters that can not be directly captured.</returns>
        public static string Encrypt(string clearText)
        {
            return Encrypt(clearText, GetDefaultPassword());
        }


        /// <summary>
        /// <para>Function to encrypt a string using a specified password.</para>
        /// </summary>
        /// <param name="clearText">The data to be encrypted as a string.</param>
        /// <param name="Password">The password used to encrypt the data.</param>
        /// <returns>The encrypted data as a string containing no characters that can not be directly captured.</returns>
        public static string Encrypt(string clearText, string Password)
        {
            byte[] clearBytes = System.Text.Encoding.Unicode.GetBytes(clearText);

            PasswordDeriveBytes pdb = new PasswordDeriveBytes(Password,
                new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 });

            byte[] encryptedData = Encrypt(clearBytes, pdb.GetBytes(32), pdb.GetBytes(16));

            //b) Convert to printable characters using Base64 encoding method
            return Convert.ToBase64String(encryptedData);
        }


        /// <summary>
        /// <para>Function to encrypt a byte array using a specified password.</para>
        /// </summary>
        /// <param name="clearData">The data to be encrypted as an array of bytes.</param>
        /// <param name="Password">The password used to encrypt the data.</param>
        /// <returns>The encrypted data as an array of bytes.</returns>
        public static byte[] Encrypt(byte[] clearData, string Password)
        {
            PasswordDeriveBytes pdb = new PasswordDeriveBytes(Password,
              new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 });

            return Encrypt(clearData, pdb.GetBytes(32), pdb.GetBytes(16));
        }


        /// <summary>
        /// <para>Function to decrypt a piece of encrypted data using specified Key and IV.</para>
        /// </summary>
        /// <param name="cipherData">The data to be decrypted, stored as a byte array.</param>
        /// <param name="Key">The Key to be used in decryption.</param>
        /// <param name="IV">The IV to be used in decryption.</param>
        /// <returns>The decrypted data represented as a byte array.</returns>
        public static byte[] Decrypt(byte[] cipherData, byte[] Key, byte[] IV)
        {
            MemoryStream ms = new MemoryStream();
            Rijndael alg = Rijndael.Create();
            alg.Key = Key;
            alg.IV = IV;
            CryptoStream cs = new CryptoStream(ms, alg.CreateDecryptor(), CryptoStreamMode.Write);

            cs.Write(cipherData, 0, cipherData.Length);
            cs.Close();

            byte[] decryptedData = ms.ToArray();

            return decryptedData;
        }

        /// <summary>
        /// <para>Function to decrypt a section of data using a default password key.</para>
        /// </summary>
        /// <param name="cipherText">The data to be decrypted, supplied as an encrypted string.</param>
        /// <returns>The decrypted data, as a string.</returns>
        /// <remarks>This method uses the default password. If a different password was used to encrypt the data then the data returned will not be human readable.</remarks>
        public static string Decrypt(string cipherText)
        {
            return Decrypt(cipherText, GetDefaultPassword());
        }


        /// <summary>
        /// <para>Function to decrypt a stiring using a specified password.</para>
        /// </summary>
        /// <param name="cipherText">The data to be decrypted, supplied as an encrypted string.</param>
        /// <param name="Password">The password used.</param>
        /// <returns>The decrypted data, as a string.</returns>
        public static string Decrypt(string cipherText, string Password)
        {
            //a) Convert printable Base64 encoded encrypted string back into an array of bytes
            byte[] arrayToDecrypt = Convert.FromBase64String(cipherText);

            //b) Convert password string into an array of bytes
            PasswordDeriveBytes pdb = new PasswordDeriveBytes(Password,
                new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 });

            byte[] clearData = Decrypt(arrayToDecrypt, pdb.GetBytes(32), pdb.GetBytes(16));

            return System.Text.Encoding.Unicode.GetString(clearData);
        }


        /// <summary>
        /// <para>Function to decrypt a byte array using a specified password.</para>
        /// </summary>
        /// <param name="cipherData">The data to be decrypted as an array of bytes.</param>
        /// <param name="Password">The password used.</param>
        /// <returns>The decrypted data, as an array of bytes.</returns>
        public static byte[] Decrypt(byte[] cipherData, string Password)
        {
            PasswordDeriveBytes pdb = new PasswordDeriveBytes(Password,
                new byte[] { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 });

            return Decrypt(cipherData, pdb.GetBytes(32), pdb.GetBytes(16));
        }


        /// <summary>
        /// <para>Function to return the default password for use in encryption and decryption.</para>
        /// </summary>
        private static string GetDefaultPassword()
        {
            return "DEFAULT_PASSWORD_PLACEHOLDER";
        }


        #endregion
    }
}
