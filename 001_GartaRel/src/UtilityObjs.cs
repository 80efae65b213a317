/*
 * Encrypts and decrypts strings with Rijndael in CBC mode. The key is derived on each call by
 * Rfc2898DeriveBytes from a fixed passphrase, a fixed iteration count and the caller's salt, and
 * the ciphertext travels as Base64 text. Both methods rebuild the key and IV from the same private
 * properties, so text decrypts only with the salt used to encrypt it. Changing any of those
 * properties makes earlier ciphertext unreadable.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;
using System.Data.SqlClient;

public class UtilityObjs
{
    /// <summary>
    /// Encodes the text as UTF-8 and encrypts it with the default PKCS7 padding, so the output
    /// grows to a whole number of 16-byte blocks. For example, 5 bytes of input become 16 bytes, or
    /// 24 Base64 characters. The salt is ASCII-encoded and must be at least 8 bytes, or
    /// Rfc2898DeriveBytes throws.
    /// </summary>
    public string Encrypt(string plainText, string saltValue)
    {
        // The IV comes from the ASCII bytes of a fixed string, and CreateEncryptor needs its
        // length to match the cipher's block size.
        byte[] initVectorBytes = Encoding.ASCII.GetBytes(initVector);
        // The iteration count is stored as a string and parsed here; a non-numeric value would
        // throw FormatException.
        int passwordIterationsInt = Convert.ToInt16(passwordIterations);
        byte[] saltValueBytes = Encoding.ASCII.GetBytes(saltValue);
        byte[] plainTextBytes = Encoding.UTF8.GetBytes(plainText);
        System.Security.Cryptography.Rfc2898DeriveBytes password = new System.Security.Cryptography.Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterationsInt);
        // With keySize 256 this requests 256 / 8 = 32 derived bytes, which gives a 256-bit key.
        byte[] keyBytes = password.GetBytes(keySize / 8);
        System.Security.Cryptography.RijndaelManaged symmetricKey = new System.Security.Cryptography.RijndaelManaged();
        symmetricKey.Mode = System.Security.Cryptography.CipherMode.CBC;
        System.Security.Cryptography.ICryptoTransform encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes);
        MemoryStream memoryStream = new MemoryStream();
        System.Security.Cryptography.CryptoStream cryptoStream = new System.Security.Cryptography.CryptoStream(memoryStream, encryptor, System.Security.Cryptography.CryptoStreamMode.Write);
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length);
        // FlushFinalBlock writes the padded last block; without it the output would be missing its
        // final block.
        cryptoStream.FlushFinalBlock();
        byte[] cipherTextBytes = memoryStream.ToArray();
        memoryStream.Close();
        cryptoStream.Close();
        return Convert.ToBase64String(cipherTextBytes);
    }

    /// <summary>
    /// Reverses Encrypt with the same key derivation. Invalid Base64 input throws FormatException,
    /// and a different salt derives a different key, so the text cannot be recovered.
    /// </summary>
    public string Decrypt(string cipherText, string saltValue)
    {
        byte[] initVectorBytes = Encoding.ASCII.GetBytes(initVector);
        int passwordIterationsInt = Convert.ToInt16(passwordIterations);
        byte[] saltValueBytes = Encoding.ASCII.GetBytes(saltValue);
        byte[] cipherTextBytes = Convert.FromBase64String(cipherText);
        System.Security.Cryptography.Rfc2898DeriveBytes password = new System.Security.Cryptography.Rfc2898DeriveBytes(passPhrase, saltValueBytes, passwordIterationsInt);
        byte[] keyBytes = password.GetBytes(keySize / 8);
        System.Security.Cryptography.RijndaelManaged symmetricKey = new System.Security.Cryptography.RijndaelManaged();
        symmetricKey.Mode = System.Security.Cryptography.CipherMode.CBC;
        System.Security.Cryptography.ICryptoTransform decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes);
        MemoryStream memoryStream = new MemoryStream(cipherTextBytes);
        System.Security.Cryptography.CryptoStream cryptoStream = new System.Security.Cryptography.CryptoStream(memoryStream, decryptor, System.Security.Cryptography.CryptoStreamMode.Read);
        // After decryption and padding removal, the plaintext is never longer than the ciphertext,
        // so a buffer one byte longer than the ciphertext is large enough.
        byte[] plainTextBytes = new byte[cipherTextBytes.Length + 1];
        // The returned count excludes the removed padding, so only the bytes actually decrypted
        // are decoded back to text.
        int decryptedByteCount = cryptoStream.Read(plainTextBytes, 0, plainTextBytes.Length);
        memoryStream.Close();
        cryptoStream.Close();
        return Encoding.UTF8.GetString(plainTextBytes, 0, decryptedByteCount);
    }


    /// <summary>
    /// The fixed passphrase fed to key derivation; both methods must use the same one.
    /// </summary>
    private string passPhrase
    {
        get { return "PASSPHRASE_PLACEHOLDER"; }
    }


    private string passwordIterations
    {
        get { return "2"; }
    }


    private string initVector
    {
        get { return "IV_PLACEHOLDER16"; }
    }

    // can be 128, 192, or 256
    private int keySize
    {
        // Read as bits; Encrypt and Decrypt divide it by 8 to get the key length in bytes.
        get { return 256; }
    }

}
