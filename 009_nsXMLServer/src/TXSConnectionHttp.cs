/*
 * Sends requests to the XML server over HTTP. SendParams uses GET with the parameters in the query
 * string when there are no attachments, and a multipart/form-data POST when there are. SendStream
 * posts the XML as UTF-16 text, or as a multipart body when there are attachments. The key-taking
 * overload posts the encrypted XML as a Base64 text block. Every path goes through
 * SendRequestAndWaitForResponse, which builds the HttpWebRequest, writes the body and waits for
 * the reply. ReadWebResponse then turns the reply into a TXSResponse, decrypting it first when a
 * private key is given.
 */
using System;
using System.IO;
using System.Collections;
using System.Text;
using System.Security.Cryptography;

using System.Net;
using System.Web;

using System.Xml;
using System.Xml.XPath;
using System.Xml.Xsl;

using nsBELLATIA.nsCryptography;

namespace nsXMLServer
{
namespace nsClientFramework
{
/// <summary>
/// Verbindungsklasse für Http-Ziele
/// </summary>
/// <remarks>
/// Für jede Session die auf das Http-Interface zugreift (zB. XMLS-Ajax-Client), muss ein Objekt dieser Klasse instanziiert werden.
/// Die Hilfsmethoden zum senden der Requests 
/// zum Zielsystem stellt dieses Modul bereit.
/// </remarks>
internal class TXSConnectionHttp : TXSConnection
{
/// <summary>
/// Timeout in milliseconds, set on every HttpWebRequest this connection creates. HttpWebRequest
/// applies it to both GetRequestStream and GetResponse.
/// </summary>
private int _iTimeout;

/// <summary>
/// Schreibt die zu sendenden Daten in den Request-Stream und schließt ihn
/// </summary>
/// <param name="ARequestStream">Der zu beschreibende Request-Stream</param>
/// <param name="APostData">Der zu sendende Stream</param>
private void CreateRequestStream(Stream ARequestStream, MemoryStream APostData)
{
try
{
    // Rewinding means the whole body is sent even if the builder left the stream at its end. The
    // copy goes in 1024-byte chunks, so a 2500-byte body is written as 1024, 1024 and 452 bytes.
    APostData.Seek(0, SeekOrigin.Begin);

    int iBufferSize = 1024;
    byte[] myBuffer = new byte[iBufferSize];
    int iRead = 0;
    while(APostData.Position < APostData.Length)
    {
        iRead = APostData.Read(myBuffer, 0, iBufferSize);
        ARequestStream.Write(myBuffer, 0, iRead);
    }
}
finally
{
    // The request stream is closed even when copying fails. Closing it completes the body, which
    // has to happen before GetResponse is called.
    ARequestStream.Close();
}
}

/// <summary>
/// Erstellt ein neues <see cref="System.Net.HttpWebRequest"/>-Objekt
/// </summary>
/// <param name="AMethod">Die Httpmethode (GET, POST)</param>
/// <param name="AUrl">Die Url die kontaktiert werden soll</param>
/// <param name="AContentType">Der MIME-Type</param>
/// <param name="APostData">Der Stream der mit der Anfrage gesendet werden soll</param>
/// <returns>Das erstellte HttpWebRequest-Objekt</returns>
/// <exception cref="System.Exception">Beim Schreiben des Streams ist ein Fehler aufgetreten</exception>
private WebRequest CreateWebRequest(String AMethod, String AUrl, String AContentType, MemoryStream APostData)
{
HttpWebRequest myRequest = (HttpWebRequest)WebRequest.Create(AUrl);

// Setup structure fpr request
myRequest.Method = AMethod;
myRequest.Timeout = _iTimeout;
myRequest.KeepAlive = false;
myRequest.AllowAutoRedirect = true;
// Redirects are followed, but only one; a second redirect makes GetResponse throw a WebException.
// KeepAlive off means the connection is not kept for later requests.
myRequest.MaximumAutomaticRedirections = 1;

// Only POST gets a body. For GET the post data may be null and is never touched. ContentLength
// matches the bytes written because the whole stream is copied.
if (myRequest.Method == "POST") 
{
    myRequest.ContentType = AContentType;
    myRequest.ContentLength = APostData.Length;
    CreateRequestStream(myRequest.GetRequestStream(), APostData);
}

return(myRequest);
}




/// <summary>
/// Sendet eine Request an das Zielsystem und erzeugt ein TXSResponse-Objekt zum auswerten der empfangenen Daten
/// </summary>
/// <param name="AMethod">Die Httpmethode (GET, POST usw.)</param>
/// <param name="AUrl">Die Url die kontaktiert werden soll</param>
/// <param name="AContentType">Der MIME-Type</param>
/// <returns>Ein TXSResponse-Objekt mit den vom Xml-Server erhaltenen Daten</returns>
/// <param name="APostData">Der Stream der mit der Anfrage gesendet werden soll</param>
/// <param name="APrivKeyBuffer">Der private Schlüssel zum Entschlüsseln der Antwort oder null</param>
/// <exception cref="System.Net.WebException">Es ist ein Fehler beim Senden des Http-Requests aufgetreten</exception>
private TXSResponse SendRequestAndWaitForResponse(String AMethod, String AUrl, String AContentType, MemoryStream APostData, String APrivKeyBuffer)
{
// Exceptions from creating the request or writing its body, such as a timeout on GetRequestStream,
// reach the caller unwrapped, unlike those below.
WebRequest myWebRequest = this.CreateWebRequest(AMethod, AUrl, AContentType, APostData);
if(myWebRequest == null)
    throw new Exception("Fehler beim erstellen eines neuen Http-Requests");

try
{
    // Any failure while waiting or reading is rethrown wrapped in a plain Exception, including the
    // WebException raised for an HTTP error status. Callers find the original in InnerException.
    WebResponse myWebResponse = myWebRequest.GetResponse();
    return(this.ReadWebResponse(myWebResponse as HttpWebResponse, APrivKeyBuffer));
}
catch(Exception e)
{
    throw new Exception("Fehler bei Http-Response ", e);
}
finally
{
    // Abort runs after the reply has been read and closed, and also on failure, releasing whatever
    // the request still holds.
    myWebRequest.Abort();
}
}

/// <summary>
/// Sendet eine Request an das Zielsystem und erzeugt ein TXSResponse-Objekt zum auswerten der empfangenen Daten
/// </summary>
/// <param name="AMethod">Die Httpmethode (GET, POST usw.)</param>
/// <param name="AUrl">Die Url die kontaktiert werden soll</param>
/// <param name="AContentType">Der MIME-Type</param>
/// <returns>Ein TXSResponse-Objekt mit den vom Xml-Server erhaltenen Daten</returns>
/// <param name="APostData">Der Stream der mit der Anfrage gesendet werden soll</param>
/// <exception cref="System.Net.WebException">Es ist ein Fehler beim Senden des Http-Requests aufgetreten</exception>
private TXSResponse SendRequestAndWaitForResponse(String AMethod, String AUrl, String AContentType, MemoryStream APostData)
{
// Passing a null key selects the plain, unencrypted read in ReadWebResponse.
return(this.SendRequestAndWaitForResponse(AMethod, AUrl, AContentType, APostData, null));
}

/// <summary>
/// Liest die Daten des Die WebResponse und erstellt ein TXSResponse Objekt
/// </summary>
/// <param name="AResponse">Die empfangenen Daten als WebResponse-Objekt</param>
/// <param name="APrivKeyBuffer">Der private Schlüssel zum Entschlüsseln der Antwort oder null</param>
/// <returns>Die Response-Daten des Xml-Servers Http-Request als TXSResponse-Objekt.</returns>
private TXSResponse ReadWebResponse(HttpWebResponse AResponse, String APrivKeyBuffer)
{
if(AResponse == null)
    throw new ArgumentNullException("AResponse", "AResponse darf nicht null sein");

try
{
    MemoryStream myResponse = new MemoryStream();
    try
    {
        // Without a key the body is copied unchanged. With a key the body must be a text block:
        // its first two lines are discarded, and its third line must hold the Base64 ciphertext,
        // which is decrypted with the private key.
        if(APrivKeyBuffer == null)
            this.CreateResponseStream(AResponse.GetResponseStream(), AResponse.ContentLength, myResponse);
        else
        {
            MemoryStream myTemp = new MemoryStream();
            try
            {
                this.CreateResponseStream(AResponse.GetResponseStream(), AResponse.ContentLength, myTemp);
                myTemp.Seek(0, SeekOrigin.Begin);

                StreamReader myMemoryStream = new StreamReader(myTemp);

                myMemoryStream.ReadLine();
                myMemoryStream.ReadLine();

                // If the body has fewer than three lines, ReadLine returns null and
                // FromBase64String throws. SendRequestAndWaitForResponse then wraps that
                // exception.
                byte[] myCryptedData = System.Convert.FromBase64String(myMemoryStream.ReadLine());
                byte[] myClearData = TRSACryptography.DecryptData(myCryptedData, APrivKeyBuffer);

                myResponse.Write(myClearData, 0, myClearData.Length);
            }
            finally
            {
                myTemp.Close();
            }
        }
        // The response object is built while the buffer is still open. Both finally blocks then
        // close the buffer and the HTTP response right after the constructor returns.
        return(new TXSResponse(AResponse.Headers, myResponse));
    }
    finally
    {
        myResponse.Close();
    }
}
finally
{
    // The HTTP response is closed whether reading succeeds or not, which frees its connection.
    AResponse.Close();
}
}

/// <summary>
/// Erstellt einen MemoryStream der die Antwort auf den Http-Request zu enthalten hat
/// </summary>
/// <param name="ARespStream">Der Stream in dep die empfangenen Daten gepuffert sind</param>
/// <param name="AContentLength">Die Länge der empfangenen Daten oder 0 wenn die Länge unbekannt ist</param>
/// <param name="AResponse">Wenn die Daten gelesen wurden kann über diese Variable auf die Daten zugegriffen werden</param>
private void CreateResponseStream(Stream ARespStream, Int64 AContentLength, MemoryStream AResponse)
{
int iBufferSize = 1024;
byte[] myBuffer = new byte[iBufferSize];
int iRead = 0;

// HttpWebResponse reports -1 when there is no Content-Length header, and any value up to 0 takes
// the read-to-end branch. With a length of 3000, reading continues until 3000 bytes have been
// collected; a connection that ends before that fails the request.
if(AContentLength > 0)
    while(AResponse.Length < AContentLength)
    {
        iRead = ARespStream.Read(myBuffer, 0, iBufferSize);
        if(iRead == 0)
            throw new IOException("Die Verbindung endete vor der angegebenen Content-Length");
        AResponse.Write(myBuffer, 0, iRead);
    }
else
do
{
    // The last Read returns 0 and writes nothing, which ends the loop.
    iRead = ARespStream.Read(myBuffer, 0, iBufferSize);
    AResponse.Write(myBuffer, 0, iRead);
}while(iRead != 0);

// The buffer is rewound so the caller reads it from the start.
AResponse.Seek(0, SeekOrigin.Begin);
}

/// <summary>
/// Erstellt einen neuen Key, der als Trennzeichen in der Übertragung verwendet wird.
/// </summary>
/// <returns>Der Schlüssel.</returns>
private String CreateNewKey()
{
// Takes the first six bytes of a new GUID as two-digit uppercase hex, giving 12 characters: bytes
// 3F 00 A1 7C 12 B4 become "3F00A17C12B4". Each call produces a new value, so each body gets its
// own boundary.
byte[] tempGuid = System.Guid.NewGuid().ToByteArray();
string myKey = string.Empty;

for(int iCnt = 0; iCnt < 6; iCnt++)
    myKey = myKey + tempGuid[iCnt].ToString("X2");

return(myKey);
}

/// <summary>
/// Kodiert einen Parameter "Name=Wert" für die Query: Name und Wert getrennt, das erste '=' bleibt.
/// </summary>
private static String EscapeParam(String AParam)
{
int iPos = AParam.IndexOf("=");
if(iPos < 0)
    return(Uri.EscapeDataString(AParam));
return(Uri.EscapeDataString(AParam.Substring(0, iPos)) + "=" + Uri.EscapeDataString(AParam.Substring(iPos + 1)));
}

/// <summary>
/// erstellt einen MemoryStream mit den gesendeten Parameter- und Requestdaten
/// </summary>
/// <param name="ARequestParams">Array mit Parameter</param>
/// <param name="ARequestData">Hashtable mit Bytearrays</param>
/// <param name="sContentType">ContentType-Parameter, mit dem der Multipart-Body gesendet wird</param>
/// <returns>MemoryStream mit den Parameter- und Requestdaten</returns>
private MemoryStream CreateMultiPartFormData(String[] ARequestParams, Hashtable ARequestData, out String sContentType)
{
MemoryStream myMultiPartStream = new MemoryStream();

String sBoundary = this.CreateNewKey();
// The delimiter used in the body is the header boundary with two more leading hyphens, which is
// the "--" plus boundary form multipart requires. The footer adds a trailing "--" to end the body.
String sBoundaryHeader = @"---------------------------" + sBoundary;
String sBoundaryData = @"-----------------------------" + sBoundary;
String sBoundaryFooter = sBoundaryData + "--";

sContentType = @"multipart/form-data; boundary=" + sBoundaryHeader;

// ISO-8859-1 writes each character below 256 as one byte. The headers and URL-encoded values are
// plain ASCII, so their bytes come out exactly.
StreamWriter myMultiPart = new StreamWriter(myMultiPartStream, Encoding.GetEncoding("ISO-8859-1"));

if(ARequestParams != null)
{
    for(int iCnt = 0; iCnt < ARequestParams.Length; iCnt++)
    {
        String myName = ARequestParams[iCnt];
        String myParam = string.Empty;

        // Name, Value sind durch '=' zu trennen
        int iPos = myName.IndexOf("=");
        // Splits at the first '=' only and trims both halves, so " a = b=c " gives the name "a"
        // and the value "b=c". Without an '=' the whole string becomes the name and the value is
        // empty.
        if(iPos > -1)
        {
            myParam = myName.Substring(iPos + 1).Trim();
            myName = myName.Substring(0, iPos).Trim();
        }

        myMultiPart.WriteLine(sBoundaryData);
        myMultiPart.WriteLine(@"Content-Disposition: form-data; name=" + '"' + HttpUtility.UrlEncode(myName) + '"');
        myMultiPart.WriteLine();
        // UrlEncode uses UTF-8, so a value of "b c&d" arrives as "b+c%26d".
        myMultiPart.WriteLine(HttpUtility.UrlEncode(myParam));
    }
    myMultiPart.Flush();
}

// Streams schreiben
if(ARequestData != null)
{
    IDictionaryEnumerator IenRq = ARequestData.GetEnumerator();
    while(IenRq.MoveNext())
    {
        myMultiPart.WriteLine(sBoundaryData);
        // Each attachment goes as a file part named after its table key, with a fixed filename and
        // an octet-stream type. The key is written without encoding.
        myMultiPart.WriteLine(@"Content-Disposition: form-data; name=" + '"' + IenRq.Key + '"' + "; filename=" + '"' + "UploadMemoryStream" + '"');
        myMultiPart.WriteLine(@"Content-Type: application/octet-stream");
        myMultiPart.WriteLine();
        // Flushing here puts the header bytes into the stream before WriteTo appends the binary
        // data after them.
        myMultiPart.Flush();

        // Values must be MemoryStreams, which is how AddRequestData stores them. WriteTo copies
        // the whole buffer and advances the target stream's position.
        MemoryStream myStream = IenRq.Value as MemoryStream;
        myStream.Seek(0, SeekOrigin.Begin);
        myStream.WriteTo(myMultiPartStream);

        // MultipartStream neu referenzieren damit 
        // der Inhalt des MemoryStreams stimmt
        myMultiPart = new StreamWriter(myMultiPartStream, Encoding.GetEncoding("ISO-8859-1"));
        // This line break ends the binary part before the next delimiter.
        myMultiPart.WriteLine();
    }
}

myMultiPart.WriteLine(sBoundaryFooter);
myMultiPart.Flush();

// Returned at position 0; the caller owns the stream and closes it after sending.
myMultiPartStream.Seek(0, SeekOrigin.Begin);
return(myMultiPartStream);
}

/// <summary>
/// erstellt einen MemoryStream mit den gesendeten Parameter- und Requestdaten
/// </summary>
/// <param name="ARequestStream">Der Xml-Stream mit den Request-Daten</param>
/// <param name="ARequestData">Hashtable mit Bytearrays</param>
/// <param name="sContentType">ContentType-Parameter, mit dem der Multipart-Body gesendet wird</param>
/// <returns>MemoryStream mit den Parameter- und Requestdaten</returns>
private MemoryStream CreateMultiPartFormData(String ARequestStream, Hashtable ARequestData, out String sContentType)
{
MemoryStream myMultiPartStream = new MemoryStream();

String sBoundary = this.CreateNewKey();
String sBoundaryHeader = @"---------------------------" + sBoundary;
String sBoundaryData = @"-----------------------------" + sBoundary;
String sBoundaryFooter = sBoundaryData + "--";

sContentType = @"multipart/form-data; boundary=" + sBoundaryHeader;
StreamWriter myMultiPart = new StreamWriter(myMultiPartStream, Encoding.GetEncoding("ISO-8859-1"));

// A null XML string writes no XML part, so only attachment parts are sent.
if(ARequestStream != null)
{
    myMultiPart.WriteLine(sBoundaryData);
    myMultiPart.WriteLine(@"Content-Disposition: form-data; name=" + '"' + "XMLServerRequestFrame" + '"');
    myMultiPart.WriteLine(@"Content-Type: text/xml");
    myMultiPart.WriteLine();
    // The XML is URL-encoded inside its text/xml part, so "<a>" is written as "%3ca%3e".
    myMultiPart.WriteLine(HttpUtility.UrlEncode(ARequestStream));
    myMultiPart.Flush();
}

// Streams schreiben
if(ARequestData != null)
{
    IDictionaryEnumerator IenRq = ARequestData.GetEnumerator();
    while(IenRq.MoveNext())
    {
        myMultiPart.WriteLine(sBoundaryData);
        // Same file-part layout as the parameter overload, except that the header values end in
        // semicolons.
        myMultiPart.WriteLine(@"Content-Disposition: form-data; name=" + '"' + IenRq.Key + '"' + "; filename=" + '"' + "UploadMemoryStream" + '"' + ";");
        myMultiPart.WriteLine(@"Content-Type: application/octet-stream;");
        myMultiPart.WriteLine();
        myMultiPart.Flush();

        MemoryStream myStream = IenRq.Value as MemoryStream;
        myStream.Seek(0, SeekOrigin.Begin);
        myStream.WriteTo(myMultiPartStream);

        // MultipartStream neu referenzieren damit 
        // der Inhalt des MemoryStreams stimmt
        myMultiPart = new StreamWriter(myMultiPartStream, Encoding.GetEncoding("ISO-8859-1"));
        myMultiPart.WriteLine();
    }
}

myMultiPart.WriteLine(sBoundaryFooter);
myMultiPart.Flush();

myMultiPartStream.Seek(0, SeekOrigin.Begin);
return(myMultiPartStream);
}

/// <summary>
/// Initialisiert einen neuen Connection-Container.
/// </summary>
/// <param name="ATimeout">Der Timeout für die Ausführung eines Requests in Millisekunden</param>
/// <param name="AConnection">Die Connection</param>
public TXSConnectionHttp(Uri AConnection, int ATimeout) : base(AConnection)
{
_iTimeout = ATimeout;
}

public override TXSResponse SendParams(String[] ARequestParams, Hashtable ARequestData)
{
String myUrl = _uriConnection.ToString();

// Name und Wert werden je für sich URL-kodiert, das '=' dazwischen bleibt
for(int i = 0; i < ARequestParams.Length; i++)
    if(i == 0)
    myUrl = myUrl + @"?" + EscapeParam(ARequestParams[i]);
else
    myUrl = myUrl + @"&" + EscapeParam(ARequestParams[i]);

// Check ob Daten vorhanden sind
if((ARequestData == null) || (ARequestData.Count <= 0))
    return(this.SendRequestAndWaitForResponse(@"GET", myUrl, "", null));

// sende Daten
String myContentType;
// With attachments the same parameters are sent as multipart fields instead. The POST then goes to
// the bare connection URI, not the query URL built above.
MemoryStream myMultiPart = this.CreateMultiPartFormData(ARequestParams, ARequestData, out myContentType);
try
{
    return(SendRequestAndWaitForResponse(@"POST", _uriConnection.ToString(), myContentType, myMultiPart));
}
finally
{
    // The body stream is closed only after the reply has been read.
    myMultiPart.Close();
}
}

/// <summary>
/// Sendet einen XmlStream zum XMLServer und sendet Anzeigedaten und Parameter zurück.
/// </summary>
/// <param name="AXmlStream">Der, vom Server zu empfangene XML-Stream.</param>
/// <param name="ARequestData">ein Array von Anzeigedaten (.jpeg, .gif usw)</param>
/// <returns>Resultat des Aufrufes (<see cref="TXSResponse"/>)</returns>
public override TXSResponse SendStream(String AXmlStream, Hashtable ARequestData)
{
// Check ob Daten vorhanden sind
if((ARequestData != null) && (ARequestData.Count > 0))
{
    String myContentType;
    // With attachments, the XML travels as one multipart part alongside them.
    MemoryStream myMultiPart = this.CreateMultiPartFormData(AXmlStream, ARequestData, out myContentType);
    try
    {
        return(SendRequestAndWaitForResponse(@"POST", _uriConnection.ToString(), myContentType, myMultiPart));
    }
    finally
    {
        myMultiPart.Close();
    }
}
else
{
    // sende Stream
    XmlTextWriter xmlTempStream = new XmlTextWriter(new MemoryStream(), Encoding.Unicode);
    try
    {
        // WriteRaw writes the string unescaped, so the body is the XML text in UTF-16
        // little-endian. The content type passed is Encoding.Unicode.WebName, which is "utf-16".
        xmlTempStream.WriteRaw(AXmlStream);
        xmlTempStream.Flush();
        xmlTempStream.BaseStream.Seek(0, SeekOrigin.Begin);

        return(this.SendRequestAndWaitForResponse("POST", _uriConnection.ToString(), Encoding.Unicode.WebName, (MemoryStream)xmlTempStream.BaseStream));
    }
    finally 
    {
        // Closing the writer also closes its MemoryStream, once the reply has been handled.
        xmlTempStream.Close();
    };
}
}

/// <summary>
/// Sendet einen XmlStream zum XMLServer und sendet Anzeigedaten und Parameter zurück.
/// </summary>
/// <param name="AXmlStream">Der, vom Server zu empfangene XML-Stream.</param>
/// <param name="APublicKeyBuffer">Der öffentliche Schlüssel zum Verschlüsseln der Anfrage</param>
/// <param name="APrivateKeyBuffer">Der private Schlüssel zum Entschlüsseln der Antwort</param>
/// <returns>Resultat des Aufrufes</returns>
public override TXSResponse SendStream(String AXmlStream, String APublicKeyBuffer, String APrivateKeyBuffer)
{
XmlTextWriter xmlTempStream = new XmlTextWriter(new MemoryStream(), Encoding.Unicode);
try
{
    // As in the plain path, the XML is written as UTF-16 bytes first.
    xmlTempStream.WriteRaw(AXmlStream);
    xmlTempStream.Flush();
    xmlTempStream.BaseStream.Seek(0, SeekOrigin.Begin);

    MemoryStream myXmlStream = (MemoryStream)xmlTempStream.BaseStream;
    // ToArray takes the whole UTF-16 buffer, which is encrypted in one call with the public key.
    byte[] myCryptedData = TRSACryptography.EncryptData(myXmlStream.ToArray(), APublicKeyBuffer);

    // Write Buffer to Stream
    StreamWriter myClearStream = new StreamWriter(new MemoryStream());
    try
    {
        // The body is a separator line, the Base64 ciphertext on a single line, then another
        // separator line. It is written with StreamWriter's default UTF-8 encoding.
        myClearStream.WriteLine("========================================");
        myClearStream.WriteLine(Convert.ToBase64String(myCryptedData));
        myClearStream.WriteLine("========================================");
        myClearStream.Flush();
        myClearStream.BaseStream.Seek(0, SeekOrigin.Begin);

        // Passing the private key makes ReadWebResponse decrypt the reply. No attachments are sent
        // on this path.
        return(SendRequestAndWaitForResponse("POST", _uriConnection.ToString(), Encoding.Unicode.WebName, (MemoryStream)myClearStream.BaseStream, APrivateKeyBuffer));
    }
    finally
    {
        myClearStream.Close();
    }
}
finally 
{
    // The XML writer and its buffer are closed after the reply has been handled or the send has
    // failed.
    xmlTempStream.Close();
};
}

} // Ende der Klasse
}  // Ende nsClientFramework
}  // Ende namespace nsXMLServer
