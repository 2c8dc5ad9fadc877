/*
 * Exercises the library classes directly in this process, one Test each, with no shared state.
 * Tests that check printed output swap Console.Out for a StringWriter and restore it in a finally
 * block, so a failing call cannot leave later results unprinted. Run loads Examples.exe from the
 * binary folder and calls its non-public static Main with one argument naming the example.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using nsBELLATIA.nsCryptography;
using nsBELLATIA.nsRuntime.nsMemoryMappedFile;
using nsBELLATIA.nsText.nsStringList;

// The library parts: 002, 003, 005, 008, 010, 013, 014, 016, 018 and the 019 program.
static partial class Tests
{
    static void LibraryTests()
    {
        Test("002 TConfigManager finds a product's config through the registry; an unknown product fails", () =>
        {
            StringWriter output = new StringWriter();
            TextWriter console = Console.Out;
            Console.SetOut(output);
            // The config example prints one line, which is compared after trimming.
            try { Run("config"); }
            finally { Console.SetOut(console); }
            Equal("Beispiel (XMLServer) -> http://127.0.0.1:8080/, timeout 30", output.ToString().Trim());
            // Throws<Exception> accepts any exception type, since every exception derives from
            // Exception.
            Throws<Exception>(() => new nsHTMLBrowserFramework.nsConfig.TConfigManager().GetConfigFromProductGuid("{6A1F3C2E-0000-4000-8000-0000000000FF}"));
        });

        Test("003 TStringList reads name=value lines", () =>
        {
            // The input mixes \r\n and \n, a blank line, spaces around '=' and a line without '='.
            // A count of 3 shows the blank line is dropped, "80" shows trimming, "x=y" shows the
            // split at the first '=', "flag" gives an empty value, and an unknown name gives null.
            TStringList list = new TStringList("port = 80 \r\n\r\nname=x=y\nflag");
            Equal(3, list.Count);
            Equal("80", list.ValueOfName("port"));
            Equal("x=y", list.ValueOfName("name"));
            Equal("", list.ValueOfName("flag"));
            Equal(null, list.ValueOfName("missing"));
        });

        Test("005 zip, DES and RSA round trips; a changed buffer fails its signature", () =>
        {
            byte[] text = Encoding.UTF8.GetBytes("Inhalt des Anhangs, Inhalt des Anhangs");
            Equal("Inhalt des Anhangs, Inhalt des Anhangs", Encoding.UTF8.GetString(TCompressCryptography.UnZipData(TCompressCryptography.ZipData(new MemoryStream(text))).ToArray()));
            byte[] key = Encoding.UTF8.GetBytes("Schlüssel für DES");
            // Key and IV are derived again from the same bytes for decryption, which only works if
            // the derivation is deterministic.
            byte[] secret = TSymCryptography.EncryptData(text, TSymCryptography.GenPK(key), TSymCryptography.GenIV(key));
            // The arrays are compared as Base64 strings because Equal uses object.Equals, which
            // compares arrays by reference.
            Equal(Convert.ToBase64String(text), Convert.ToBase64String(TSymCryptography.DecryptData(secret, TSymCryptography.GenPK(key), TSymCryptography.GenIV(key))));
            var rsa = new System.Security.Cryptography.RSACryptoServiceProvider();
            // The public-only XML (false) encrypts and the full key pair XML (true) decrypts.
            Equal(Convert.ToBase64String(key), Convert.ToBase64String(TRSACryptography.DecryptData(TRSACryptography.EncryptData(key, rsa.ToXmlString(false)), rsa.ToXmlString(true))));
            byte[] signature = TRSACryptography.SignData(text, rsa.ToXmlString(true));
            Equal(true, TRSACryptography.VerifyData(text, signature, rsa.ToXmlString(false)));
            // Changing a single byte after signing must make verification fail.
            text[0]++;
            Equal(false, TRSACryptography.VerifyData(text, signature, rsa.ToXmlString(false)));
        });

        Test("016 TMMFChannel carries packages from client to server, and one the server wrote before the client opened, in both versions", () =>
        {
            foreach (int version in new[] { 1, 2 })
            {
                string name = "CSharpTests" + version;
                TMMFChannel server = new TMMFChannel(version, name, TMMFDirection.mmfServer, 10000);
                string received = null;
                // ReadPackageAsString waits for data, so it runs on its own thread that starts
                // before the client opens. 70000 'x' plus "Ende" gives 70004 characters.
                Thread reader = new Thread(() => received = server.ReadPackageAsString());
                reader.Start();
                TMMFChannel client = new TMMFChannel(version, name, TMMFDirection.mmfClient, 10000);
                client.WritePackage(new string('x', 70000) + "Ende");
                // Join waits at most 20 s. If the reader has not finished by then, received stays
                // null and its Length throws, which fails the test.
                reader.Join(20000);
                client.Close();
                server.Close();
                Equal(70004, received.Length);

                // In the second pair the server writes before any client exists, and the client
                // must still read that package.
                server = new TMMFChannel(version, name + "Vorab", TMMFDirection.mmfServer, 10000);
                server.WritePackage("Vorab");
                client = new TMMFChannel(version, name + "Vorab", TMMFDirection.mmfClient, 10000);
                Equal("Vorab", client.ReadPackageAsString());
                client.Close();
                server.Close();
                // A version other than 1 or 2 is refused with InvalidOperationException.
                Throws<InvalidOperationException>(() => new TMMFChannel(3, name, TMMFDirection.mmfServer, 10));
            }
        });

        Test("008 ViewTokenForm writes the token report and shows it", () =>
        {
            var form = new Microsoft.Samples.Security.SSPI.Sample.ControlPanel.Server.ViewTokenForm(0);
            form.Show();
            Contains(Environment.UserName, File.ReadAllText(Path.Combine(Path.GetTempPath(), "temp.html")));
            Contains(Environment.UserName, Get<TextBox>(Get<AxSHDocVw.AxWebBrowser>(form, "webToken"), "_page").Text);
            form.Close();
        });

        Test("010 013 014 GetTime tells the time with and without seconds", () =>
        {
            // Three GetTime implementations are passed as method groups and put through the same
            // checks.
            foreach (Func<bool, string> getTime in new Func<bool, string>[] { new DotNetServerForComClient.ComTimeServer().GetTime, new SharedTimeComponent.TimeReporter().GetTime, new TimeComponentNS.TimeComponent().GetTime })
            {
                Contains(DateTime.Now.ToShortTimeString(), getTime(false));
                // With seconds the text is three characters longer, the room for a separator and
                // two digits.
                Equal(getTime(false).Length + 3, getTime(true).Length);
            }
        });

        Test("018 TXSDebuggerStartup starts the debugger beside it with its config's keys and start breakpoint; Deinit ends it", () =>
        {
            var startup = new nsXMLServer.nsDebugger.nsStartup.TXSDebuggerStartup();
            TextWriter console = Console.Out;
            StringWriter lines = new StringWriter();
            Console.SetOut(lines);
            try
            {
                // Only while the debugger is attached does a SetVariable through
                // TXSDebuggerInternal reach it: value 1 is printed, value 2 sent after Deinit is
                // not.
                Equal(true, startup.Init());
                nsXMLServer.nsDebugger.nsTypes.TXSDebuggerInternal.SetVariable(@"XS\VAR\Requests", "1");
                startup.Deinit();
                nsXMLServer.nsDebugger.nsTypes.TXSDebuggerInternal.SetVariable(@"XS\VAR\Requests", "2");
            }
            finally
            {
                Console.SetOut(console);
            }
            // Console lines end with Environment.NewLine, so the output is normalized to \n before
            // it is compared with this literal.
            Equal(@"debugger: Init monitor True, port 8095, log False, memory infos False
debugger: RegisterVarKey XS\VAR\Requests
debugger: RegisterThreadKey XS\THREAD\Worker
debugger: RegisterObjKey XS\OBJ\Session
debugger: RegisterBreakpointKey XS\BRK\XSServer\Start\*
debugger: Breakpoint XS\BRK\XSServer\Start\*
debugger: SetVariable XS\VAR\Requests = 1
debugger: DeInit
", lines.ToString().Replace("\r\n", "\n"));
        });

        Test("019 Get Time creates the class named by the ProgID and shows the seconds in its label; an unknown ProgID fails", () =>
        {
            var form = new LateBoundDotNetClient.Form1();
            form.Show();
            // Checking the box asks for seconds, and the label must show the long time string and
            // fit within its width.
            Get<CheckBox>(form, "checkBox1").Checked = true;
            Click(form, "button1_Click");
            Label label = Get<Label>(form, "label2");
            Equal("Time = " + DateTime.Now.ToLongTimeString(), label.Text);
            Equal(true, TextRenderer.MeasureText(label.Text, label.Font).Width <= label.Width);
            Get<TextBox>(form, "textBox1").Text = "Unbekannt.Class1";
            // Click invokes the handler by reflection, so the failure arrives wrapped in
            // TargetInvocationException, which Throws<Exception> still catches.
            Throws<Exception>(() => Click(form, "button1_Click"));
            form.Close();
        });

        Test("019 the program starts from its Main", () =>
        {
            bool shown = false;
            // Main stays in its message loop until the queued callback closes the form, so shown
            // is set before Main returns.
            Answer<LateBoundDotNetClient.Form1>(form => { shown = true; form.Close(); });
            LateBoundDotNetClient.Form1.Main();
            Equal(true, shown);
        });
    }

    static void Run(string example)
    {
        // Wrapping the string array in an object[] passes it as Main's single parameter.
        Assembly.LoadFrom(Bin + "Examples.exe").GetType("Program").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new object[] { new[] { example } });
    }
}
