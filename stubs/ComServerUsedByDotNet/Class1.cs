/*
 * Stand-in for the COM server "ComServerUsedByDotNet.Class1" (which can't be had): it carries
 * that ProgId, so CreateObject finds it, and tells the time with or without seconds.
 */
using System;
using System.Runtime.InteropServices;

namespace ComServerUsedByDotNet
{
    [ProgId("ComServerUsedByDotNet.Class1")]
    public class Class1
    {
        public string GetTimeFromCom(bool showSeconds)
        {
            return "Time = " + (showSeconds ? DateTime.Now.ToLongTimeString() : DateTime.Now.ToShortTimeString());
        }
    }
}
