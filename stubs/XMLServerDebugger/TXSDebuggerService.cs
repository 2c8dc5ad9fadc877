/*
 * Stand-in for the XML server's debugger (XMLServer.Debugger.dll, which can't be had). The startup
 * (018) creates it by type name; Init attaches it to TXSDebuggerInternal and DeInit detaches it.
 * It has no monitor: every event it receives is written to the console as a line.
 */
using System;
using nsXMLServer.nsDebugger.nsTypes;

namespace nsXMLServer.nsDebugger
{
    public class TXSDebuggerService : IXSDebuggerServiceInternal, IXSDebuggerInternal
    {
        public bool Init(bool ADebuggerMonitor, int ADebuggerPort, bool ADebuggerLog, bool AWithMemoryInfos)
        {
            Write("Init", "monitor " + ADebuggerMonitor + ", port " + ADebuggerPort + ", log " + ADebuggerLog + ", memory infos " + AWithMemoryInfos);
            TXSDebuggerInternal.SetDebugger(this);
            return true;
        }

        public void DeInit()
        {
            TXSDebuggerInternal.SetDebugger(null);
            Write("DeInit", "");
        }

        public void RegisterVarKey(string AKey) { Write("RegisterVarKey", AKey); }
        public void RegisterThreadKey(string AKey) { Write("RegisterThreadKey", AKey); }
        public void RegisterObjKey(string AKey) { Write("RegisterObjKey", AKey); }
        public void RegisterBreakpointKey(string AKey) { Write("RegisterBreakpointKey", AKey); }

        public void Breakpoint(string AKey) { Write("Breakpoint", AKey); }

        public void SetVariable(string AKey, string AValue) { Write("SetVariable", AKey + " = " + AValue); }
        public void DelVariable(string AKey) { Write("DelVariable", AKey); }

        public void InitThread(string AKey) { Write("InitThread", AKey); }
        public void DeinitThread(string AKey) { Write("DeinitThread", AKey); }
        public void SetThreadState(string AKey, string AState) { Write("SetThreadState", AKey + " = " + AState); }

        public void SetObject(string AKey, object AValue) { Write("SetObject", AKey + " = " + AValue); }
        public void DelObject(string AKey) { Write("DelObject", AKey); }

        private static void Write(string AEvent, string AText)
        {
            Console.WriteLine(("debugger: " + AEvent + " " + AText).TrimEnd());
        }
    }
}
