/*
 * Stand-in for the XML server (which can't be had): serves the engine stand-in over HTTP and over
 * .NET remoting (tcp, object URI "XMLServerV3_Context_01") on this machine, reading requests the
 * way the client sends them: GET parameters, multipart forms with attachments, a UTF-16 XML body,
 * or the RSA/DES envelope. Keys for the envelope lie in the key folder: XMLServer.key.xml (made on
 * first start, its public half in XMLServer.pub.xml) and the client's Client.pub.xml.
 * Usage: XMLServer.exe [http port, 8080] [tcp port, 8085] [key folder, .]
 */
using System;
using System.Collections;
using System.IO;
using System.Net;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Security.Cryptography;
using System.Text;
using System.Web;
using nsBELLATIA.nsCryptography;
using nsXMLServer.nsdotNetCall;
using nsXMLServer.nsRemoting.nsService.nsTypes;

namespace XMLServerStub
{
    public class TRemotingService : TXMLServerRemoting
    {
        public override TXMLServerRemotingResponse SendParamRequest(string[] ARequestParams, Hashtable ARequestData)
        {
            return Convert(Program.Engine.SendParamRequest(ARequestParams, ARequestData));
        }

        public override TXMLServerRemotingResponse SendStringStreamRequest(string AXmlStream, Hashtable ARequestData)
        {
            return Convert(Program.Engine.SendStringStreamRequest(AXmlStream, ARequestData));
        }

        private static TXMLServerRemotingResponse Convert(TXMLServerDotNetCallResponse AResponse)
        {
            try { return new TXMLServerRemotingResponse(AResponse.DataCount, AResponse.DataStream.ToArray(), AResponse.DataHeader); }
            finally { AResponse.Close(); }
        }
    }

    public static class Program
    {
        public static readonly TXMLServerDotNetCall Engine = new TXMLServerDotNetCall();
        private static string _sKeyFolder;

        public static void Main(string[] args)
        {
            string httpPort = args.Length > 0 ? args[0] : "8080";
            int tcpPort = args.Length > 1 ? int.Parse(args[1]) : 8085;
            _sKeyFolder = args.Length > 2 ? args[2] : ".";
            string keyFile = Path.Combine(_sKeyFolder, "XMLServer.key.xml");
            if (!File.Exists(keyFile))
            {
                RSACryptoServiceProvider rsa = new RSACryptoServiceProvider();
                File.WriteAllText(keyFile, rsa.ToXmlString(true));
                File.WriteAllText(Path.Combine(_sKeyFolder, "XMLServer.pub.xml"), rsa.ToXmlString(false));
            }
            Engine.Init(AppDomain.CurrentDomain.BaseDirectory);

            ChannelServices.RegisterChannel(new TcpChannel(tcpPort), false);
            RemotingConfiguration.RegisterWellKnownServiceType(typeof(TRemotingService), "XMLServerV3_Context_01", WellKnownObjectMode.Singleton);

            HttpListener listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + httpPort + "/");
            listener.Start();
            Console.WriteLine("XML server stand-in: http://127.0.0.1:" + httpPort + "/ and tcp://127.0.0.1:" + tcpPort + "/");
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                try
                {
                    Answer(context);
                }
                catch (Exception e)
                {
                    Console.WriteLine(e);
                    context.Response.StatusCode = 500;
                }
                context.Response.Close();
            }
        }

        private static void Answer(HttpListenerContext AContext)
        {
            HttpListenerRequest request = AContext.Request;
            MemoryStream body = new MemoryStream();
            request.InputStream.CopyTo(body);
            byte[] bytes = body.ToArray();
            string clientKey = null;
            TXMLServerDotNetCallResponse response;
            string contentType = request.ContentType ?? "";

            if (request.HttpMethod == "GET")
            {
                string query = request.Url.Query.TrimStart('?');
                string[] requestParams = query.Length == 0 ? new string[0] : query.Split('&');
                for (int i = 0; i < requestParams.Length; i++)
                    requestParams[i] = Uri.UnescapeDataString(requestParams[i]);
                response = Engine.SendParamRequest(requestParams, null);
            }
            else if (contentType.StartsWith("multipart/form-data"))
                response = AnswerMultipart(bytes, "--" + contentType.Substring(contentType.IndexOf("boundary=") + 9));
            else if (Encoding.UTF8.GetString(bytes).StartsWith("===="))
            {
                string[] lines = Encoding.UTF8.GetString(bytes).Split('\n');
                byte[] clear = TRSACryptography.DecryptData(Convert.FromBase64String(lines[1].Trim()), File.ReadAllText(Path.Combine(_sKeyFolder, "XMLServer.key.xml")));
                clientKey = File.ReadAllText(Path.Combine(_sKeyFolder, "Client.pub.xml"));
                response = Engine.SendStringStreamRequest(Encoding.Unicode.GetString(clear), null);
            }
            else
                response = Engine.SendStringStreamRequest(Encoding.Unicode.GetString(bytes), null);

            try
            {
                AContext.Response.Headers.Add("Content-Count", response.DataCount.ToString());
                foreach (string line in response.DataHeader.Split(new char[] { '\n' }, StringSplitOptions.RemoveEmptyEntries))
                    AContext.Response.Headers.Add(line.Substring(0, line.IndexOf('=')), line.Substring(line.IndexOf('=') + 1));
                byte[] data = response.DataStream.ToArray();
                if (clientKey != null)
                    data = Encoding.UTF8.GetBytes("========================================\n========================================\n"
                        + Convert.ToBase64String(TRSACryptography.EncryptData(data, clientKey)) + "\n");
                AContext.Response.ContentLength64 = data.Length;
                AContext.Response.OutputStream.Write(data, 0, data.Length);
            }
            finally
            {
                response.Close();
            }
        }

        // Cuts a multipart body at its delimiter lines: fields become parameters (the one named
        // XMLServerRequestFrame the request stream), file parts attachments.
        private static TXMLServerDotNetCallResponse AnswerMultipart(byte[] ABody, string ADelimiter)
        {
            string text = Encoding.GetEncoding("ISO-8859-1").GetString(ABody);
            ArrayList requestParams = new ArrayList();
            Hashtable attachments = new Hashtable();
            string xmlStream = null;
            foreach (string part in text.Split(new string[] { ADelimiter }, StringSplitOptions.None))
            {
                int headerEnd = part.IndexOf("\n\n");
                int skip = 2;
                if (part.IndexOf("\r\n\r\n") >= 0 && (headerEnd < 0 || part.IndexOf("\r\n\r\n") < headerEnd))
                {
                    headerEnd = part.IndexOf("\r\n\r\n");
                    skip = 4;
                }
                if (headerEnd < 0)
                    continue;
                string header = part.Substring(0, headerEnd);
                string content = part.Substring(headerEnd + skip);
                content = content.EndsWith("\r\n") ? content.Substring(0, content.Length - 2) : content.EndsWith("\n") ? content.Substring(0, content.Length - 1) : content;
                int nameStart = header.IndexOf("name=\"") + 6;
                string name = header.Substring(nameStart, header.IndexOf('"', nameStart) - nameStart);
                if (header.Contains("filename="))
                    attachments[name] = Encoding.GetEncoding("ISO-8859-1").GetBytes(content);
                else if (name == "XMLServerRequestFrame")
                    xmlStream = HttpUtility.UrlDecode(content.Trim());
                else
                    requestParams.Add(HttpUtility.UrlDecode(name) + "=" + HttpUtility.UrlDecode(content.Trim()));
            }
            if (xmlStream != null)
                return Engine.SendStringStreamRequest(xmlStream, attachments);
            return Engine.SendParamRequest((string[])requestParams.ToArray(typeof(string)), attachments);
        }
    }
}
