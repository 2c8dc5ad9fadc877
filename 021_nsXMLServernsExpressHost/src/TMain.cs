/*
 * Runs the helper process. Main parses the arguments and takes a mutex named after the
 * executable's folder so only one instance runs there. It then initialises the server call
 * interface, opens the request and response channels, and loops over commands until EXIT. Each
 * command reads its parameters and data streams from the request channel, hands them to the call
 * interface and writes the result to the response channel. Nested finally blocks clean up in
 * reverse order: first the channels, then the call interface, then the mutex. Errors from single
 * requests and from startup are appended to a log file beside the executable.
 */
using System;
using System.Threading;
using System.IO;
using System.Collections;
using System.Windows.Forms;

using nsXMLServer.nsdotNetCall;
using nsBELLATIA.nsRuntime.nsMemoryMappedFile;

namespace nsXMLServer.nsExpressHost
{
    public class TMain
    {
        private TMMFChannel _mmfClientRequest;
        private TMMFChannel _mmfClientResponse;
        private TXMLServerDotNetCall _xsdnCall;
        private TExpressHostSerialization _ehSerial;

        // Abarbeitung eines GetReport
        private void ExecuteParamRequest()
        {
            // The reads must follow the client's write order: parameter list first, then data
            // table. Errors are logged rather than rethrown, so Execute goes on to read the next
            // command.
            TXMLServerDotNetCallResponse fresponse = null;
            try
            {
                // 1. Request
                String[] fparamlist = _ehSerial.ReadRequestParams(_mmfClientRequest);
                // 2. DataStreams
                Hashtable fdatatable = _ehSerial.ReadRequestDataTable(_mmfClientRequest);

                // Abarbeitung
                fresponse = _xsdnCall.SendParamRequest(fparamlist, fdatatable);

                // Response
                _ehSerial.WriteResponse(fresponse, _mmfClientResponse);
            }
            catch (Exception e)
            {
                AddFailureLog("Fehler [" + e.ToString() + "] bei ExecuteParamRequest");
            }
        }

        // Abarbeitung eines Save
        private void ExecuteStreamRequest()
        {
            // Differs from the parameter request only in its first part, which is one string
            // package instead of a counted list. The same data table follows.
            TXMLServerDotNetCallResponse fresponse = null;
            try
            {
                // 1. Request
                String fdata = _mmfClientRequest.ReadPackageAsString();
                // 2. DataStreams
                Hashtable fdatatable = _ehSerial.ReadRequestDataTable(_mmfClientRequest);
                // Abarbeitung
                fresponse = _xsdnCall.SendStringStreamRequest(fdata, fdatatable);
                // Response
                _ehSerial.WriteResponse(fresponse, _mmfClientResponse);
            }
            catch (Exception e)
            {
                AddFailureLog("Fehler [" + e.ToString() + "] bei ExecuteParamRequest");
            }
        }

        // Abarbeitung des Channels
        // Bei Fehler im Channel oder EXIT wird der Server beendet
        private void Execute()
        {
            // Written once, after both channels are open and before the first command is read.
            Console.Out.WriteLine("READY");
            // Each pass reads one command package. An unknown command is only logged, and no
            // further packages are read for it.
            while (true)
            {
                // Request
                String fcmd = _mmfClientRequest.ReadPackageAsString();
                // Anfrage EXIT
                if (fcmd == "EXIT")
                    break;
                // Anfrage GeReport
                else if (fcmd == "PARAMREQUEST")
                    ExecuteParamRequest();
                // Anfrage Save
                else if (fcmd == "STREAMREQUEST")
                    ExecuteStreamRequest();
                else
                    AddFailureLog("ExpressHost-Cmd [" + fcmd + "] nicht definiert");
            }
        }

        // Konstruktor
        private TMain(TXMLServerDotNetCall ACallInterface, int AChannelVersion, String AMMFChannelName)
        {
            // XMLServer
            _xsdnCall = ACallInterface;

            // Serialisierung in den Channel
            _ehSerial = new TExpressHostSerialization();

            // Client Request/Response, der Client verwendet die Channel in
            // umgekehrter Richtung
            // Neue Channelversion
            if (AChannelVersion == 2)
            {
                // Version 2 adds a V2 suffix to both channel names. Any other value, including the
                // default 1 and a failed parse's 0, takes the else branch with the plain names.
                _mmfClientRequest = new TMMFChannel(AChannelVersion, AMMFChannelName + "EHRequestV2", TMMFDirection.mmfServer, 36000000);
                _mmfClientResponse = new TMMFChannel(AChannelVersion, AMMFChannelName + "EHResponseV2", TMMFDirection.mmfServer, 30000);
            }
            else
            {
                _mmfClientRequest = new TMMFChannel(AChannelVersion, AMMFChannelName + "EHRequest", TMMFDirection.mmfServer, 36000000);
                _mmfClientResponse = new TMMFChannel(AChannelVersion, AMMFChannelName + "EHResponse", TMMFDirection.mmfServer, 30000);
            }
        }

        // Channels schliessen
        private void Close()
        {
            // Called from Main's finally block once Execute ends, whether through EXIT or because
            // reading a command threw.
            _mmfClientRequest.Close();
            _mmfClientResponse.Close();
        }

        public static void AddFailureLog(String AMessage)
        {
          try
          {
            // In debug mode the message also goes to the console and to a message box, which
            // blocks until it is dismissed.
            if (DEBUG_LOGMSG)
            {
              Console.Out.WriteLine();
              Console.Out.WriteLine(AMessage);
              Console.Out.WriteLine();
              MessageBox.Show(AMessage);
            }
            // File.AppendText creates the file if it is absent. Each entry is a blank line, a
            // FAILURE line with the local date and time, the message, and another blank line.
            StreamWriter sw = File.AppendText(AppDomain.CurrentDomain.BaseDirectory + "\\XMLServer.ExpressHost.log");
            try
            {
              sw.WriteLine();
              sw.WriteLine("FAILURE: " + DateTime.Now.ToShortDateString() + " - " + DateTime.Now.ToShortTimeString());
              sw.WriteLine(AMessage);
              sw.WriteLine();
            }
            finally
            {
              // Closed in finally so the file handle is released even if a write throws.
              sw.Close();
            }
          }
          catch (Exception e)
          {
            // Exceptions from writing the log are caught here. Outside debug mode they are not
            // reported anywhere.
            if (DEBUG_LOGMSG)
            {
              Console.Out.WriteLine();
              Console.Out.WriteLine(e.ToString());
              Console.Out.WriteLine();
              MessageBox.Show(e.ToString());
            }
          }
        }

        // Bildet einen Namen aus der ApplicationBaseDirectory fuer aus der Mutex zu generieren
        public static String CreateMutexId()
        {
            // Path erzeugen
            String fpath = AppDomain.CurrentDomain.BaseDirectory;
            // Removing spaces, backslashes, underscores, hyphens, colons and dots turns the folder
            // path into the mutex id. For example, C:\My App\Bin-2\ becomes CMyAppBin2. Folders
            // that differ only in these characters get the same id.
            fpath = fpath.Replace(" ", "");
            fpath = fpath.Replace(@"\", "");
            fpath = fpath.Replace("_", "");
            fpath = fpath.Replace("-", "");
            fpath = fpath.Replace(":", "");
            fpath = fpath.Replace(".", "");

            return fpath;
        }

        /// <summary>
        /// Set only from the first argument in Main, and read by AddFailureLog.
        /// </summary>
        private static bool DEBUG_LOGMSG = false;

        // 1. DEBUG
        // 2. MMFChannelName
        // 3. Channelversion
        [STAThread]
        public static void Main(String[] AParams)
        {
            // All arguments are optional and positional. With none, debug is off, the channel
            // prefix is empty and version 1 is used.
            String fchannel = "";
            int fchannelversion = 1;
            if (AParams.Length > 0)
                DEBUG_LOGMSG = AParams[0] == "DEBUG";
            if (AParams.Length > 1)
                fchannel = AParams[1];
            if (AParams.Length > 2)
            {
                // A non-numeric version makes TryParse set 0, which the constructor handles like
                // version 1.
                Int32.TryParse(AParams[2], out fchannelversion);
            }

              try
              {
                // Einsprungs-Mutex erzeugen
                // Mutex pro Verzeichnis in dem der aktuelle Prozess liegt
                String fmutexid = CreateMutexId();
                TWin32Mutex fmutex = new TWin32Mutex(fmutexid);
                // A false result goes to the outer catch, where it is logged before the process
                // exits. Leave is not reached on this path.
                if (!(fmutex.Enter()))
                    throw new Exception("XMLServer.ExpressHost ist für dieses Product bereits gestartet.");
                try
                {
                  // ... und los
                  TXMLServerDotNetCall fxsdn = new TXMLServerDotNetCall();
                  // The call interface is initialised with the executable's folder before the
                  // channels are opened. DeInit runs only after the channels are closed.
                  fxsdn.Init(AppDomain.CurrentDomain.BaseDirectory);
                  try
                  {
                      TMain fmain = new TMain(fxsdn, fchannelversion, fchannel);
                      try
                      {
                          fmain.Execute();
                      }
                      finally
                      {
                          fmain.Close();
                      }
                  }
                  finally
                  {
                    fxsdn.DeInit();
                  }
                }
                finally
                {
                  fmutex.Leave(); // Freigabe des Einsprungs-Mutex
                }
              }
              catch (Exception e)
              {
                  // Nothing is rethrown, so startup errors show up only in the log file and, in
                  // debug mode, on screen.
                  AddFailureLog("Fehler [" + e.ToString() + "] beim verarbeiten von ExpressHost-Cmds");
              }
        }
    }
}
