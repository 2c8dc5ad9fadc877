/*
 * Forwards debugging events from the server to one debugger object held in a static field and set
 * through SetDebugger. Every forwarding method returns at once while no debugger is set, so
 * callers can invoke them freely without checking. The register methods pass keys straight
 * through. The breakpoint, variable, thread and object methods make the call under an asserted
 * unrestricted SecurityPermission that a finally block reverts. The constants give string prefixes
 * for the four kinds of key.
 */
#region usings

using System.Security;
using System.Security.Permissions;

#endregion usings

namespace nsXMLServer.nsDebugger.nsTypes
{
    public class TXSDebuggerInternal
    {

        #region constants

        /// <summary>
        /// Prefixes for breakpoint, variable, thread and object keys; each ends in a backslash so a
        /// name can be appended directly.
        /// </summary>
        public const string cBREAKPOINT_BASE = @"XS\BRK\";
        public const string cVAR_BASE = @"XS\VAR\";
        public const string cTHREAD_BASE = @"XS\THREAD\";
        public const string cOBJ_BASE = @"XS\OBJ\";

        /// <summary>
        /// A full breakpoint key that begins with cBREAKPOINT_BASE and ends with an asterisk.
        /// </summary>
        public const string cBRK_Start = @"XS\BRK\XSServer\Start\*";

        #endregion constants

        #region vars

        /// <summary>
        /// Shared by all static members; null means no debugger is attached and every call below is
        /// a no-op.
        /// </summary>
        private static IXSDebuggerInternal _diDebugger;

        #endregion vars

        /// <summary>
        /// Replaces the debugger for all later calls; passing null switches forwarding off again.
        /// </summary>
        public static void SetDebugger(IXSDebuggerInternal ADebugger)
        {
            _diDebugger = ADebugger;
        }

        /// <summary>
        /// The four register methods forward without asserting any permission, unlike the event
        /// methods below.
        /// </summary>
        public static void RegisterVarKey(string AKey)
        {
            if (_diDebugger == null) return;
            _diDebugger.RegisterVarKey(AKey);
        }

        public static void RegisterThreadKey(string AKey)
        {
            if (_diDebugger == null) return;
            _diDebugger.RegisterThreadKey(AKey);
        }

        public static void RegisterObjKey(string AKey)
        {
            if (_diDebugger == null) return;
            _diDebugger.RegisterObjKey(AKey);
        }

        public static void RegisterBreakpointKey(string AKey)
        {
            if (_diDebugger == null) return;
            _diDebugger.RegisterBreakpointKey(AKey);
        }

        /// <summary>
        /// The null check sits before the try, so RevertAssert is only reached after an Assert was
        /// made.
        /// </summary>
        public static void Breakpoint(string AKey)
        {
            if (_diDebugger == null) return;
            try
            {
                // Asserting unrestricted SecurityPermission lets the debugger's code pass
                // security-permission demands even when a caller higher on the stack lacks that
                // permission.
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.Breakpoint(AKey);
            }
            finally
            {
                // Running in finally removes the assert even when the debugger throws; the
                // exception itself still propagates to the caller.
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }

        /// <summary>
        /// Same assert-and-revert pattern as Breakpoint, passing the key and value through
        /// unchanged.
        /// </summary>
        public static void SetVariable(string AKey, string AValue)
        {
            if (_diDebugger == null) return;
            try
            {
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.SetVariable(AKey, AValue);
            }
            finally
            {
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }

        public static void DelVariable(string AKey)
        {
            if (_diDebugger == null) return;
            try
            {
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.DelVariable(AKey);
            }
            finally
            {
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }

        /// <summary>
        /// InitThread, DeinitThread and SetThreadState all take the thread key and repeat the same
        /// guarded assert pattern.
        /// </summary>
        public static void InitThread(string AKey)
        {
            if (_diDebugger == null) return;
            try
            {
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.InitThread(AKey);
            }
            finally
            {
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }

        public static void DeinitThread(string AKey)
        {
            if (_diDebugger == null) return;
            try
            {
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.DeinitThread(AKey);
            }
            finally
            {
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }

        public static void SetThreadState(string AKey, string AState)
        {
            if (_diDebugger == null) return;
            try
            {
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.SetThreadState(AKey, AState);
            }
            finally
            {
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }

        /// <summary>
        /// The value is passed as an object reference to the debugger.
        /// </summary>
        public static void SetObject(string AKey, object AValue)
        {
            if (_diDebugger == null) return;
            try
            {
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.SetObject(AKey, AValue);
            }
            finally
            {
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }

        public static void DelObject(string AKey)
        {
            if (_diDebugger == null) return;
            try
            {
                SecurityPermission sp = new SecurityPermission(PermissionState.Unrestricted);
                sp.Assert();
                _diDebugger.DelObject(AKey);
            }
            finally
            {
                System.Security.CodeAccessPermission.RevertAssert();
            }
        }
    }
}
