/*
 * Builds one text line with the executing assembly's full name and the current local time, for any
 * caller, including COM clients through the COM-visible class. GetTime holds all the logic and
 * keeps no state between calls.
 */
namespace DotNetServerForComClient {
    /// <summary>
    /// ComTimeServer supports being called by COM clients
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(true)]
    public class ComTimeServer {
        public ComTimeServer() {
        }
        /// <summary>
        /// Reports the time on this computer
        /// </summary>
        public string GetTime(bool ShowSeconds) {
            // Names the assembly that holds this code, so ToString gives its display name with
            // version, culture and public key token.
            System.Reflection.AssemblyName myAssemblyName = 
                System.Reflection.Assembly.GetExecutingAssembly().GetName();
            string strGetTime;
            // True selects the current culture's long time pattern, which carries seconds; false
            // selects its short pattern.
            if (ShowSeconds)
                strGetTime = ".NET server, assembly name =" + myAssemblyName.ToString() + 
                    " Time is:" +
                                 Microsoft.VisualBasic.DateAndTime.Now.ToLongTimeString();
            else
                strGetTime = ".NET server, assembly name =" + myAssemblyName.ToString() +
                    " Time is:" +
                             Microsoft.VisualBasic.DateAndTime.Now.ToShortTimeString();
            return strGetTime;
        }
    }
}
