/*
 * Converts between channel packages and request and response data, with no field names on the
 * wire. Each list is read as a count package followed by that many packages. A response is written
 * as three packages in a fixed order, so the client must read in that same order.
 */
using System;
using System.Collections;

using nsXMLServer.nsdotNetCall;
using nsBELLATIA.nsRuntime.nsMemoryMappedFile;

namespace nsXMLServer.nsExpressHost
{
    // De-/Serialisierung von Request und Response in die Channels (MemoryMappedFile)
    internal class TExpressHostSerialization
    {
        public string[] ReadRequestParams(TMMFChannel AMMFChannel)
        {
            // The count arrives as decimal text, and Int32.Parse throws on anything else. A count
            // of 0 yields an empty array.
            int fcount = Int32.Parse(AMMFChannel.ReadPackageAsString());
            ArrayList flist = new ArrayList();
            for (int i = 0; i < fcount; i++)
            {
                flist.Add(AMMFChannel.ReadPackageAsString());
            }

            return (string[])flist.ToArray(typeof(string));
        }

        public Hashtable ReadRequestDataTable(TMMFChannel AMMFChannel)
        {
            int fcount = Int32.Parse(AMMFChannel.ReadPackageAsString());
            Hashtable ftable = new Hashtable();
            for (int i = 0; i < fcount; i++)
            {
                // 1. DataName, 2. DataStream
                string fdataname = AMMFChannel.ReadPackageAsString();
                // Each entry is a name package followed by its byte package. Hashtable.Add throws
                // on a repeated name, which fails the whole request.
                ftable.Add(fdataname, AMMFChannel.ReadPackageAsBytes());
            }

            return ftable;
        }

        public void WriteResponse(TXMLServerDotNetCallResponse AResponse, TMMFChannel AMMFChannel)
        {
            try
            {
                // 1. Anzahl der Datenstreams in diesem Datenpaket
                AMMFChannel.WritePackage(AResponse.DataCount.ToString());
                // 2. Datenstreamheader dieses Datenpaketes
                AMMFChannel.WritePackage(AResponse.DataHeader);
                // 3. Datenstreams dieses Datenpaketes
                AMMFChannel.WritePackage(AResponse.DataStream);
            }
            finally
            {
                // The response is closed even if a write throws, so callers never close it
                // themselves.
                AResponse.Close();
            }
        }
    }
}
