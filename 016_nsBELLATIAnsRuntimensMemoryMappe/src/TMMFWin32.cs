/*
 * Declares the kernel32 functions used to create, open, map, unmap and close named file-mapping
 * objects, so the channel classes can share memory across processes.
 */
using System;
using System.Runtime.InteropServices;

namespace nsBELLATIA.nsRuntime.nsMemoryMappedFile
{
   #region //--------> "TMMFWin32" -------------------------------------- 

      internal class TMMFWin32
      {
          /// <summary>
          /// Win32 access mask granting read, write and all other rights on a mapping; used both
          /// for opening mappings and for mapping views.
          /// </summary>
          internal const UInt32 FILE_MAP_ALL_ACCESS = 0xF001F;

          /// <summary>
          /// CharSet.Unicode binds the name arguments to the wide-character entry points, and
          /// SetLastError keeps the Win32 error code available through Marshal.GetLastWin32Error
          /// after a failure.
          /// </summary>
          [DllImport("Kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
          internal static extern IntPtr CreateFileMapping(
                                       IntPtr hFile,
                                       IntPtr lpAttributes,
                                       UInt32 flProtect,
                                       UInt32 dwMaximumSizeHigh,
                                       UInt32 dwMaximumSizeLow,
                                       string lpName);
          [DllImport("Kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
          internal static extern IntPtr OpenFileMapping(
                                       UInt32 dwDesiredAccess,
                                       bool bInheritHandle,
                                       string lpName);
          /// <summary>
          /// Returns the base address of the mapped view, or IntPtr.Zero on failure, which the
          /// callers test for.
          /// </summary>
          [DllImport("Kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
          internal static extern IntPtr MapViewOfFile(
                                       IntPtr hFileMappingObject,
                                       UInt32 dwDesiredAccess,
                                       UInt32 dwFileOffsetHigh,
                                       UInt32 dwFileOffsetLow,
                                       UInt32 dwNumberOfBytesToMap);
          /// <summary>
          /// Takes the address returned by MapViewOfFile, not the mapping handle.
          /// </summary>
          [DllImport("Kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
          [return: MarshalAs(UnmanagedType.VariantBool)]
          internal static extern bool UnmapViewOfFile(IntPtr lpBaseAddress);
     
          [DllImport("kernel32", CharSet = CharSet.Unicode, SetLastError = true)]
          [return: MarshalAs(UnmanagedType.VariantBool)]
          internal static extern bool CloseHandle(UInt32 hHandle);
     
      } //<---

    


   #endregion //<------- "TMMFWin32" ----------------------------------- 
}
