using System;
using System.IO;
using System.Text;
using System.Security.Cryptography;

namespace PCLASS_C001.pub
{
	/// <summary>
	/// 字段加密: a reversible encryption of a text field, AES-128 (CBC, PKCS7) with a fixed key and IV over
	/// the UTF-8 text, written as Base64. The same text always gives the same cipher text.
	/// </summary>
	public class clsTCryptStr
	{
		public clsTCryptStr()
		{
		}

		private static readonly byte[] key = {
			0x3A, 0x91, 0x5C, 0x07, 0xE2, 0x48, 0xB6, 0x1D, 0x74, 0xC9, 0x2F, 0x83, 0x60, 0xDA, 0x15, 0xAE };
		private static readonly byte[] iv = {
			0x5E, 0x22, 0x9B, 0xC4, 0x0F, 0x71, 0xA8, 0x36, 0xE9, 0x4D, 0x12, 0xB7, 0x80, 0x6B, 0xF3, 0x29 };

		private static SymmetricAlgorithm NewAes()
		{
			SymmetricAlgorithm aes = Aes.Create();
			aes.Mode = CipherMode.CBC;
			aes.Padding = PaddingMode.PKCS7;
			aes.Key = key;
			aes.IV = iv;
			return aes;
		}

		/// <summary>The Base64 cipher text of strIn (Nothing counts as "").</summary>
		public static string EncryptString(string strIn)
		{
			byte[] plain = Encoding.UTF8.GetBytes(strIn == null ? "" : strIn);
			using (SymmetricAlgorithm aes = NewAes())
			using (ICryptoTransform t = aes.CreateEncryptor())
			{
				return Convert.ToBase64String(t.TransformFinalBlock(plain, 0, plain.Length));
			}
		}

		/// <summary>
		/// The text that EncryptString turned into strIn, or "" when strIn is not such a cipher text
		/// (not Base64, wrong length, bad padding, not UTF-8).
		/// </summary>
		public static string DecryptString(string strIn)
		{
			try
			{
				byte[] cipher = Convert.FromBase64String(strIn);
				if (cipher.Length == 0 || cipher.Length % 16 != 0)
				{
					return "";
				}
				using (SymmetricAlgorithm aes = NewAes())
				using (ICryptoTransform t = aes.CreateDecryptor())
				{
					byte[] plain = t.TransformFinalBlock(cipher, 0, cipher.Length);
					return new UTF8Encoding(false, true).GetString(plain);
				}
			}
			catch (Exception)
			{
				return "";
			}
		}
	}
}
