/*
 * Encrypts and decrypts strings with AES using a hex-encoded key, ECB mode and zero padding, and
 * carries the ciphertext as lowercase hex. Encrypt turns UTF-8 text into cipher bytes and then
 * into hex through BinToHexString. Decrypt reverses this through HexStringToBin and strips the NUL
 * bytes that the padding added. Failures come back as an empty string rather than as an exception.
 */
using System;
using System.Text;
using System.Security.Cryptography;
using System.Runtime.CompilerServices;

public class Cls_AES
{
    /// <summary>
    /// AES暗号化（与えられた文字列とキーを使って暗号化して、返します。） 
    /// </summary> 
    /// <param name="plainText">暗号化したい文字列</param> 
    /// <param name="key">キー</param> 
    /// <returns>暗号化された文字列</returns> 


    public static string Encrypt(string plainText, string key)
    {
        try
        {

            // Empty input returns "" at once; a null argument passes this check but throws further
            // down, and also ends as "".
            if (plainText == "" || key == "")
            {
                return("");
            }


            string ret = string.Empty;
            int blockSize = 128;	// ブロックサイズを変えたかったらこれ変える
            // Both sizes are in bits: 16-byte blocks and a 16-byte key, which means a 32-character
            // hex key.
            int keySize = 128;      // キーサイズを変えたかったらこれ変える

            AesCryptoServiceProvider aes = new AesCryptoServiceProvider();

            aes.BlockSize = blockSize;
            aes.KeySize = keySize;
            aes.Mode = CipherMode.ECB;
            // ECB needs no IV, so the key alone is enough to decrypt. Zero padding fills the last
            // block with 0x00, so 3 UTF-8 bytes become one 16-byte block and 32 hex characters.
            aes.Padding = PaddingMode.Zeros;

            // キーの設定
            aes.Key = HexStringToBin(key);   // キー


            // 暗号化したいデータをバイト配列にする
            byte[] plainBytes = System.Text.Encoding.UTF8.GetBytes(plainText);


            // 暗号化
            using (ICryptoTransform encryptor = aes.CreateEncryptor())
            {
                byte[] cipherBytes = encryptor.TransformFinalBlock(plainBytes, 0, plainBytes.Length);
                ret = BinToHexString(cipherBytes);
            }

            return ret;
        }
        catch (Exception ex)
        {
            // Also reached when HexStringToBin returns null for a bad key, because assigning a
            // null Key throws.
            return ("");
        }
    }


    /// <summary> 
    /// AES復号化（与えられた文字列とキーを使って暗号化された文字列を復号化して、返します。）
    /// </summary> 
    /// <param name="cipherText">復号化したい文字列</param> 
    /// <param name="key">キー</param> 
    /// <returns>復号化された文字列</returns> 
    public static string Decrypt(string cipherText, string key)
    {
        try
        {


            if (cipherText == "" || key == "")
            {
                return ("");
            }

            string ret = string.Empty;
            int blockSize = 128;
            int keySize = 128;

            AesCryptoServiceProvider aes = new AesCryptoServiceProvider();

            aes.BlockSize = blockSize;
            aes.KeySize = keySize;
            aes.Mode = CipherMode.ECB;
            aes.Padding = PaddingMode.Zeros;

            // キーの設定
            aes.Key = HexStringToBin(key);                  // キー

            // 復号化したいデータをバイト配列にする
            byte[] cipherBytes = HexStringToBin(cipherText);


            // 復号
            using (ICryptoTransform decryptor = aes.CreateDecryptor())
            {
                // With zero padding the input must be whole 16-byte blocks, so ciphertext hex
                // whose length is not a multiple of 32 throws here and the method returns "".
                byte[] plainBytes = decryptor.TransformFinalBlock(cipherBytes, 0, cipherBytes.Length);
                // Trim removes the padding zeros, and with them any NUL characters the original
                // text itself had at either end.
                ret = System.Text.Encoding.UTF8.GetString(plainBytes).Trim('\0');
            }

            return ret;
        }
        catch (Exception ex)
        {
            return ("");
        }

    }

    /// <summary> 
    /// HEXの文字列を対応するバイナリに変換する 
    /// </summary> 
    /// <param name="hexString">HEXの文字列</param> 
    /// <returns>対応するバイナリ</returns> 
    private static byte[] HexStringToBin(string hexString)
    {
        try
        {
            if (hexString.Length % 2 == 1)
            {
                throw new ArgumentException("hexString");
            }

            byte[] ret = new byte[hexString.Length / 2];
            for (int i = 0; i < hexString.Length - 1; i += 2)
            {
                // Each pair parses as base 16 in either letter case, so "0aFF" gives {0x0A, 0xFF};
                // an odd length or a non-hex character throws, and the catch returns null.
                ret[i / 2] = (byte)Convert.ToInt32(hexString.Substring(i, 1) + hexString.Substring(i + 1, 1), 16);
            }

            return ret;
        }
        catch (Exception ex)
        {
        return null;
        }
    }

    /// <summary> 
    /// バイナリをHEXの文字列に変換する 
    /// </summary> 
    /// <param name="bin">色々なバイナリ</param> 
    /// <returns>HEXの文字列</returns> 
    private static string BinToHexString(byte[] bin)
    {
        try
        {
            string ret = "";
            foreach (byte b in bin)
            {
                // PadLeft keeps every byte at two lowercase digits, so 10 becomes "0a" rather than
                // "a".
                ret += (Convert.ToString(b, 16).PadLeft(2, '0'));
            }

            return ret;
        }
        catch (Exception ex)
        {
        return null;
        }
    }

}
