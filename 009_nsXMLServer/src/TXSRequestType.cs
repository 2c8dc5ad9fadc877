using System;

namespace nsXMLServer
{
namespace nsClientFramework
{
/// <summary>
/// Art einer Request
/// </summary>
public enum TXSRequestType : int
{
/// <summary>
/// Kein Request-Type gesetzt
/// </summary>
xsrtNone = 0,
/// <summary>
/// Parameter-Request
/// </summary>
xsrtParameter = 1,
/// <summary>
/// Xml-Stream-Request
/// </summary>
xsrtStream = 2,
}
}  // Ende nsClientFramework
}  // Ende namespace nsXMLServer
