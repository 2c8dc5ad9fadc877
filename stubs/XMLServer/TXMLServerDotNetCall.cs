/*
 * Stand-in for the XML server engine's in-process call (the engine itself can't be had). It
 * answers each request with entries computed from it: a "Default" XML entry that lists the
 * parameters, or the valued elements of the request stream, and the attachments with their sizes,
 * followed by one entry per attachment holding its bytes as received.
 */
using System;
using System.Collections;
using System.IO;
using System.Security;
using System.Text;
using System.Xml;

namespace nsXMLServer.nsdotNetCall
{
    public class TXMLServerDotNetCallResponse
    {
        public int DataCount;
        public string DataHeader;
        public MemoryStream DataStream = new MemoryStream();

        public void Close()
        {
            DataStream.Close();
        }
    }

    public class TXMLServerDotNetCall
    {
        private string _sFolder;

        public void Init(string AFolder)
        {
            _sFolder = AFolder;
        }

        public void DeInit()
        {
            _sFolder = null;
        }

        public TXMLServerDotNetCallResponse SendParamRequest(string[] ARequestParams, Hashtable ARequestData)
        {
            StringBuilder sb = new StringBuilder("<XMLServerResponse Request=\"PARAMREQUEST\">");
            foreach (string sParam in ARequestParams)
            {
                int iPos = sParam.IndexOf('=');
                string sName = iPos < 0 ? sParam : sParam.Substring(0, iPos);
                AppendValue(sb, "Param", sName.Trim(), iPos < 0 ? "" : sParam.Substring(iPos + 1).Trim());
            }
            return Answer(sb, ARequestData);
        }

        public TXMLServerDotNetCallResponse SendStringStreamRequest(string AXmlStream, Hashtable ARequestData)
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(AXmlStream.TrimStart('\uFEFF'));
            StringBuilder sb = new StringBuilder("<XMLServerResponse Request=\"" + SecurityElement.Escape(doc.DocumentElement.Name) + "\">");
            foreach (XmlElement element in doc.DocumentElement.GetElementsByTagName("*"))
                if (element.InnerText.Length > 0 && element.SelectSingleNode("*") == null)
                    AppendValue(sb, "Value", element.Name, element.InnerText);
            return Answer(sb, ARequestData);
        }

        private static void AppendValue(StringBuilder sb, string AElement, string AName, string AValue)
        {
            sb.Append("<" + AElement + " Name=\"" + SecurityElement.Escape(AName) + "\">" + SecurityElement.Escape(AValue) + "</" + AElement + ">");
        }

        private TXMLServerDotNetCallResponse Answer(StringBuilder sb, Hashtable ARequestData)
        {
            if (_sFolder == null)
                throw new InvalidOperationException("TXMLServerDotNetCall ist nicht initialisiert");
            ArrayList names = new ArrayList();
            ArrayList datas = new ArrayList();
            if (ARequestData != null)
                foreach (DictionaryEntry entry in ARequestData)
                {
                    byte[] data = entry.Value as byte[] ?? ((MemoryStream)entry.Value).ToArray();
                    sb.Append("<Attachment Name=\"" + SecurityElement.Escape((string)entry.Key) + "\" Length=\"" + data.Length + "\" />");
                    names.Add(entry.Key);
                    datas.Add(data);
                }
            sb.Append("</XMLServerResponse>");
            names.Insert(0, "Default");
            datas.Insert(0, Encoding.UTF8.GetBytes(sb.ToString()));

            TXMLServerDotNetCallResponse response = new TXMLServerDotNetCallResponse();
            StringBuilder header = new StringBuilder();
            for (int i = 0; i < names.Count; i++)
            {
                byte[] data = (byte[])datas[i];
                header.Append("Content-Sub-" + i + "-Content-Name=" + names[i] + "\n");
                header.Append("Content-Sub-" + i + "-Content-Length=" + data.Length + "\n");
                header.Append("Content-Sub-" + i + "-Content-Type=" + (i == 0 ? "text/xml\n" : "application/octet-stream\n"));
                if (i == 0)
                    header.Append("Content-Sub-0-Content-Encoding=utf-8\n");
                response.DataStream.Write(data, 0, data.Length);
            }
            response.DataCount = names.Count;
            response.DataHeader = header.ToString();
            return response;
        }
    }
}
