/*
 * Wraps a Win32 named mutex so a caller can tell whether it is first to create that name. Enter
 * creates the mutex with initial ownership and returns false if creation fails or the name already
 * exists. Leave releases the handle that Enter stored.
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

        /// <summary>
        /// SetLastError = true lets Enter read the CreateMutex error code through
        /// Marshal.GetLastWin32Error.
        /// </summary>
        [DllImportAttribute("kernel32.dll", EntryPoint = "CreateMutex", SetLastError = true)]
        private static extern IntPtr CreateMutex(IntPtr lpMutexAttributes, bool bInitialOwner,
          string lpName);

        [DllImportAttribute("kernel32.dll", EntryPoint = "ReleaseMutex")]
        private static extern bool ReleaseMutex(IntPtr hMutex);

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
                ReleaseMutex(_ipMutex);
            }
            catch (Exception ex)
            {
                throw new Exception("Fehler beim Mutex.Leave", ex);
            }

            _ipMutex = IntPtr.Zero;
        }
    }
}
