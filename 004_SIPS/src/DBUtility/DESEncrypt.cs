/*
 * Encrypts and decrypts text with DES using the fixed Key and IV fields. Encrypt turns UTF-8 bytes
 * into Base64 cipher text and Decrypt reverses it, so a string round-trips only with the same Key
 * and IV.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace DBUtility
{
    /// <summary>
    /// DES 加密/解密(本项目固定密钥),用于保存 DMSConfig.txt 中的连接字符串。
    /// </summary>
    public static class DESEncrypt
    {
        private static readonly byte[] Key = Encoding.ASCII.GetBytes("Sp5#Dq8k");
        private static readonly byte[] IV = Encoding.ASCII.GetBytes("v3Lm#9Tz");

        public static string Encrypt(string Text)
        {
            using (DESCryptoServiceProvider des = new DESCryptoServiceProvider())
            {
                byte[] input = Encoding.UTF8.GetBytes(Text);
                return Convert.ToBase64String(des.CreateEncryptor(Key, IV).TransformFinalBlock(input, 0, input.Length));
            }
        }

        public static string Decrypt(string Text)
        {
            using (DESCryptoServiceProvider des = new DESCryptoServiceProvider())
            {
                // Text that is not valid Base64, or was not encrypted with this Key and IV, throws
                // here. Nothing in this class catches it.
                byte[] input = Convert.FromBase64String(Text);
                return Encoding.UTF8.GetString(des.CreateDecryptor(Key, IV).TransformFinalBlock(input, 0, input.Length));
            }
        }
    }
}
