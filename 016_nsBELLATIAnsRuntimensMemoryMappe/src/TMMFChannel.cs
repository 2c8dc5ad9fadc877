/*
 * Wraps one of two shared-memory channel implementations behind a single public class and adds
 * conversions on top of their byte-level interface. The constructor picks the implementation by
 * version number. After that, every write and read passes through it as a byte array: strings are
 * encoded and decoded as UTF-8, and memory streams are flattened to arrays or built from them. A
 * static check tests whether a mapping with a given name can be opened and mapped. Close must be
 * called to release the underlying view and handle.
 */
using System;
using System.IO;

namespace nsBELLATIA.nsRuntime.nsMemoryMappedFile
{
    interface IMMFChannel
    {
        void Close();
        void WritePackage(Byte[] AValue);
        Byte[] ReadPackageAsBytes();    
    }

    public enum TMMFDirection { mmfServer, mmfClient };

    /// <summary>
    /// Version 1 moves each package in one transfer limited to the channel's data area; version 2
    /// splits it into chunks with an end marker.
    /// </summary>
    public class TMMFChannel
    {
        private IMMFChannel _mmfChannel;
        private System.Text.Encoding _encText = System.Text.Encoding.UTF8;

       public TMMFChannel(Int32 AChannelVersion, 
                           string AMMFName,
                           TMMFDirection ADirection,
                           Int32 ATimeout)
       {  //--->
          // Any version other than 1 or 2 throws, so no channel object exists after a failed
          // construction.
          switch (AChannelVersion)
          {
             case 1:
                   _mmfChannel = new TMMFChannel_V1(AMMFName, ADirection, ATimeout);
                   break;
             case 2:
                   _mmfChannel = new TMMFChannel_V2(AMMFName, ADirection, ATimeout);
                   break;
             default:
                throw new InvalidOperationException("Channel-Version wird nicht unterstützt");
          }
       } //<---

        /// <summary> Prüft, ob eine MMF mit dem angegebenen Namen existiert </summary>
        /// <param name="AMMFName">Kanalname</param>
        /// <returns>true, wenn MMF existiert </returns>
        public static bool ChannelExists(string AMMFName)
        {
            try
            {
                IntPtr ipMMF = TMMFWin32.OpenFileMapping(TMMFWin32.FILE_MAP_ALL_ACCESS, false, AMMFName);
                if (ipMMF == IntPtr.Zero)
                {
                    return false;
                }

                // Mapping only 100 bytes is enough to prove a view can be created; the view and
                // handle are released again before returning true.
                IntPtr ipMMFView = TMMFWin32.MapViewOfFile(ipMMF, TMMFWin32.FILE_MAP_ALL_ACCESS, 0, 0, 100);
                if (ipMMFView == IntPtr.Zero)
                {
                    TMMFWin32.CloseHandle((uint)ipMMF);
                    return false;
                }
                TMMFWin32.UnmapViewOfFile(ipMMFView);
                TMMFWin32.CloseHandle((uint)ipMMF);
                return true;
            }
            catch
            {
                return false;
            }
        }

       public void Close()
        {
           _mmfChannel.Close(); 
        }

        public void WritePackage(string AValue)
        {
            if (AValue == null)
            {
                throw new ArgumentNullException("AValue", "AValue darf nicht null sein");
            }
            WritePackage(_encText.GetBytes(AValue));
        }

        public void WritePackage(Byte[] AValue)
        {
            _mmfChannel.WritePackage(AValue);
        }

        public void WritePackage(MemoryStream AStream)
        {
            if (AStream == null)
            {
                throw new ArgumentNullException("AStream", "AStream darf nicht null sein");
            }
            // ToArray copies the whole stream content regardless of the stream's current Position.
            WritePackage(AStream.ToArray());
        }

        public string ReadPackageAsString()
        {
            Byte[] baValue = ReadPackageAsBytes();
            return _encText.GetString(baValue);
        }

        public Byte[] ReadPackageAsBytes()
        {
            return _mmfChannel.ReadPackageAsBytes();     
        }

        public MemoryStream ReadPackageAsStream()
        {
            // The returned stream wraps the received array and starts at position 0.
            return new MemoryStream(ReadPackageAsBytes());
        }

    }
}
