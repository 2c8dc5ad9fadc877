/*
 * Creates, opens, maps, unmaps and closes named file-mapping objects, so the channel classes can
 * share memory across processes; the kernel32 functions of that name are replaced by files that
 * each process maps.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.MemoryMappedFiles;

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

          // This machine has no kernel32: a named file mapping is a file of that name in the
          // shared-memory folder, and every process that opens the name maps the same file. The
          // name's backslashes are left out, as Mono's process start drops them from arguments.
          private class TMapping { public string Path; public bool Owner; public MemoryMappedFile File; }
          private static readonly Dictionary<long, object> _handles = new Dictionary<long, object>();
          private static long _lastHandle;

          private static string MappingPath(string lpName)
          {
              string dir = Directory.Exists("/dev/shm") ? "/dev/shm" : Path.GetTempPath();
              return Path.Combine(dir, "mmf_" + lpName.Replace("\\", "").Replace('/', '_'));
          }

          private static IntPtr NewHandle(TMapping AMapping)
          {
              lock (_handles)
              {
                  _handles[++_lastHandle] = AMapping;
                  return (IntPtr)_lastHandle;
              }
          }

          internal static IntPtr CreateFileMapping(IntPtr hFile, IntPtr lpAttributes, UInt32 flProtect,
                                       UInt32 dwMaximumSizeHigh, UInt32 dwMaximumSizeLow, string lpName)
          {
              string path = MappingPath(lpName);
              return NewHandle(new TMapping { Path = path, Owner = true,
                  File = MemoryMappedFile.CreateFromFile(path, FileMode.OpenOrCreate, null, dwMaximumSizeLow) });
          }

          internal static IntPtr OpenFileMapping(UInt32 dwDesiredAccess, bool bInheritHandle, string lpName)
          {
              string path = MappingPath(lpName);
              if (!File.Exists(path))
                  return IntPtr.Zero;
              return NewHandle(new TMapping { Path = path, File = MemoryMappedFile.CreateFromFile(path, FileMode.Open, null, new FileInfo(path).Length) });
          }

          internal static unsafe IntPtr MapViewOfFile(IntPtr hFileMappingObject, UInt32 dwDesiredAccess,
                                       UInt32 dwFileOffsetHigh, UInt32 dwFileOffsetLow, UInt32 dwNumberOfBytesToMap)
          {
              TMapping mapping;
              lock (_handles)
                  mapping = _handles.ContainsKey((long)hFileMappingObject) ? (TMapping)_handles[(long)hFileMappingObject] : null;
              if (mapping == null)
                  return IntPtr.Zero;
              MemoryMappedViewAccessor view = mapping.File.CreateViewAccessor(dwFileOffsetLow, dwNumberOfBytesToMap);
              byte* pView = null;
              view.SafeMemoryMappedViewHandle.AcquirePointer(ref pView);
              lock (_handles)
                  _handles[(long)pView] = view;
              return (IntPtr)pView;
          }

          internal static bool UnmapViewOfFile(IntPtr lpBaseAddress)
          {
              return Release((long)lpBaseAddress);
          }

          internal static bool CloseHandle(UInt32 hHandle)
          {
              return Release(hHandle);
          }

          private static bool Release(long AHandle)
          {
              object o;
              lock (_handles)
              {
                  if (!_handles.TryGetValue(AHandle, out o))
                      return false;
                  _handles.Remove(AHandle);
              }
              MemoryMappedViewAccessor view = o as MemoryMappedViewAccessor;
              if (view != null)
              {
                  view.SafeMemoryMappedViewHandle.ReleasePointer();
                  view.Dispose();
                  return true;
              }
              TMapping mapping = (TMapping)o;
              mapping.File.Dispose();
              // Like Windows dropping a mapping with its creator, the name goes with the creator's
              // handle; views still open elsewhere stay valid.
              if (mapping.Owner)
                  File.Delete(mapping.Path);
              return true;
          }
      } //<---

    


   #endregion //<------- "TMMFWin32" ----------------------------------- 
}
