/*
 * Sends requests to a .NET Remoting endpoint and returns the server's reply as a TXSResponse. Each
 * call gets a proxy to the server object under the connection URI. It then copies the attachment
 * table into a form remoting can transfer, calls the remote method and closes the remote reply
 * once the response is built. The two send methods follow the same steps and differ only in the
 * remote method they call.
 */
using System;
using System.IO;
using System.Collections;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Messaging;

using nsXMLServer.nsRemoting.nsService.nsTypes;

namespace nsXMLServer
{
namespace nsClientFramework
{
/// <summary>
/// Verbindungsklasse für Remoting-Ziele
/// </summary>
/// <remarks>
/// Für jede Session die auf ein Remoting-Ziel zugreift (zB. XMLServer-Konsole oder XMLS-API)
/// muss ein Objekt dieser Klasse instanziiert werden.
/// Die Hilfsmethoden zum senden der Requests 
/// zum Zielsystem stellt dieses Modul bereit.
/// </remarks>
internal class TXSConnectionRemoting : TXSConnection
{
/// <summary>
/// Erstellt eine Kopie einer Requet-Table
/// </summary>
/// <param name="AIRequestData">Die Request-Table</param>
/// <returns>Die kopierte Request-Table</returns>
/// <remarks>
/// Remoting-fähige Objekte lassen sich nicht in einem Objekt verretten. Streams zB sind nicht Remoting-fähig, 
/// weshalb die Request-Tabelle die diese Objekte "enthält" auch nicht Remoting-fähig ist. Um dieses Problem zu lösen 
/// wird von den Objekten einfach eine Kopie erstellt, die dann auch die Struktur der Request-Tabelle erhält.
/// </remarks>
private Hashtable CopyRequestTable(Hashtable AIRequestData)
{
// A null table passes through as null, so a request without attachments reaches the server with
// null rather than an empty table.
if(AIRequestData == null)
    return(null);

// The caller's table and its streams are left untouched; only this copy is sent to the server.
Hashtable myTarget = new Hashtable(AIRequestData.Count);

IDictionaryEnumerator IenRq = AIRequestData.GetEnumerator();
while(IenRq.MoveNext())
{
    object myKey = IenRq.Key;
    object myValue = IenRq.Value;

    // Wir haben ein MemoryStream, das muss erst konvertiert werden
    MemoryStream myMemoryStream = IenRq.Value as MemoryStream;
    // ToArray returns the whole buffer whatever the position, so a 5-byte stream already read to
    // its end still yields 5 bytes. Values that are not streams go into the copy unchanged and
    // must be serializable for remoting.
    if(myMemoryStream != null)
        myValue = myMemoryStream.ToArray();

    myTarget.Add(myKey, myValue);
}

return(myTarget);
}


/// <summary>
/// Erstellt eine neue Verbindung zu einem Remoting-Ziel
/// </summary>
/// <param name="AConnection">Die Connection</param>
public TXSConnectionRemoting(Uri AConnection) : base(AConnection)
{
}



/// <summary>
/// Sendet Parameter-Daten.
/// </summary>
/// <param name="ARequestParams">Enthält die Request-Parameter</param>
/// <param name="ARequestData">Enthält die Request-Daten</param>
/// <returns>Ein Objekt vom Typ TXSResponse mit den Rückgabeparametern</returns>
/// <remarks>
/// Diese Methode sendet einen Request, in Form der angegebenen Parameter. Außerdem wird die angegebenen Hashtable 
/// und deren Request-Daten gesendet.
/// </remarks>
public override TXSResponse SendParams(String[] ARequestParams, Hashtable ARequestData)
{
TXMLServerRemoting myFactory = (TXMLServerRemoting)Activator.GetObject(typeof(TXMLServerRemoting), _uriConnection.ToString() + "XMLServerV3_Context_01");           
// If the remote call throws, the exception reaches the caller unchanged and there is no reply to
// close.
TXMLServerRemotingResponse myReturn = myFactory.SendParamRequest(ARequestParams, this.CopyRequestTable(ARequestData));

try
{
    return(new TXSResponse(myReturn.DataCount, myReturn.DataBuffer, myReturn.DataHeader));
}
finally
{
    // The remote reply is closed once TXSResponse has been built from its count, buffer and
    // header, and also when that constructor throws.
    myReturn.Close();
}
}

/// <summary>
/// Sending a Streamrequest 
/// </summary>
/// <param name="AXmlStream">Xml-Stream mit Request-Parametern</param>
/// <param name="ARequestData">Enthält die Request-Daten</param>
/// <returns>Ein Objekt vom Typ TXSResponse mit den Rückgabeparametern</returns>
/// <remarks>
/// Diese Methode sendet einen Request, in Form des angegebenen XmlStream. Außerdem wird die angegebenen Hashtable 
/// und deren Request-Daten gesendet.
/// </remarks>
public override TXSResponse SendStream(String AXmlStream, Hashtable ARequestData)
{
TXMLServerRemoting myFactory = (TXMLServerRemoting)Activator.GetObject(typeof(TXMLServerRemoting), _uriConnection.ToString() + "XMLServerV3_Context_01");           
// Same steps as SendParams, except that the XML string goes to the remote stream method.
TXMLServerRemotingResponse myReturn = myFactory.SendStringStreamRequest(AXmlStream, this.CopyRequestTable(ARequestData));

try
{
    return(new TXSResponse(myReturn.DataCount, myReturn.DataBuffer, myReturn.DataHeader));
}
finally
{
    myReturn.Close();
}
}
} // Ende der Klasse
}  // Ende nsClientFramework
}  // Ende namespace nsXMLServer
