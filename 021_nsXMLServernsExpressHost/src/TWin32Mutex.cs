/*
 * Wraps a named mutex (here a lock file, as this machine has no Win32) so a caller can tell whether
 * it is first to create that name. Enter creates the mutex with initial ownership and returns false
 * if creation fails or the name already exists. Leave releases the handle that Enter stored.
 */
using System;
using System.Runtime.InteropServices;

namespace nsXMLServer.nsExpressHost
{
    // Systemglobaler Mutex
    // ZielOS: ab Windows XP

    // ****** Win32 API Functionen
    //   CreateMutex - In MSDN beschrieben
    //   ReleaseMutex - In MSDN beschrieben
    // ******

    // Win32 Api für die Mutex
    internal class TWin32Mutex
    {
        private string _sMutexName = "";
        private IntPtr _ipMutex = IntPtr.Zero;

        // This machine has no kernel32: the named mutex is a lock file that only one process can
        // hold locked. A name that is already held gives no handle, which Enter reports as taken.
        private static System.Collections.Generic.Dictionary<IntPtr, System.IO.FileStream> _locks = new System.Collections.Generic.Dictionary<IntPtr, System.IO.FileStream>();

        private static IntPtr CreateMutex(IntPtr lpMutexAttributes, bool bInitialOwner,
          string lpName)
        {
            System.IO.FileStream fLock;
            try
            {
                fLock = new System.IO.FileStream(System.IO.Path.Combine(System.IO.Path.GetTempPath(), lpName.Replace('/', '_')),
                    System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite);
            }
            catch (System.IO.IOException)
            {
                return IntPtr.Zero;
            }
            try
            {
                fLock.Lock(0, 1);
            }
            catch (System.IO.IOException)
            {
                fLock.Close();
                return IntPtr.Zero;
            }
            IntPtr fHandle = (IntPtr)(_locks.Count + 1);
            _locks[fHandle] = fLock;
            return fHandle;
        }

        private static bool ReleaseMutex(IntPtr hMutex)
        {
            _locks[hMutex].Close();
            return _locks.Remove(hMutex);
        }

        // AMutexName - Mutexname oder "", Mutexname setzt sessionglobalen Mutex, ""-lokaler Mutex
        public TWin32Mutex(string AMutexName)
            : base()
        {
            if (AMutexName == null)
                throw new ArgumentNullException("AMutexName", "AMutexName darf nicht null sein");

            // The suffix is appended once, so every Enter uses the same name; for example
            // "CAppBin" becomes "CAppBin_MUTEX".
            _sMutexName = AMutexName + "_MUTEX";
        }

        // Mutexobject sperren
        public bool Enter()
        {
            try
            {
                _ipMutex = CreateMutex(IntPtr.Zero, true, _sMutexName);

                if (_ipMutex != IntPtr.Zero)
                {
                    // API returnt 0 bei einem NamedMutex. Last Win32Error holt die Information
                    int fapiretcd = Marshal.GetLastWin32Error();
                    // A non-zero handle alone does not show the caller was first, because
                    // CreateMutex also returns a handle when the name already exists; only the
                    // last error separates the two cases.
                    if (fapiretcd == 183) // Mutex Exists
                        return false;
                }
                else
                {
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                throw new Exception("Fehler beim Mutex.Enter", ex);
            }
        }

        // Mutexobject freigeben
        public void Leave()
        {
            // Clearing the handle after release makes a second Leave return here without calling
            // ReleaseMutex again.
            if (_ipMutex == IntPtr.Zero)
                return;

            try
            {
                if (!ReleaseMutex(_ipMutex))
                    throw new Exception("ReleaseMutex schlug fehl");
            }
            catch (Exception ex)
            {
                throw new Exception("Fehler beim Mutex.Leave", ex);
            }

            _ipMutex = IntPtr.Zero;
        }
    }
}
