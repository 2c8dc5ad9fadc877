/*
 * Moves byte packages of any size between two processes through a named 5 MiB shared-memory block
 * by splitting them into chunks. The block holds a state flag at byte 0, the chunk length as an
 * Int32 at bytes 1 to 4, an end-of-package byte at byte 5 and chunk data from byte 10. The writer
 * waits until the flag is 0, copies a chunk, stores length and end marker and sets the flag to 1.
 * The reader waits for 1, copies the chunk out and clears the flag, repeating until the end marker
 * is seen. The constructor creates or opens the mapping before any other call, and Close releases
 * it.
 */
using System;
using System.Threading;
using System.Runtime.InteropServices;
using System.IO;

namespace nsBELLATIA.nsRuntime.nsMemoryMappedFile
{
    
    #region //--------> "TMMFChannel_V2" -------------------------------------- 

    internal class TMMFChannel_V2 : IMMFChannel
   {
      #region //-----> "Private-Felder" ---------------------------- 
      
         private string  _sName               = string.Empty;
         private IntPtr _ipMMF                = IntPtr.Zero;
         private IntPtr _ipMMFView            = IntPtr.Zero;
         /// <summary>
         /// Default and minimum wait time in milliseconds; the constructor only replaces it with a
         /// larger value.
         /// </summary>
         private Int32  _iTimeout             = 5000;
         private TMMFDirection _mmfDirection;
         /// <summary>
         /// 5,242,880 bytes; both sides map exactly this size, so the data area after offset 10
         /// holds at most 5,242,870 bytes.
         /// </summary>
         private UInt32 _uiChannelSize        = 5*1024*1024;

         private Int32 _iOffsetStateFlag      = 0;
         private Int32 _iOffsetBufferLen      = 1;      // 1...4 = Buffer-Range
         private Int32 _iOffsetBufferEOS      = 5;
         private Int32 _iOffsetBufferData     = 10;
         /// <summary>
         /// Chunk size for writing; it stays below the 5,242,870-byte data area, so each chunk
         /// passes the length check in ReadBytes.
         /// </summary>
         private Int32 _iLengthBufferData     = 5000000;  
     
      #endregion //<---- "Private-Felder" ----------------------------- 

      #region //-----> "Hilfsfunktionen" -------------------------- 
      
         //   MMF:  1 -> Daten wurden ins Channel geschrieben
         //         0 -> Daten wurden aus dem Channel gelesen
      private void SetStateWrite(int AWriteBufferLength, bool AEOS)
         {   
            // The length and end marker are stored before the flag is set to 1, because the reader
            // treats the flag as the signal that all of them are valid.
            byte[] baLen = BitConverter.GetBytes(AWriteBufferLength);
            WriteBytes(_iOffsetBufferLen, baLen);
            if (AEOS)
            {
               Marshal.WriteByte(_ipMMFView,  _iOffsetBufferEOS,  1);    
            }
            else
            {
               Marshal.WriteByte(_ipMMFView,  _iOffsetBufferEOS,  0);    
            }
            Marshal.WriteByte(_ipMMFView, _iOffsetStateFlag, 1);
         }

         private bool SetStateReset()
         {
            // The end marker is read before the flag is cleared, since clearing it lets the writer
            // overwrite the header with its next chunk.
            Byte EOS = Marshal.ReadByte(_ipMMFView,  _iOffsetBufferEOS);
            Marshal.WriteByte(_ipMMFView, _iOffsetStateFlag, 0);
            return (EOS == 1);
         }

         private void WriteBytes(Int32 AMMFOffset, Byte[] ABuffer)
         {  //--->
            WriteBytes(AMMFOffset, ABuffer, ABuffer.Length);
         } //<---
          
         private void WriteBytes(Int32 AMMFOffset, Byte[] ABuffer, Int32 ABufferLength)
         {
            for (int j = 0; j < ABufferLength; j++)
            {
                Marshal.WriteByte(_ipMMFView, AMMFOffset + j, ABuffer[j]);
            }
         }


         private byte[] ReadBytes()
         {
            byte[] baLen = new byte[4];
            for (int j = 0; j < 4; j++)
            {
                baLen[j] = Marshal.ReadByte(_ipMMFView, _iOffsetBufferLen + j);
            }
            // BitConverter uses the machine's byte order, matching how SetStateWrite stored the
            // length.
            Int32 iLen = BitConverter.ToInt32(baLen, 0);
            // A length outside 0 to 5,242,870 means the header does not hold a valid chunk;
            // throwing here keeps the copy loop from reading past the mapped view.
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
            // Polls the flag every 10 ms and throws once more than _iTimeout ms have passed since
            // the call began; a flag of 0 means the previous chunk was consumed.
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
            // Same polling as WaitForWrite, but waits for the flag to become 1, meaning a chunk
            // and its header are ready.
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
                // The server creates a page-file-backed mapping of 5,242,880 bytes with read/write
                // protection; the client only opens an existing one by name.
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

                // If creating or opening failed, _ipMMF is zero, the view cannot be mapped and the
                // check below throws.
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
      
         public TMMFChannel_V2(string AMMFName,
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
            // The effective timeout is the larger of ATimeout and 5000 ms: 2000 gives 5000, and
            // 8000 gives 8000.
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
               // Each field is zeroed after release, so a second call to Close does nothing.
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

         public void WritePackage(Byte[] AValue)
         {  //--->
            if (AValue == null)
            {
               throw new ArgumentNullException("AValue", "AValue darf nicht null sein");
            }

            // Wrapping the array in a stream lets Read hand out consecutive chunks of up to
            // 5,000,000 bytes.
            MemoryStream ostream = new MemoryStream(AValue);
            try
            {
                Byte[] baBuffer = new Byte[_iLengthBufferData];                   
                // An empty array yields 0 here; the loop still runs once and signals an empty last
                // chunk.
                int ic = ostream.Read(baBuffer, 0, _iLengthBufferData);        
                do
                {
                    WaitForWrite();            
                    WriteBytes(_iOffsetBufferData, baBuffer, ic); 
                    // Reading the next chunk before signaling decides the end marker: for
                    // 12,000,000 bytes the chunks are 5,000,000, 5,000,000 and 2,000,000, and only
                    // the third is flagged as last.
                    int icNext = ostream.Read(baBuffer, 0, _iLengthBufferData);
                    bool bEOS = (icNext <= 0);
                    SetStateWrite(ic, bEOS );    
                    ic = icNext;
                } while (ic > 0);
            }
            finally
            {
               if (ostream != null)
               {
                  ostream.Close();
               }   
            }
         }  //<---

         public Byte[] ReadPackageAsBytes()
         {  //--->
            // Chunks are appended in arrival order until a header carries the end marker.
            MemoryStream ostream = new MemoryStream();
            try
            {
                bool bEOS = false;
                while (!bEOS)
                {
                    WaitForRead();
                  
                    Byte[] baBuffer;
                    try
                    {
                        baBuffer = ReadBytes();
                        ostream.Write(baBuffer, 0, baBuffer.Length);
                    }
                    finally
                    {
                        bEOS = SetStateReset();                           // immer ausführen, auch wenn Write eine Exception wirft
                    }                    
                }              
                // ToArray returns a copy of the collected bytes, so closing the stream afterwards
                // does not affect the result.
                return ostream.ToArray();
            }
            finally
            {
               if (ostream != null)
               {
                  ostream.Close();
               }
            }
         }  //<---
                 
      #endregion //<------ "Öffentliche Methoden" --------------------------------
     
   }
   #endregion //<------- "TMMFChannel_V2" ------------------------------------------


}
