/*
 * Sends the same parameter request and stream request to three addresses, one per transport, then
 * checks an encrypted request and two failing ones. Each test makes its own client, connects,
 * builds requests from GetEmptyXSRequestV3 and reads items from the response by index or name. The
 * home folder set by the runner is where the server's public key is read and the client's public
 * key is written.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using nsXMLServer.nsClientFramework;

// The 009 XML server client over http and tcp against the server stand-in, and over file:// to the 021 express host.
static partial class Tests
{
    static void XmlClientTests()
    {
        string home = Environment.GetEnvironmentVariable("CSHARPTESTS_HOME");
        // The test name uses the first four characters of the address, giving "http", "tcp:" or
        // "file".
        foreach (string address in new[] { "http://127.0.0.1:18080/", "tcp://127.0.0.1:18085/", "file://" + Bin + "XMLServer.ExpressHost.exe" })
        {
            Test("009 parameter and stream requests over " + address.Substring(0, 4), () =>
            {
                TXMLServerClient client = new TXMLServerClient();
                client.Connect(address);
                TXSRequestV3 request = client.GetEmptyXSRequestV3();
                // Parameters are sent as name=value strings, and the value with '&' and '#' must
                // come back in the Param element with '&' escaped as &amp;.
                request.SetRequest(new[] { "Command=GetReport", "Report=Umsatz & Kosten #2026" });
                TXSResponse response = request.ProcessRequest();
                Equal(1, response.Count);
                Contains("<Param Name=\"Report\">Umsatz &amp; Kosten #2026</Param>", response.GetItem("Default").ToString());

                request = client.GetEmptyXSRequestV3();
                // The second request carries an XML command plus an attachment. The response holds
                // two items: item 0 describes the attachment (Length 6, the UTF-8 bytes of
                // "Inhalt"), and the attachment itself can be looked up by name.
                request.SetRequest(Guid.NewGuid(), new[] { "<Save Name=\"Kunde\" />" }, "VIEW_KUNDE", null);
                request.AddRequestData("Anhang.txt", new MemoryStream(Encoding.UTF8.GetBytes("Inhalt")));
                response = request.ProcessRequest();
                Equal(2, response.Count);
                Contains("<Attachment Name=\"Anhang.txt\" Length=\"6\" />", response.GetItem(0).ToString());
                Equal("Inhalt", response.GetItem("Anhang.txt").ToString());

                // The private connection is reached by reflection. Only when it has a
                // _pExpressHost field is that process's id read before Disconnect, and afterwards
                // GetProcessById must throw, meaning the host process has exited.
                object connection = typeof(TXMLServerClient).GetField("_xscConn", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(client);
                FieldInfo host = connection.GetType().GetField("_pExpressHost", BindingFlags.NonPublic | BindingFlags.Instance);
                int hostId = host == null ? 0 : ((Process)host.GetValue(connection)).Id;
                client.Disconnect();
                if (host != null)
                    Throws<ArgumentException>(() => Process.GetProcessById(hostId));
            });
        }

        Test("009 encrypted V3 request over http", () =>
        {
            TXMLServerClient client = new TXMLServerClient();
            client.Connect("http://127.0.0.1:18080/");
            RSACryptoServiceProvider rsa = new RSACryptoServiceProvider();
            // The client's public key goes into the home folder, and the request is built from the
            // server's public key read from the same folder together with the client's full key
            // pair.
            File.WriteAllText(Path.Combine(home, "Client.pub.xml"), rsa.ToXmlString(false));
            TXSRequestV3 request = client.GetEmptyXSRequestV3(File.ReadAllText(Path.Combine(home, "XMLServer.pub.xml")), rsa.ToXmlString(true));
            request.SetRequest(Guid.NewGuid(), new[] { "<Load Name=\"Geheim\" />" }, null, null);
            Contains("Geheim", request.ProcessRequest().GetItem(0).ToString());
        });

        Test("009 a wrong server address, or an answer cut off before its Content-Length, fails the request", () =>
        {
            TXMLServerClient client = new TXMLServerClient();
            // Nothing is expected to answer on port 1, so processing the request must throw.
            client.Connect("http://127.0.0.1:1/");
            TXSRequestV3 request = client.GetEmptyXSRequestV3();
            request.SetRequest(new[] { "Command=GetReport" });
            Throws<Exception>(() => request.ProcessRequest());

            // Port 0 lets the system choose a free port, which is read back from LocalEndpoint.
            TcpListener cut = new TcpListener(IPAddress.Loopback, 0);
            cut.Start();
            new Thread(() =>
            {
                using (TcpClient peer = cut.AcceptTcpClient())
                {
                    peer.GetStream().Read(new byte[4096], 0, 4096);
                    // The reply announces Content-Length 100 but sends only 18 body bytes and
                    // closes, so the client must fail rather than return a partial response.
                    byte[] answer = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK\r\nContent-Count: 1\r\nContent-Length: 100\r\nConnection: close\r\n\r\n<XMLServerResponse");
                    peer.GetStream().Write(answer, 0, answer.Length);
                }
            }) { IsBackground = true }.Start();
            client.Connect("http://127.0.0.1:" + ((IPEndPoint)cut.LocalEndpoint).Port + "/");
            request = client.GetEmptyXSRequestV3();
            request.SetRequest(new[] { "Command=GetReport" });
            Throws<Exception>(() => request.ProcessRequest());
            cut.Stop();
        });
    }
}
