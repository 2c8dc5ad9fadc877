/*
 * Passes each byte package between two processes in a single transfer through a named 5 MiB
 * shared-memory block. The block holds a state flag at byte 0, the package length as an Int32 at
 * bytes 1 to 4 and the package data from byte 10. A write waits until the flag is 0, copies the
 * data, stores the length and sets the flag to 1. A read waits for 1, copies the data out and sets
 * the flag back to 0. The constructor creates or opens the mapping, and Close releases it.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace nsBELLATIA.nsRuntime.nsMemoryMappedFile
{
   #region //--------> "TMMFChannel_V1" -------------------------------------- 

   internal class TMMFChannel_V1 : IMMFChannel
   {
      #region //-----> "Private-Felder" ---------------------------- 
      
         private string  _sName               = string.Empty;
         private IntPtr _ipMMF                = IntPtr.Zero;
         private IntPtr _ipMMFView            = IntPtr.Zero;
         /// <summary>
         /// Default and minimum wait in milliseconds; only a larger ATimeout replaces it.
         /// </summary>
         private Int32    _iTimeout             = 5000;
         private TMMFDirection _mmfDirection;
         private Encoding _encText            = Encoding.UTF8;
         /// <summary>
         /// 5,242,880 bytes, mapped in full by both sides; a package may use at most 5,242,870 of
         /// them after offset 10.
         /// </summary>
         private UInt32 _uiChannelSize        = 5*1024*1024;

         private Int32 _iOffsetStateFlag      = 0;
         private Int32 _iOffsetBufferLen      = 1;      // 1...4 = Buffer-Range
         private Int32 _iOffsetBufferData     = 10;
     
      #endregion //<---- "Private-Felder" ----------------------------- 

      #region //-----> "Hilfsfunktionen" -------------------------- 
      
      //   MMF:  1 -> Daten wurden ins Channel geschrieben
      //         0 -> Daten wurden aus dem Channel gelesen
      private void SetStateWrite(int AWriteBufferLength)
      {   
         // Length first, flag last: the reader relies on the flag meaning the length and data are
         // already in place.
         byte[] baLen = BitConverter.GetBytes(AWriteBufferLength);
         WriteBytes(_iOffsetBufferLen, baLen);
         Marshal.WriteByte(_ipMMFView, _iOffsetStateFlag, 1);
      }

      private void SetStateReset()
      {   
         // Setting 0 hands the turn back to the writer; the data area is left as it is.
         Marshal.WriteByte(_ipMMFView, _iOffsetStateFlag, 0);
      }

      private void WriteBytes(Int32 AOffset, Byte[] ABuffer)
      {
         // Writes the whole array at AOffset one byte at a time; callers keep it within the mapped
         // view.
         for (int j = 0; j < ABuffer.Length; j++)
         {
            Marshal.WriteByte(_ipMMFView, AOffset + j, ABuffer[j]);
         }   
      }
          
      private byte[] ReadBytes()
      {
         byte[] baLen = new byte[4];
         for (int j = 0; j < 4; j++)
         {
            baLen[j] = Marshal.ReadByte(_ipMMFView, _iOffsetBufferLen + j);
         }
         // The length is read in machine byte order, as BitConverter wrote it.
         Int32 iLen = BitConverter.ToInt32(baLen, 0);
         // A length outside 0 to 5,242,870 is rejected before any data byte is read.
         if (iLen < 0 || iLen > _uiChannelSize - _iOffsetBufferData)
         {
            throw new Exception("Ungültige Pufferlänge im Channel");
         }

         byte[] baBuffer = new byte[iLen];
         for (int j = 0; j < iLen; j++)
         {
            baBuffer[j] = Marshal.ReadByte(_ipMMFView, _iOffsetBufferData + j);
         }

         return baBuffer;
      }

      private void WaitForWrite()
      {
         // Polls every 10 ms until the flag is 0 and throws when more than _iTimeout ms have
         // passed since the start.
         DateTime dtStart = DateTime.Now;
         while (true)
         {
            byte bFlag = Marshal.ReadByte(_ipMMFView, _iOffsetStateFlag);
            if (bFlag == 0)
            {
               break;
            }
            else
            {
               if ((DateTime.Now - dtStart).TotalMilliseconds > _iTimeout)
               {
                  throw new Exception("Wait-Timeout zum Schreiben wurde überschritten");
               }
               Thread.Sleep(10);
            }
         }
      }

      private void WaitForRead()
      {
         // Polls every 10 ms until the flag is 1, with the same timeout rule as WaitForWrite.
         DateTime dtStart = DateTime.Now;
         while (true)
         {
            byte bFlag = Marshal.ReadByte(_ipMMFView, _iOffsetStateFlag);
            if (bFlag == 1)
            {
               break;
            }
            else
            {
               if ((DateTime.Now - dtStart).TotalMilliseconds > _iTimeout)
               {
                  throw new Exception("Wait-Timeout zum Lesen wurde überschritten");
               }
               Thread.Sleep(10);
            }
         }
      }

      private void CreateMMFChannel()
      {
          try
          {
              // The server creates a page-file-backed read/write mapping of the full channel size;
              // the client opens an existing one by name.
              if (_mmfDirection == TMMFDirection.mmfServer)
              {
                  _ipMMF = TMMFWin32.CreateFileMapping(IntPtr.Zero,                      //  hFile       (0 = virtuelle Datei im Speicher)
                                                           (IntPtr)0,                     //  lpAttributes
                                                           0x04,                          //  flProtect   (0x04 = PAGE_READWRITE);
                                                           0,                             //  dwMaximumSizeHigh
                                                           _uiChannelSize,                    //  dwMaximumSizeLow
                                                           _sName);
              }
              else if (_mmfDirection == TMMFDirection.mmfClient)
              {
                  _ipMMF = TMMFWin32.OpenFileMapping(
                                              TMMFWin32.FILE_MAP_ALL_ACCESS,        //  dwDesiredAccess
                                              false,                                //  bInheritHandle
                                              _sName);
              }

              // A failed create or open leaves _ipMMF zero, so mapping fails and the check below
              // raises the error.
              _ipMMFView = TMMFWin32.MapViewOfFile(_ipMMF,                          //  hFileMappingObject 
                                                    TMMFWin32.FILE_MAP_ALL_ACCESS,          //  dwDesiredAccess'
                                                    0,                               //  dwFileOffsetHigh
                                                    0,                               //  dwFileOffsetLow
                                                    _uiChannelSize);                     //  dwNumberOfBytesToMap

              if (_ipMMFView == IntPtr.Zero)
              {
                  throw new Exception("MapViewOfFile lieferte kein Handle zurück");
              }

              // The server clears the flag after mapping, so the channel starts in the writable state;
              // a client keeps a package the server may already have written.
              if (_mmfDirection == TMMFDirection.mmfServer)
              {
                 SetStateReset();
              }

          }
          catch (Exception e)
          {
              Close();
              throw new Exception("Fehler in MMF-Create", e);
          }
      }

     
      #endregion <-------- "Hilfsfunktionen" -------------------------- 


      #region //-------> "Öffentliche Methoden" --------------------------------
      
         public TMMFChannel_V1(string AMMFName,
                            TMMFDirection ADirection, 
                            Int32 ATimeout     )
         {  //--->
            if (AMMFName == null) 
            {
               throw new ArgumentNullException("AMMFName", "AMMFName darf nicht null sein");
            }
            if (AMMFName == "")
            {
               throw new ArgumentException("AMMFName darf nicht leer sein");
            }
            // A value of 3000 is ignored while 10000 is used, so the wait is never shorter than
            // 5000 ms.
            if (ATimeout > _iTimeout)
            {
               _iTimeout = ATimeout; 
            }

            _sName = AMMFName;
            _mmfDirection = ADirection;
            CreateMMFChannel();
         }  //<---

         public void Close()
         {  //--->
            try
            {
               // The view is unmapped before the handle is closed, and both fields are zeroed so a
               // repeated Close does nothing.
               if (_ipMMFView != IntPtr.Zero)
               {
                  TMMFWin32.UnmapViewOfFile(_ipMMFView);
                  _ipMMFView = IntPtr.Zero;
               }

               if (_ipMMF != IntPtr.Zero)
               {
                  TMMFWin32.CloseHandle((uint)_ipMMF);
                  _ipMMF = IntPtr.Zero;
               }

            }
            catch (Exception e)
            {
               throw new Exception("Fehler in MMF-Close", e);
            }
         }  //<---

         public void WritePackage(byte[] AValue)
         {  //--->
            if (AValue == null)
            {
               throw new ArgumentNullException("AValue", "AValue darf nicht null sein");
            }
            if (AValue.Length != AValue.LongLength)
            {
               throw new ArgumentNullException("AValue", "AValue ist zu groß");
            }
            // A package must fit the data area: 5,242,870 bytes pass, while 5,242,871 throw before
            // anything is written.
            if (AValue.Length > _uiChannelSize - _iOffsetBufferData)
            {
               throw new ArgumentException("AValue ist zu groß", "AValue");
            }
            // An empty array passes the checks and is sent as a zero-length package.
            WaitForWrite();            
            WriteBytes(_iOffsetBufferData, AValue);
            SetStateWrite(AValue.Length);    
         }  //<---

         public Byte[] ReadPackageAsBytes()
         {  //--->
            // The flag is cleared in finally, so a rejected length still returns the turn to the
            // writer instead of blocking it until timeout.
            WaitForRead();
            try
            {
               return ReadBytes();
            }
            finally
            {
               SetStateReset();
            }
         }  //<---
                 
      #endregion //<------ "Öffentliche Methoden" --------------------------------
     
   }
   #endregion //<------- "TMMFChannel_V1" ------------------------------------------

}
