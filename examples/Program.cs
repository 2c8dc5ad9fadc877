/*
 * Command-line runner for the examples: the first argument picks one case, which calls into its
 * library and prints the result to the console. No argument, or an unknown one, prints the list of
 * names. The xmlclient case passes on the whole argument list, name included. The config case
 * writes a config file and a registry entry before loading them through the config manager.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        // With no arguments the switch value is the empty string, so the default list is printed.
        switch (args.Length > 0 ? args[0] : "")
        {
            // args still holds "xmlclient" at index 0; XmlClient.Run skips every argument without
            // "://" in it.
            case "xmlclient": XmlClient.Run(args); break;
            case "config": Config(); break;
            case "time":
                // Each of the three time components is asked twice, first without and then with
                // seconds, so six lines are printed.
                foreach (bool showSeconds in new[] { false, true })
                {
                    Console.WriteLine(new DotNetServerForComClient.ComTimeServer().GetTime(showSeconds));
                    Console.WriteLine(new SharedTimeComponent.TimeReporter().GetTime(showSeconds));
                    Console.WriteLine(new TimeComponentNS.TimeComponent().GetTime(showSeconds));
                }
                break;
            case "token":
                Application.Run(new Microsoft.Samples.Security.SSPI.Sample.ControlPanel.Server.ViewTokenForm(0));
                break;
            case "debugger":
                var startup = new nsXMLServer.nsDebugger.nsStartup.TXSDebuggerStartup();
                Console.WriteLine("debugger started: " + startup.Init());
                startup.Deinit();
                break;
            case "timercontrol":
                TimerControl.Control1.AxRegister("");
                // AxRegister must have written the ProgId's CLSID subkey, whose default value
                // names the class key under CLSID\.
                string clsid = @"CLSID\" + Registry.ClassesRoot.OpenSubKey(@"TimerControl.Control1\CLSID").GetValue("");
                using (RegistryKey key = Registry.ClassesRoot.OpenSubKey(clsid))
                    foreach (string sub in key.GetSubKeyNames())
                        Console.WriteLine(clsid + @"\" + sub + " = " + key.OpenSubKey(sub).GetValue(""));
                TimerControl.Control1.AxUnregister("");
                // A null from OpenSubKey means AxUnregister removed the class key.
                Console.WriteLine("after unregister: " + (Registry.ClassesRoot.OpenSubKey(clsid) == null ? "gone" : "still there"));
                break;
            default: Console.WriteLine("examples: xmlclient, config, time, token, debugger, timercontrol"); break;
        }
    }

    // Registers a product with its config folder, writes a config there and loads it.
    static void Config()
    {
        string guid = "{6A1F3C2E-0000-4000-8000-000000000001}";
        string folder = Path.Combine(Path.GetTempPath(), "ConfigExample");
        Directory.CreateDirectory(Path.Combine(folder, "HTML.Browser.Framework", "1.1"));
        File.WriteAllText(Path.Combine(folder, "HTML.Browser.Framework", "1.1", "HTMLBrowserFramework.config"),
            "<HTMLBrowserFrameworkConfig Version=\"1.1\"><Product><GUID>" + guid + "</GUID><Name>Beispiel</Name><Type>XMLServer</Type></Product>"
            + "<UserInterface><Title>Beispiel</Title></UserInterface>"
            + "<Connection FrameMode=\"XMLServerFrameMode2\"><ServerUrl>http://127.0.0.1:8080/</ServerUrl><ServerRequestTimeout>30</ServerRequestTimeout></Connection>"
            + "</HTMLBrowserFrameworkConfig>");
        // ConfigPath names the base temp folder, not the HTML.Browser.Framework\1.1 subfolder that
        // holds the file; writing under LocalMachine may need administrator rights on Windows.
        Registry.LocalMachine.CreateSubKey(@"Software\BELNORO.Products\" + guid).SetValue("ConfigPath", folder);
        nsHTMLBrowserFramework.nsConfig.TConfigData config = new nsHTMLBrowserFramework.nsConfig.TConfigManager().GetConfigFromProductGuid(guid);
        Console.WriteLine(config.ProductName + " (" + config.ProductType + ") -> " + config.ConnectionServerUrl + ", timeout " + config.ConnectionServerRequestTimeout);
    }
}
