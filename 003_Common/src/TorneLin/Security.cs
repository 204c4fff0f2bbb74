/*
 * Encrypts and decrypts strings with DES using a built-in key and IV. Encriptar encodes text as
 * UTF-8, encrypts it and Base64-encodes the result. The Desencriptar overloads reverse this for
 * bytes, for one string, or for an array in place. Failures return empty strings instead of
 * throwing, so callers cannot tell bad input from empty text.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;


namespace TorneLin;

public class Security
{
    #region Built-in Key
            
    // Placeholder values: supply the real key and IV.
    private static readonly byte[] Key = [1, 2, 3, 4, 5, 6, 7, 8];
    /// <summary>
    /// Key and IV are each 8 bytes, the DES key and block size.
    /// </summary>
    private static readonly byte[] IV = [8, 7, 6, 5, 4, 3, 2, 1];
            
    #endregion

    public static byte[] EncryptToBytes(string Texto)
    {
        if (string.IsNullOrEmpty(Texto))
            return [];

        using var des = DES.Create();
        var codificador = des.CreateEncryptor(Key, IV);
        using var ms = new MemoryStream();
        using var cs = new CryptoStream(ms, codificador, CryptoStreamMode.Write);
        var data = Encoding.UTF8.GetBytes(Texto);
        cs.Write(data, 0, data.Length);
        // Writes the final padded block before ms is read. With the default PKCS7 padding, 5 bytes
        // of text become 8 bytes and 8 bytes become 16.
        cs.FlushFinalBlock();
        return ms.ToArray();
    }

    public static string Encriptar(string Texto)
    {
        if (string.IsNullOrEmpty(Texto))
            return "";
        return Convert.ToBase64String(EncryptToBytes(Texto));
    }

    public static string Desencriptar(byte[] bytes)
    {
        if (bytes == null || bytes.Length == 0)
            return "";

        using var des = DES.Create();
        var codificador = des.CreateDecryptor(Key, IV);
        try
        {
            using var ms = new MemoryStream(bytes);
            using var cs = new CryptoStream(ms, codificador, CryptoStreamMode.Read);
            // StreamReader defaults to UTF-8, matching the encoding used in EncryptToBytes.
            using var r = new StreamReader(cs);
            return r.ReadToEnd();
        }
        catch (Exception)
        {
            return "";
        }
    }

    public static string Desencriptar(string Texto)
    {
        if (string.IsNullOrEmpty(Texto)) 
            return "";
        try
        {
            // Invalid Base64 throws FormatException here, which is caught below and returns "".
            return Desencriptar(Convert.FromBase64String(Texto));
        }
        catch (Exception)
        {
            return "";		
        }
    }

    /// <summary>
    /// Replaces each element with its plaintext, using one decryptor for the whole array. A failing
    /// element, including a null one, becomes "" without stopping the rest.
    /// </summary>
    public static void Desencriptar(string[] Textos)
    {
        if (Textos == null || Textos.Length == 0)
            return;

        using var des = DES.Create();
        var codificador = des.CreateDecryptor(Key, IV);
        for(var i = 0; i < Textos.Length; i++)
        {
            try
            {
                using var ms = new MemoryStream(Convert.FromBase64String(Textos[i]));
                using var cs = new CryptoStream(ms, codificador, CryptoStreamMode.Read);
                using var r = new StreamReader(cs);
                Textos[i] = r.ReadToEnd();
            }
            catch (Exception)
            {
                Textos[i] = "";
            }
        }
    }
}
