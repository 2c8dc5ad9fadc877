/*
 * Remoting contract of the XML server: the object the server publishes under
 * "XMLServerV3_Context_01" and the reply it hands back by value (entry count, header text with the
 * Content-Sub-N- lines, and the entries' data one after the other).
 */
using System;
using System.Collections;

namespace nsXMLServer.nsRemoting.nsService.nsTypes
{
    public abstract class TXMLServerRemoting : MarshalByRefObject
    {
        public abstract TXMLServerRemotingResponse SendParamRequest(string[] ARequestParams, Hashtable ARequestData);
        public abstract TXMLServerRemotingResponse SendStringStreamRequest(string AXmlStream, Hashtable ARequestData);
    }

    [Serializable]
    public class TXMLServerRemotingResponse
    {
        public int DataCount;
        public byte[] DataBuffer;
        public string DataHeader;

        public TXMLServerRemotingResponse(int ADataCount, byte[] ADataBuffer, string ADataHeader)
        {
            DataCount = ADataCount;
            DataBuffer = ADataBuffer;
            DataHeader = ADataHeader;
        }

        public void Close()
        {
            DataBuffer = null;
        }
    }
}
