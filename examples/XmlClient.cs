/*
 * Sends example requests to each XML server address on the command line and prints every entry of
 * each answer. Per address it connects, sends a parameter request and a stream request with one
 * attachment, and then disconnects. Over http with a key folder it also sends an RSA-encrypted
 * request.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using nsXMLServer.nsClientFramework;

// mono bin/Examples.exe xmlclient http://127.0.0.1:8080/ tcp://127.0.0.1:8085/ [server key folder]
// mono bin/Examples.exe xmlclient file://$PWD/bin/XMLServer.ExpressHost.exe
static class XmlClient
{
    public static void Run(string[] args)
    {
        string keyFolder = args[args.Length - 1].Contains("://") ? null : args[args.Length - 1];
        foreach (string address in args)
        {
            // Skips the example name and the key folder.
            if (!address.Contains("://"))
                continue;
            TXMLServerClient client = new TXMLServerClient();
            client.Connect(address);
            Console.WriteLine("== " + address);

            TXSRequestV3 request = client.GetEmptyXSRequestV3();
            request.SetRequest(new string[] { "Command=GetReport", "Report=Umsatz 2026" });
            Print(request.ProcessRequest());

            request = client.GetEmptyXSRequestV3();
            request.SetRequest(Guid.NewGuid(), new string[] { "<Save Name=\"Kunde\" />" }, "VIEW_KUNDE", null);
            request.AddRequestData("Anhang.txt", new MemoryStream(Encoding.UTF8.GetBytes("Inhalt des Anhangs")));
            Print(request.ProcessRequest());

            if (address.StartsWith("http") && keyFolder != null)
            {
                // The client's key pair: its public half goes to the server's key folder.
                RSACryptoServiceProvider rsa = new RSACryptoServiceProvider();
                File.WriteAllText(Path.Combine(keyFolder, "Client.pub.xml"), rsa.ToXmlString(false));
                request = client.GetEmptyXSRequestV3(File.ReadAllText(Path.Combine(keyFolder, "XMLServer.pub.xml")), rsa.ToXmlString(true));
                request.SetRequest(Guid.NewGuid(), new string[] { "<Load Name=\"Geheim\" />" }, null, null);
                Print(request.ProcessRequest());
            }
            client.Disconnect();
        }
    }

    static void Print(TXSResponse response)
    {
        for (int i = 0; i < response.Count; i++)
        {
            TXSResponseEntry entry = response.GetItem(i);
            Console.WriteLine(entry.ContentName + " (" + entry.ContentLength + " bytes): " + entry.ToString());
        }
        response.Close();
    }
}
