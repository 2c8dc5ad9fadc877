/*
 * Contracts between the server and a debugger: IXSDebuggerInternal receives the events
 * TXSDebuggerInternal forwards, and IXSDebuggerServiceInternal starts and stops a debugger
 * monitoring service.
 */
namespace nsXMLServer.nsDebugger.nsTypes
{
    public interface IXSDebuggerInternal
    {
        void RegisterVarKey(string AKey);
        void RegisterThreadKey(string AKey);
        void RegisterObjKey(string AKey);
        void RegisterBreakpointKey(string AKey);

        void Breakpoint(string AKey);

        void SetVariable(string AKey, string AValue);
        void DelVariable(string AKey);

        void InitThread(string AKey);
        void DeinitThread(string AKey);
        void SetThreadState(string AKey, string AState);

        void SetObject(string AKey, object AValue);
        void DelObject(string AKey);
    }

    public interface IXSDebuggerServiceInternal
    {
        /// <summary>
        /// Takes the monitor switch, port, logging switch and memory-info switch, and reports the
        /// outcome as a bool.
        /// </summary>
        bool Init(bool ADebuggerMonitor, int ADebuggerPort, bool ADebuggerLog, bool AWithMemoryInfos);
        void DeInit();
    }
}
