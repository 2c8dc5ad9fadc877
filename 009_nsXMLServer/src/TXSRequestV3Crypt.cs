/*
 * Sends the XML string built by the inherited builders through the connection's key-taking
 * SendStream. The HTTP connection encrypts the request with the other side's public key and
 * decrypts the reply with this side's private key. The two key strings are fixed at construction
 * and used on every send.
 */
using System;
using System.Security.Cryptography;

namespace nsXMLServer
{
namespace nsClientFramework
{
/// <summary>
/// Stellt eine verschlüsselte Request zum XMLServer bereit
/// </summary>
public class TXSRequestV3Crypt : TXSRequestV3
{
private string _sPublicKeyBuffer = String.Empty;
private string _sPrivateKeyBuffer = String.Empty;

/// <summary>
/// Erstellt eine neue Instanz des TXSRequestV3Crypt-Object
/// </summary>
/// <param name="AConnection">Die aktuelle Verbindung (nicht <see langword="null"/>)</param>
/// <param name="APublicKeyBuffer">Der öfftliche Schlüssel des anderen Systems</param>
/// <param name="APrivateKeyBuffer">Der private Schlüssel des eigenen Systems</param>
internal TXSRequestV3Crypt(TXSConnection AConnection, String APublicKeyBuffer, String APrivateKeyBuffer) : base(AConnection)
{
_sPublicKeyBuffer = APublicKeyBuffer;
_sPrivateKeyBuffer = APrivateKeyBuffer;          
}

public override TXSResponse ProcessRequest()
{
if(_bClosed)
    throw new ObjectDisposedException("TXSRequestV3", "TXSRequestV3 wurde bereits geschlossen");

// Only stream requests pass this check. A parameter request, or one with no kind set, throws.
// Attachments added through AddRequestData are not sent on this path.
if(_xsrtType == TXSRequestType.xsrtStream)
    return(_xsConnection.SendStream(_sXmlStream, _sPublicKeyBuffer, _sPrivateKeyBuffer));
else
    throw new InvalidOperationException("Der angegebene Request-Type kann nicht verarbeitet werden");
} 
}  // Ende der Klasse
}  // Ende nsClientFramework
}  // Ende namespace nsXMLServer
