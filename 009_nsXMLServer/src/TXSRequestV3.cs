/*
 * Builds one request for the XML server and hands it to the connection given at construction. The
 * request is either a parameter list or an XML string, with optional named binary attachments.
 * Each SetRequest or SetRequestAction method records the request kind and its content, replacing
 * whatever an earlier call set. Attachments from AddRequestData build up in a hashtable until
 * Close releases them. The XML builders share SetRequestFrames, which appends the command, view
 * and failure frames after the SessionId element. ProcessRequest then dispatches on the recorded
 * kind to SendParams or SendStream and passes the attachment table along.
 */
using System;
using System.IO;
using System.Collections;
using System.Text;

namespace nsXMLServer
{
namespace nsClientFramework
{

/// <summary>
/// Klasse zum senden von Requests
/// </summary>
public class TXSRequestV3 : TXSRequest
{
/// <summary>
/// Enthält die Referenz auf die Connection für die Request
/// </summary>
protected TXSConnection _xsConnection;
/// <summary>
/// Enthält alle Request-Daten
/// </summary>
protected Hashtable _htRequestData;    

/// <summary>
/// Fügt mehrere Frames zum StringBuilder hinzu 
/// </summary>
/// <param name="AStringBuilder">Der StringBuilder in den das XML geschrieben wird</param>
/// <param name="ACommandFrames">Command-Frames als Array</param>
/// <param name="AViewFrame">Der View-Frame</param>
/// <param name="AFailureFrame">Der Failure-Frame</param>
private void SetRequestFrames(StringBuilder AStringBuilder, string[] ACommandFrames, string AViewFrame, string AFailureFrame)
{
// A null or empty array writes no CommandFrameList at all. Each frame is placed verbatim inside
// its own CDATA section, so frame text must not itself contain the CDATA end marker "]]>".
if((ACommandFrames != null) && (ACommandFrames.Length > 0)) 
{
    AStringBuilder.Append("<CommandFrameList>");
    for(int iCnt = 0; iCnt < ACommandFrames.Length; iCnt++)
    {
        AStringBuilder.Append("<CommandFrame><![CDATA[");
        AStringBuilder.Append(ACommandFrames[iCnt]);
        AStringBuilder.Append("]]></CommandFrame>");
    }
    AStringBuilder.Append("</CommandFrameList>");
}

// View and failure frames follow the same rule: a null or empty string leaves the element out. The
// output order is always command list, then view frame, then failure frame.
if((AViewFrame != null) && (AViewFrame.Length > 0))
{
    AStringBuilder.Append("<ViewFrame><![CDATA[");
    AStringBuilder.Append(AViewFrame);
    AStringBuilder.Append("]]></ViewFrame>");
}

if((AFailureFrame != null) && (AFailureFrame.Length > 0))
{
    AStringBuilder.Append("<FailureFrame><![CDATA[");
    AStringBuilder.Append(AFailureFrame);
    AStringBuilder.Append("]]></FailureFrame>");
}
}

internal TXSRequestV3(TXSConnection AConnection)
    : base(3)
{
// The attachment table is created here, so AddRequestData and Close never find it null.
_xsConnection = AConnection;
_htRequestData = new Hashtable();
}

    /// <summary>
    /// Diese Methode erstellt einen Parameter-Request
    /// </summary>
    /// <param name="AParameter">Die Parameter, die beim Aufruf des Servers mitgesendet werden sollen</param>
    /// <exception cref="System.ObjectDisposedException">Der Aufruf ist fehlgeschlagen, weil das Objekt bereits geschlossen wurde.</exception>
public void SetRequest(string[] AParameter)
{
if(_bClosed)
    throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

// The recorded kind decides which connection method ProcessRequest calls. The array reference is
// stored without a copy, so changes the caller makes to the array before ProcessRequest are what
// gets sent.
_xsrtType = TXSRequestType.xsrtParameter;
_a_sParams = AParameter;
}

    /// <summary>
    /// Diese Methode erstellt einen Request auf einen nicht strukturierten XML-Stream
    /// </summary>
    /// <param name="AXmlStream">Der, vom Server zu empfangende XML-Stream.</param>
    /// <exception cref="System.ObjectDisposedException">Der Aufruf ist fehlgeschlagen, weil das Objekt bereits geschlossen wurde.</exception>
public void SetRequest(String AXmlStream)
{
if(_bClosed)
    throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

// The string is sent exactly as given, with no frame wrapper and no check, and null is accepted
// here.
_xsrtType = TXSRequestType.xsrtStream;
_sXmlStream = AXmlStream;
}

    /// <summary>
    /// Diese Methode erstellt einen Request der ausgewertet wird.
    /// </summary>
    /// <param name="ASessionId">GUID der Session</param>
    /// <param name="ACommandFrames">Array von Command-Frames</param>
    /// <param name="AViewFrame">Der View-Frame</param>
    /// <param name="AFailureFrame">Der Failure-Frame</param>
    public void SetRequest(Guid ASessionId, string[] ACommandFrames, string AViewFrame, string AFailureFrame)
    {
        if (_bClosed)
            throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

        // The result looks like <?xml ...?><XMLServerRequestFrame Version="3.0"
        // ><SessionId>guid</SessionId>frames</XMLServerRequestFrame>, stored as the stream content
        // for ProcessRequest.
        _xsrtType = TXSRequestType.xsrtStream;

        StringBuilder stringbuilder = new StringBuilder();
        // The UTF-16 declaration matches how the HTTP connection sends this string when there are
        // no attachments: it writes the text with Encoding.Unicode.
        stringbuilder.Append("<?xml version=\"1.0\" encoding=\"UTF-16\"?>");
        stringbuilder.Append("<XMLServerRequestFrame Version=\"3.0\" >");

        // Guid.ToString() gives the 36-character hyphenated form, for example
        // 0f8fad5b-d9cb-469f-a165-70867728950e, written as the element text.
        stringbuilder.Append("<SessionId>" + ASessionId.ToString() + "</SessionId>");
        SetRequestFrames(stringbuilder, ACommandFrames, AViewFrame, AFailureFrame);

        stringbuilder.Append("</XMLServerRequestFrame>");

        _sXmlStream = stringbuilder.ToString();

    }

    /// <summary>
    /// Diese Methode erstellt einen Request der ausgewertet wird.
    /// </summary>
    /// <param name="AUserName">Der Benutzername für das Login</param>
    /// <param name="AUserPwd">Das Passwort das für das Login verwendet werden soll</param>
    /// <param name="ACommandFrames">Array von Command-Frames</param>
    /// <param name="AViewFrame">Der View-Frame</param>
    /// <param name="AFailureFrame">Der Failure-Frame</param>
    public void SetRequestActionCreate(string AUserName, string AUserPwd, string[] ACommandFrames, string AViewFrame, string AFailureFrame)
    {
        if( _bClosed)
            throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

        // Only null is rejected; an empty name or password passes through and is sent as an empty
        // attribute.
        if (AUserName == null)
            throw new ArgumentNullException("AUserName", "AUserName darf nicht null sein");

        if (AUserPwd == null)
            throw new ArgumentNullException("AUserPwd", "AUserPwd darf nicht null sein");

        _xsrtType = TXSRequestType.xsrtStream;

        StringBuilder stringbuilder = new StringBuilder();
        stringbuilder.Append("<?xml version=\"1.0\" encoding=\"UTF-16\"?>");
        stringbuilder.Append("<XMLServerRequestFrame Version=\"3.0\" >");

        // Escape replaces <, >, &, " and ' with entities, so a password like a"b is written as
        // a&quot;b and cannot end the attribute early. This element is self-closing and carries no
        // session GUID.
        stringbuilder.Append("<SessionId Action=\"CREATEACTION\" UserName=\"" + System.Security.SecurityElement.Escape(AUserName) + "\" UserPwd=\"" + System.Security.SecurityElement.Escape(AUserPwd) + "\" />");
        SetRequestFrames(stringbuilder, ACommandFrames, AViewFrame, AFailureFrame);

        stringbuilder.Append("</XMLServerRequestFrame>");

        _sXmlStream = stringbuilder.ToString();
    }

    /// <summary>
    /// Diese Methode erstellt einen Request der ausgewertet wird.
    /// </summary>
    /// <param name="ASessionId">GUID der Session</param>
    /// <param name="ACommandFrames">Array von Command-Frames</param>
    /// <param name="AViewFrame">Der View-Frame</param>
    /// <param name="AFailureFrame">Der Failure-Frame</param>
    public void SetRequestActionCreate(Guid ASessionId, string[] ACommandFrames, string AViewFrame, string AFailureFrame)
    {
        if (_bClosed)
            throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

        _xsrtType = TXSRequestType.xsrtStream;

        StringBuilder stringbuilder = new StringBuilder();
        stringbuilder.Append("<?xml version=\"1.0\" encoding=\"UTF-16\"?>");
        stringbuilder.Append("<XMLServerRequestFrame Version=\"3.0\" >");

        // Unlike the credential overload, this one puts the GUID in the element text and sets
        // CREATEACTION as the only attribute.
        stringbuilder.Append("<SessionId Action=\"CREATEACTION\">" + ASessionId.ToString() + "</SessionId>");
        SetRequestFrames(stringbuilder, ACommandFrames, AViewFrame, AFailureFrame);

        stringbuilder.Append("</XMLServerRequestFrame>");

        _sXmlStream = stringbuilder.ToString();
    }

    /// <summary>
    /// Diese Methode veranlasst den Server die Session zu beenden
    /// </summary>
    /// <param name="ASessionId">GUID der Session</param>
    /// <param name="ACommandFrames">Array von Command-Frames</param>
    /// <param name="AViewFrame">Der View-Frame</param>
    /// <param name="AFailureFrame">Der Failure-Frame</param>
    public void SetRequestActionDestroy(Guid ASessionId, string[] ACommandFrames, string AViewFrame, string AFailureFrame)
    {
        if (_bClosed)
            throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

        _xsrtType = TXSRequestType.xsrtStream;

        StringBuilder stringbuilder = new StringBuilder();
        stringbuilder.Append("<?xml version=\"1.0\" encoding=\"UTF-16\"?>");
        stringbuilder.Append("<XMLServerRequestFrame Version=\"3.0\" >");

        // DESTROYACTION is the only difference from the plain session builder. Command, view and
        // failure frames are still appended after it in the same way.
        stringbuilder.Append("<SessionId Action=\"DESTROYACTION\" >" + ASessionId.ToString() + "</SessionId>");
        SetRequestFrames(stringbuilder, ACommandFrames, AViewFrame, AFailureFrame);

        stringbuilder.Append("</XMLServerRequestFrame>");

        _sXmlStream = stringbuilder.ToString();
    }

    /// <summary>
    /// Diese Methode erstellt einen Request der ausgewertet wird.
    /// </summary>
    /// <param name="ASessionId">GUID der Session</param>
    /// <param name="AAsyncUri">Der Uri auf den nachdem die Arbeiten im XML-Server beendet wurden geantworte wird</param>
    /// <param name="ACommandFrames">Array von Command-Frames</param>
    /// <param name="AViewFrame">Der View-Frame</param>
    /// <param name="AFailureFrame">Der Failure-Frame</param>
    public void SetRequestActionAsync(Guid ASessionId, string AAsyncUri, string[] ACommandFrames, string AViewFrame, string AFailureFrame)
    {
        if (_bClosed)
            throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

        // Only null is rejected; the URI is not parsed or checked for form.
        if (AAsyncUri == null)
            throw new ArgumentNullException("AAsyncUri", "AAsyncUri darf nicht null sein");

        _xsrtType = TXSRequestType.xsrtStream;

        StringBuilder stringbuilder = new StringBuilder();
        stringbuilder.Append("<?xml version=\"1.0\" encoding=\"UTF-16\"?>");
        stringbuilder.Append("<XMLServerRequestFrame Version=\"3.0\" >");
        
        stringbuilder.Append("<SessionId Action=\"ASYNCACTION\" AsyncURI=\"" + System.Security.SecurityElement.Escape(AAsyncUri) + "\" >" + ASessionId.ToString() + "</SessionId>");
        SetRequestFrames(stringbuilder, ACommandFrames, AViewFrame, AFailureFrame);

        stringbuilder.Append("</XMLServerRequestFrame>");

        _sXmlStream = stringbuilder.ToString();
    }

    /// <summary>
    /// Diese Methode fügt, an den Request übergebene, Daten dazu.
    /// </summary>
    /// <param name="AKeyName">Name der Request-Daten unter denen sie der Request übergeben werden.</param>
    /// <param name="AStream">Die übergebenen Daten</param>
    public void AddRequestData(string AKeyName, MemoryStream AStream)
    {
if(_bClosed)
    throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

// The request stores its own copy, which Close later releases. WriteTo copies the whole buffer
// whatever the position, and the caller's stream is left at position 0.
MemoryStream myStreamCopy = new MemoryStream();
try
{
    AStream.Seek(0, SeekOrigin.Begin);
    AStream.WriteTo(myStreamCopy);

    _htRequestData.Add(AKeyName, myStreamCopy);
}
catch(Exception e)
{
    // Failures end up here: a null or closed source stream, or a null or duplicate key rejected by
    // Hashtable.Add, such as adding "img" twice. The unused copy is closed and the table is left
    // unchanged.
    myStreamCopy.Close();
    throw new Exception("Request-Daten konnte nicht an Request gebunden werden", e);
}
}

public override TXSResponse ProcessRequest()
{
if(_bClosed)
    throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

// A kind of None cannot be sent. Every builder sets Parameter or Stream, so one of them must run
// before ProcessRequest. Nothing is cleared after sending, so a second call resends the same
// content and attachments.
if(_xsrtType == TXSRequestType.xsrtNone)
    throw new InvalidOperationException("Der Request-Type None kann nicht verarbeitet werden");

// Both paths pass the same attachment table. The connection decides how the attachments travel: a
// multipart body over HTTP, or byte arrays over remoting.
if(_xsrtType == TXSRequestType.xsrtParameter)
    return(_xsConnection.SendParams(_a_sParams, _htRequestData));
else if(_xsrtType == TXSRequestType.xsrtStream)
    return(_xsConnection.SendStream(_sXmlStream, _htRequestData));
else
    throw new InvalidOperationException("Der angegebene Request-Type kann nicht verarbeitet werden");
} 

public override void Close()
{
// If the request is already marked closed, this returns at once and does nothing.
if(_bClosed)     // Resourcen wurden bereits freigegeben
    return;

// Every value is a MemoryStream copy made by AddRequestData, so the as-cast always yields a stream
// here. The entries stay in the table after their streams are closed.
IDictionaryEnumerator IenRq = _htRequestData.GetEnumerator();
while(IenRq.MoveNext())
{
    MemoryStream myData = IenRq.Value as MemoryStream;
    myData.Close();
    myData = null;
}

base.Close();
}
}
}
}
