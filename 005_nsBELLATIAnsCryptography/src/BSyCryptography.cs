/*
 * Packs data into a single-entry ZIP archive and unpacks it, encrypts and decrypts it
 * symmetrically with DES, and wraps DES in an RSA hybrid scheme with MD5-based RSA signing and
 * verification. Each ZIP and DES stream method rewinds its input itself, so a MemoryStream
 * returned by one method, left positioned at its end, can be passed straight to another.
 * TRSACryptography.EncryptData and DecryptData generate or recover a DES key and IV and pass them
 * to the TSymCryptography byte-array overloads. Most failures inside the stream methods are
 * rethrown as System.Exception wrapping the original error, after closing the partly built result
 * stream.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using ICSharpCode.SharpZipLib.Zip;
using System.Text;

namespace nsBELLATIA.nsCryptography
{
  /// <summary>
  /// TCompressCryptography stellt Methoden zum Packen und Entpacken von Daten bereit.
  /// </summary>
  public class TCompressCryptography
  {
    /// <summary>
    /// Writes the whole of AInData, from position 0, as one entry named "XMLData" and returns the
    /// archive stream, left positioned at its end.
    /// </summary>
    public static MemoryStream ZipData(MemoryStream AInData)
    {
      MemoryStream lRetStream;
      lRetStream = new MemoryStream();

      try
      {
        ZipOutputStream lZipOutputStream;
        lZipOutputStream = new ZipOutputStream(lRetStream);

        try
        {
          lZipOutputStream.PutNextEntry(new ZipEntry("XMLData"));
          AInData.Seek(0,SeekOrigin.Begin);
          AInData.WriteTo(lZipOutputStream);
        }
        finally
        {
          // Finish writes the closing ZIP directory; it runs in finally so that it also runs when
          // writing the entry fails.
          lZipOutputStream.Finish();
        };
      }
      catch(System.Exception lEx)
      {
        lRetStream.Close();
        throw new System.Exception("Fehler beim packen der Daten",lEx);
      };
          
      return lRetStream;
    }

    /// <summary>
    /// Rewinds AInData and copies only the first entry's content into a new stream in 1024-byte
    /// chunks. The entry's name is not checked, and any further entries are ignored.
    /// </summary>
    public static MemoryStream UnZipData(Stream AInData)
    {
      MemoryStream lRetStream;
      lRetStream = new MemoryStream();

      int lBufferSize=1024;
      byte[] lDataBuffer = new byte[lBufferSize]; 
      int lSize=0;

      try
      {
        AInData.Seek(0,SeekOrigin.Begin);

        ZipInputStream lZipInputStream;
        lZipInputStream = new ZipInputStream(AInData);

        try
        {
          ZipEntry lZipEntry;
          lZipEntry = lZipInputStream.GetNextEntry();
          // An archive with no entries throws here; the outer catch then wraps this exception once
          // more.
          if(lZipEntry == null)
          {
            lRetStream.Close();
            throw new System.Exception("XMLData-Entry beim entpacken der Daten nicht gefunden");
          };

          while(true)
          {
            lSize = lZipInputStream.Read(lDataBuffer, 0, lBufferSize);
            if (lSize <= 0) break;
            lRetStream.Write(lDataBuffer, 0, lSize);
          };

          return lRetStream;
        }
        finally
        {
          lZipInputStream.Close();
        };
      }
      catch(System.Exception lEx)
      {
        lRetStream.Close();
        throw new System.Exception("Fehler beim entpacken der Daten",lEx);
      };
    }
  }

  /// <summary>
  /// TSymCryptography ist verantwortlich für die Ver- und Entschlüsselung von Daten
  /// </summary>
  public class TSymCryptography
  {
    /// <summary>
    /// Returns a copy of the first 8 bytes of AKey; a key shorter than 8 bytes throws
    /// IndexOutOfRangeException.
    /// </summary>
    public static byte[] GenPK(byte[] AKey)
    {
      byte[] lResult;
      lResult = new byte[8];

		  for (int i = 0; i < 8; i++)
      {
        lResult[i] = AKey[i];
      }
			return lResult;
    }

    /// <summary>
    /// Returns bytes 8 to 15 of AKey, so AKey needs at least 16 bytes; GenPK and GenIV together
    /// split a 16-byte key into two 8-byte halves.
    /// </summary>
    public static byte[] GenIV(byte[] AKey)
    {
      byte[] lResult;
      lResult = new byte[8];

		  for (int i = 0; i < 8; i++)
      {
        lResult[i] = AKey[i + 8];
      }
			return lResult;

    }

    /// <summary>
    /// APK and AIV must be valid 8-byte DES values. The result stream is returned positioned at its
    /// end, holding the ciphertext.
    /// </summary>
    public static MemoryStream EncryptData(Stream AInData, byte[] APK, byte[] AIV)
    {
      MemoryStream lRetStream;
      lRetStream = new MemoryStream();

      int lBufferSize=1024;
      byte[] lDataBuffer = new byte[lBufferSize]; 
      int lSize=0;

      try
      {
        DESCryptoServiceProvider lDESCryptoServiceProvider;
        lDESCryptoServiceProvider = new DESCryptoServiceProvider();

        ICryptoTransform lCryptoTransform;
        lCryptoTransform = lDESCryptoServiceProvider.CreateEncryptor(APK, AIV);
      
		    AInData.Seek(0,SeekOrigin.Begin);
		    CryptoStream lCryptoStream;
		    lCryptoStream = new CryptoStream(lRetStream, lCryptoTransform, CryptoStreamMode.Write);

        while(true)
        {
          lSize = AInData.Read(lDataBuffer, 0, lBufferSize);
          if (lSize <= 0) break;
          lCryptoStream.Write(lDataBuffer, 0, lSize);
        };

        // FlushFinalBlock pads and writes the last block, with the default PKCS7 padding. For
        // example, 20 input bytes give 24 output bytes, and 16 input bytes also give 24, because a
        // full input block gets a whole padding block.
        lCryptoStream.FlushFinalBlock();          
        return lRetStream;

      }
      catch(System.Exception lEx)
      {
        lRetStream.Close();
         throw new System.Exception("Fehler beim lesen der EncryptData",lEx);
      };
    }

    /// <summary>
    /// Performs the same encryption as the stream overload, but in one Write call over the whole
    /// array; it returns a copy of the ciphertext.
    /// </summary>
    public static byte[] EncryptData(byte[] AInData, byte[] APK, byte[] AIV)
    {
      MemoryStream lRetStream;
      lRetStream = new MemoryStream();

      try
      {
        DESCryptoServiceProvider lDESCryptoServiceProvider;
        lDESCryptoServiceProvider = new DESCryptoServiceProvider();

        ICryptoTransform lCryptoTransform;
   		  lCryptoTransform = lDESCryptoServiceProvider.CreateEncryptor(APK, AIV);
      
		    CryptoStream lCryptoStream;
		    lCryptoStream = new CryptoStream(lRetStream, lCryptoTransform, CryptoStreamMode.Write);

        lCryptoStream.Write(AInData, 0, AInData.Length);
        lCryptoStream.FlushFinalBlock();          
        return lRetStream.ToArray();
      }
      catch(System.Exception lEx)
      {
        lRetStream.Close();
        throw new System.Exception("Fehler beim lesen der EncryptData",lEx);
      };
    }

    /// <summary>
    /// Reads AInData from position 0 through a decrypting CryptoStream. A wrong key, a wrong IV or
    /// damaged padding shows up as an exception from Read, which is wrapped below.
    /// </summary>
    public static MemoryStream DecryptData(Stream AInData, byte[] APK, byte[] AIV)
    {
      MemoryStream lRetStream;
      lRetStream = new MemoryStream();

      int lBufferSize=1024;
      byte[] lDataBuffer = new byte[lBufferSize]; 
      int lSize=0;

      try
      {
        DESCryptoServiceProvider lDESCryptoServiceProvider;
        lDESCryptoServiceProvider = new DESCryptoServiceProvider();

        ICryptoTransform lCryptoTransform;
        lCryptoTransform = lDESCryptoServiceProvider.CreateDecryptor(APK, AIV);
      
		    AInData.Seek(0,SeekOrigin.Begin);
		    CryptoStream lCryptoStream;
		    lCryptoStream = new CryptoStream(AInData, lCryptoTransform, CryptoStreamMode.Read);

        while(true)
        {
          lSize = lCryptoStream.Read(lDataBuffer, 0, lBufferSize);
          if (lSize <= 0) break;
          lRetStream.Write(lDataBuffer, 0, lSize);
        };

        return lRetStream;

      }
      catch(System.Exception lEx)
      {
        lRetStream.Close();
         throw new System.Exception("Fehler beim DecryptData",lEx);
      };
    }

    /// <summary>
    /// Wraps AInData in a stream, delegates to the stream overload, and closes both streams whether
    /// it returns or throws.
    /// </summary>
    public static byte[] DecryptData(byte[] AInData, byte[] APK, byte[] AIV)
    {
      MemoryStream lInStream;
      lInStream = new MemoryStream(AInData);

      try
      {
        MemoryStream lRetStream;
        lRetStream = DecryptData(lInStream,APK,AIV);
        try
        {

          return lRetStream.ToArray();
        }
        finally
        {
          lRetStream.Close();
        }
      }
      finally
      {
        lInStream.Close();
      };
    }
  }


  /// <summary>
  /// TRSACryptography ist verantwortlich für die Ver- und Entschlüsselung von Daten und teilweise für die Verifikation/Signierung.
  /// </summary>
  public class TRSACryptography
  {
    /// <summary>
    /// APublicKeyBuffer is an RSA key in the XML format read by FromXmlString. Verification hashes
    /// ABuffer with MD5 and returns false, rather than throwing, when the signature does not match.
    /// </summary>
    public static bool VerifyData(byte[] ABuffer,byte[] ASignBuffer,string APublicKeyBuffer)
    {
      RSACryptoServiceProvider lRSACSP;
      lRSACSP = new RSACryptoServiceProvider();

      lRSACSP.FromXmlString(APublicKeyBuffer);

      return lRSACSP.VerifyData(ABuffer,new MD5CryptoServiceProvider(), ASignBuffer);
    }

    /// <summary>
    /// The XML key must contain the private parameters, because signing needs them. The signature
    /// can be checked with VerifyData using the matching public key.
    /// </summary>
    public static byte[] SignData(byte[] ABuffer,string APrivKeyBuffer)
    {
      RSACryptoServiceProvider lRSACSP;
      lRSACSP = new RSACryptoServiceProvider();

      lRSACSP.FromXmlString(APrivKeyBuffer);

      return lRSACSP.SignData(ABuffer,new MD5CryptoServiceProvider());
    }

    /// <summary>
    /// Uses a hybrid scheme: a fresh random DES key and IV encrypt ABuffer, and RSA, with PKCS#1
    /// v1.5 padding selected by false, encrypts the key and the IV separately.
    /// </summary>
    public static byte[] EncryptData(byte[] ABuffer,string APublicKeyBuffer)
    {
      RSACryptoServiceProvider lRSACSP;
      lRSACSP = new RSACryptoServiceProvider();
      lRSACSP.FromXmlString(APublicKeyBuffer);

      DESCryptoServiceProvider lDESSP;
      lDESSP = new DESCryptoServiceProvider();
      lDESSP.GenerateKey();
      lDESSP.GenerateIV();

      byte[] lPK;
      lPK = lRSACSP.Encrypt(lDESSP.Key,false);

      byte[] lIV;
      lIV = lRSACSP.Encrypt(lDESSP.IV,false);

      byte[] lEncBuffer;
      lEncBuffer = TSymCryptography.EncryptData(ABuffer, lDESSP.Key, lDESSP.IV);

      // Output format, as UTF-8 text: the Base64 encrypted key on one line, then the Base64
      // encrypted IV on the next line, then the Base64 ciphertext with no trailing newline.
      System.IO.StringWriter lStringWriter;
      lStringWriter = new StringWriter();
      lStringWriter.WriteLine(System.Convert.ToBase64String(lPK));
      lStringWriter.WriteLine(System.Convert.ToBase64String(lIV));
      lStringWriter.Write(System.Convert.ToBase64String(lEncBuffer));
      lStringWriter.Flush();

      string lOutString;
      lOutString = lStringWriter.GetStringBuilder().ToString();

      byte[] lResBuffer;
      lResBuffer = System.Text.Encoding.UTF8.GetBytes(lOutString);

      return lResBuffer;
    }

    /// <summary>
    /// Reverses the format written by EncryptData and needs the private key that matches the public
    /// key used there. If a line is missing, ReadLine returns null and FromBase64String throws.
    /// </summary>
    public static byte[] DecryptData(byte[] ABuffer, string APrivKeyBuffer)
    {
      RSACryptoServiceProvider lRSACSP;
      lRSACSP = new RSACryptoServiceProvider();
      lRSACSP.FromXmlString(APrivKeyBuffer);

      System.IO.StringReader lStringReader;
      lStringReader = new StringReader(System.Text.Encoding.UTF8.GetString(ABuffer));

      byte[] lPK;
      lPK = System.Convert.FromBase64String(lStringReader.ReadLine());

      byte[] lIV;
      lIV = System.Convert.FromBase64String(lStringReader.ReadLine());

      byte[] lEncBuffer;
      // ReadToEnd takes everything after the second line, so the ciphertext is the last part of
      // the text.
      lEncBuffer = System.Convert.FromBase64String(lStringReader.ReadToEnd());

      byte[] lKey;
      lKey = lRSACSP.Decrypt(lPK,false);

      byte[] lInitVector;
      lInitVector = lRSACSP.Decrypt(lIV,false);

      return TSymCryptography.DecryptData(lEncBuffer,lKey,lInitVector);
    }
  }
}
