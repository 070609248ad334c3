// Part of the sign-in service stand-in (see Program.cs): the text cipher both ends of the sign-in share,
// as 005_BRIRORO/src/StringCipher.vb writes it (AES-256 CBC, key from PasswordDeriveBytes of the pass
// phrase, fixed IV, base 64).
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace SignInService
{
    internal static class StringCipher
    {
        private const string InitVector = "tu89geji340t89u2";
        private const int KeySize = 256;

        public static string Encrypt(string plainText, string passPhrase)
        {
            byte[] plain = Encoding.UTF8.GetBytes(plainText);
            using (ICryptoTransform t = Aes(passPhrase).CreateEncryptor())
                return Convert.ToBase64String(t.TransformFinalBlock(plain, 0, plain.Length));
        }

        public static string Decrypt(string cipherText, string passPhrase)
        {
            byte[] cipher = Convert.FromBase64String(cipherText);
            using (ICryptoTransform t = Aes(passPhrase).CreateDecryptor())
                return Encoding.UTF8.GetString(t.TransformFinalBlock(cipher, 0, cipher.Length));
        }

        private static RijndaelManaged Aes(string passPhrase)
        {
            var key = new PasswordDeriveBytes(passPhrase, null).GetBytes(KeySize / 8);
            return new RijndaelManaged { Mode = CipherMode.CBC, Key = key, IV = Encoding.UTF8.GetBytes(InitVector) };
        }
    }
}
