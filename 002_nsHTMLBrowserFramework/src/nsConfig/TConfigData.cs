/*
 * Parses an XML settings document into public fields, then overlays per-user values kept in the
 * current user's registry. The constructor loads the stream, reads the root Version attribute and
 * picks a version reader. That reader fills the product, user interface, connection and login
 * fields through GetValue and the Transform helpers. The constructor then reads login bytes and
 * window geometry from registry subkeys named by the product GUID. The Write methods later save
 * those fields back under the same subkeys, so they depend on the Version and ProductGUID set
 * during construction.
 */
using System;
using System.Xml;
using System.IO;
using System.Collections;
using System.Globalization;
using Microsoft.Win32;

namespace nsHTMLBrowserFramework.nsConfig
{
	public class TConfigData
	{
		public string Version = "";

		public string ProductGUID = "";
		public string ProductName = "";
		public string ProductType = "";

		public const string FrameMode_XS1 = "XMLServerFrameMode1";
		public const string FrameMode_XS2 = "XMLServerFrameMode2";
		public const string FrameMode_ASPNET = "ASPNETFrameMode";

		public string ConnectionFrameMode = FrameMode_XS2;
		public string ConnectionNoGoDownloadExtensions = "";
		public string ConnectionServerUrl = "";
		public int ConnectionServerRequestTimeout = 1000;
		public bool ConnectionCommunicationLogging = false;

		/// <summary>
		/// Maps each element child of UserInterface from its name to its inner text; the version
		/// readers set it.
		/// </summary>
		public Hashtable UserInterfaceValues = null;

		/// <summary>
		/// The config's Login elements fill these first, then the registry Login subkey replaces
		/// them when that subkey exists.
		/// </summary>
		public byte[] LoginK = null;
		public byte[] LoginI = null;
		public byte[] LoginN = null;
		public byte[] LoginP = null;

		/// <summary>
		/// Window geometry starts at zero and changes only through the registry read, or through
		/// callers before WriteFensterDataToUserRegistry.
		/// </summary>
		public int FensterPositionLeft = 0;
		public int FensterPositionTop = 0;
		public int FensterPositionWidth = 0;
		public int FensterPositionHeight = 0;
		public string FensterStatus = "Normal";


		/// <summary>
		/// Only the exact text YES gives true, so yes, true or 1 give false; null or empty gives
		/// ADefaultValue.
		/// </summary>
		private bool TransformToBool(string AValue, bool ADefaultValue)
		{
			if (AValue == null)
			{
				return ADefaultValue;
			}
			if (AValue.Length == 0)
			{
				return ADefaultValue;
			}

			if (AValue == "YES")
			{
				return true;
			}

			return false;
		}

		/// <summary>
		/// Turns comma-separated hex parts into bytes, e.g. "1F,0A" becomes {31, 10}; null or empty
		/// gives null. A part that is not hex or is above FF makes byte.Parse throw, and that
		/// exception leaves the constructor.
		/// </summary>
		private byte[] TransformToBytes(string AValue)
		{
			if (AValue == null)
			{
				return null;
			}
			if (AValue.Length == 0)
			{
				return null;
			}

			string[] lCleanValueParts = AValue.Split(new char[] { ',' });
			ArrayList lValues = new ArrayList();

			foreach (string iCleanValuePart in lCleanValueParts)
			{
				byte lValue = byte.Parse(iCleanValuePart, NumberStyles.HexNumber);
				lValues.Add(lValue);
			}

			return (byte[]) lValues.ToArray(typeof(byte));
		}

		private int TransformToInt(string AValue, int ADefaultValue)
		{
			if (AValue == null)
			{
				return ADefaultValue;
			}
			if (AValue.Length == 0)
			{
				return ADefaultValue;
			}
			
			// Any parse failure falls back to ADefaultValue, e.g. "2500" gives 2500 but "abc"
			// gives 1000 for the timeout.
			try
			{
				return int.Parse(AValue);
			}
			catch (Exception)
			{
				return ADefaultValue;
			}
		}

		/// <summary>
		/// Treats an empty string like a missing value, so an empty element such as &lt;Name/&gt;
		/// yields ADefaultValue.
		/// </summary>
		private string TransformToString(string AValue, string ADefaultValue)
		{
			if (AValue == null)
			{
				return ADefaultValue;
			}
			if (AValue.Length == 0)
			{
				return ADefaultValue;
			}

			return AValue;
		}

		/// <summary>
		/// Text and comment nodes are skipped, and null input yields an empty table. Two children
		/// with the same name make Hashtable.Add throw ArgumentException.
		/// </summary>
		private Hashtable TransformToHashtable(XmlNodeList ANodes)
		{
			Hashtable lHashtable = new Hashtable();
			if (ANodes == null)
			{
				return lHashtable;
			}

			foreach (XmlNode lNode in ANodes)
			{
				if (lNode is XmlElement)
				{
					XmlElement lElement = (XmlElement) lNode;
					lHashtable.Add(lElement.Name, lElement.InnerText);
				}
			}

			return lHashtable;
		}

		/// <summary>
		/// Opens or creates a writable subkey of the current user. Any failure yields null instead
		/// of an exception, and the Write methods report that as false.
		/// </summary>
		private RegistryKey CreateRegistryKey(string ASubKey)
		{
			try
			{
				RegistryKey lRegistryCurrentUser = Registry.CurrentUser;
				if (lRegistryCurrentUser == null)
				{
					return null;
				}
				try
				{
					RegistryKey lRegistryKey = lRegistryCurrentUser.CreateSubKey(ASubKey);
					if (lRegistryKey == null)
					{
						return null;
					}
					return lRegistryKey;
				}
				finally
				{
					lRegistryCurrentUser.Close();
				}
			}
			catch
			{
			}

			return null;
		}

		/// <summary>
		/// Returns the inner text of an element or the value of an attribute for the first XPath
		/// match. Any other node kind, or no match, returns null, or throws when ARequired is set,
		/// which aborts construction.
		/// </summary>
		private string GetValue(XmlDocument ADocument, string AXPath, bool ARequired)
		{
			XmlNode lXmlNode = ADocument.SelectSingleNode(AXPath);
			if (lXmlNode is XmlElement)
			{
				XmlElement lXmlElement = (XmlElement) lXmlNode;
				return lXmlElement.InnerText;
			}
			if (lXmlNode is XmlAttribute)
			{
				XmlAttribute lXmlAttribute = (XmlAttribute) lXmlNode;
				return lXmlAttribute.Value;
			}

			if (ARequired)
			{
				throw new Exception("Kein XmlNode für XPath [" + AXPath + "] in Config vorhanden");
			}

			return null;
		}

		private XmlNodeList GetChildNodes(XmlDocument ADocument, string AXPath)
		{
			XmlNode lXmlNode = ADocument.SelectSingleNode(AXPath);
			if (lXmlNode is XmlElement)
			{
				XmlElement lXmlElement = (XmlElement) lXmlNode;
				return lXmlElement.ChildNodes;
			}

			// Reached when the node is missing or is not an element, so every config needs a
			// UserInterface element.
			throw new Exception("Kein XmlNode für XPath [" + AXPath + "] in Config vorhanden");
		}


		internal TConfigData(Stream AConfigData)
		{
			XmlDocument lXMLDocument = new XmlDocument();
			// Malformed XML makes Load throw, and the exception leaves the constructor.
			lXMLDocument.Load(AConfigData);

			// The root Version attribute selects the reader, not the version folder the file came
			// from; a missing attribute throws.
			Version = GetValue(lXMLDocument, "/HTMLBrowserFrameworkConfig/@Version", true);
			switch(Version)
			{
				case "1.0":
					ReadDataFromConfig_1_0(lXMLDocument);
					// Runs after the config reader because the registry path is built from
					// ProductGUID. Registry values then override the Login fields just read from
					// the config.
					ReadLoginDataFromUserRegistry_1_0(this.ProductGUID);
					ReadFensterDataFromUserRegistry_1_0(this.ProductGUID);
					break;

				case "1.1":
					// Both versions share the registry readers and writers; only the config reader
					// is chosen per version.
					ReadDataFromConfig_1_1(lXMLDocument);
					ReadLoginDataFromUserRegistry_1_0(this.ProductGUID);
					ReadFensterDataFromUserRegistry_1_0(this.ProductGUID);
					break;

				default:
					throw new Exception("ConfigVersion ist ungültig");
			}
		}

		/// <summary>
		/// Any exception is swallowed, for example a value of another registry type failing the
		/// byte[] cast, and the fields assigned before it keep their new values.
		/// </summary>
		private void ReadLoginDataFromUserRegistry_1_0(string AProductGUID)
		{
			try
			{
				RegistryKey lRegistryCurrentUser = Registry.CurrentUser;
				if (lRegistryCurrentUser == null)
				{
					return;
				}
				try
				{
					string lSubKeyName = "Software\\BELNORO.Frameworks\\HTML.Browser.Framework\\" + AProductGUID + "\\Login";
					RegistryKey lRegistryKey = lRegistryCurrentUser.OpenSubKey(lSubKeyName, false);
					if (lRegistryKey == null)
					{
						return;
					}
					try
					{
						// GetValue returns null for an absent value, so once the subkey exists,
						// each missing value clears its field even if the config set it.
						this.LoginK = (byte[]) lRegistryKey.GetValue("K");
						this.LoginI = (byte[]) lRegistryKey.GetValue("I");
						this.LoginN = (byte[]) lRegistryKey.GetValue("N");
						this.LoginP = (byte[]) lRegistryKey.GetValue("P");
					}
					finally
					{
						lRegistryKey.Close();
					}
				}
				finally
				{
					lRegistryCurrentUser.Close();
				}
			}
			catch
			{
			}
		}

		private void ReadFensterDataFromUserRegistry_1_0(string AProductGUID)
		{
			try
			{
				RegistryKey lRegistryCurrentUser = Registry.CurrentUser;
				if (lRegistryCurrentUser == null)
				{
					return;
				}
				try
				{
					string lSubKeyName = "Software\\BELNORO.Frameworks\\HTML.Browser.Framework\\" + AProductGUID + "\\FensterEigenschaften";
					RegistryKey lRegistryKey = lRegistryCurrentUser.OpenSubKey(lSubKeyName, false);
					if (lRegistryKey == null)
					{
						return;
					}
					try
					{
						// Each read falls back to the field's current value, so absent values keep
						// their defaults. A value not stored as an integer fails the cast and ends
						// the read there.
						this.FensterPositionLeft = (int)lRegistryKey.GetValue("Left", this.FensterPositionLeft);
						this.FensterPositionTop = (int) lRegistryKey.GetValue("Top", this.FensterPositionTop);
						this.FensterPositionWidth = (int) lRegistryKey.GetValue("Width", this.FensterPositionWidth);
						this.FensterPositionHeight = (int) lRegistryKey.GetValue("Height", this.FensterPositionHeight);
						this.FensterStatus = (string) lRegistryKey.GetValue("FensterStatus", this.FensterStatus);
					}
					finally
					{
						lRegistryKey.Close();
					}
				}
				finally
				{
					lRegistryCurrentUser.Close();
				}
			}
			catch
			{
			}
		}

		/// <summary>
		/// Product, Connection/ServerUrl and ServerRequestTimeout must exist or GetValue throws.
		/// NoGoDownloadExtensions, the two Connection attributes and the Login elements are
		/// optional.
		/// </summary>
		private void ReadDataFromConfig_1_0(XmlDocument ADocument)
		{
			ProductGUID = TransformToString(GetValue(ADocument, "//Product/GUID", true), "");
			ProductName = TransformToString(GetValue(ADocument, "//Product/Name", true), "");
			ProductType = TransformToString(GetValue(ADocument, "//Product/Type", true), "");

			UserInterfaceValues = TransformToHashtable(GetChildNodes(ADocument, "//UserInterface"));

			ConnectionServerUrl = TransformToString(GetValue(ADocument, "//Connection/ServerUrl", true), "");
			ConnectionServerRequestTimeout = TransformToInt(GetValue(ADocument, "//Connection/ServerRequestTimeout", true), 1000);
			ConnectionNoGoDownloadExtensions = TransformToString(GetValue(ADocument, "//Connection/NoGoDownloadExtensions", false), "");
			ConnectionCommunicationLogging = TransformToBool(GetValue(ADocument, "//Connection/@CommunicationLogging", false), false);
			// A missing or empty FrameMode attribute keeps FrameMode_XS2.
			ConnectionFrameMode = TransformToString(GetValue(ADocument, "//Connection/@FrameMode", false), FrameMode_XS2);

			LoginK = TransformToBytes(GetValue(ADocument, "//Login/K", false));
			LoginI = TransformToBytes(GetValue(ADocument, "//Login/I", false));
			LoginN = TransformToBytes(GetValue(ADocument, "//Login/N", false));
			LoginP = TransformToBytes(GetValue(ADocument, "//Login/P", false));
		}

		/// <summary>
		/// Performs the same reads with the same XPaths as ReadDataFromConfig_1_0.
		/// </summary>
		private void ReadDataFromConfig_1_1(XmlDocument ADocument)
		{
			ProductGUID = TransformToString(GetValue(ADocument, "//Product/GUID", true), "");
			ProductName = TransformToString(GetValue(ADocument, "//Product/Name", true), "");
			ProductType = TransformToString(GetValue(ADocument, "//Product/Type", true), "");

			UserInterfaceValues = TransformToHashtable(GetChildNodes(ADocument, "//UserInterface"));

			ConnectionServerUrl = TransformToString(GetValue(ADocument, "//Connection/ServerUrl", true), "");
			ConnectionServerRequestTimeout = TransformToInt(GetValue(ADocument, "//Connection/ServerRequestTimeout", true), 1000);
			ConnectionNoGoDownloadExtensions = TransformToString(GetValue(ADocument, "//Connection/NoGoDownloadExtensions", false), "");
			ConnectionCommunicationLogging = TransformToBool(GetValue(ADocument, "//Connection/@CommunicationLogging", false), false);
			ConnectionFrameMode = TransformToString(GetValue(ADocument, "//Connection/@FrameMode", false), FrameMode_XS2);

			LoginK = TransformToBytes(GetValue(ADocument, "//Login/K", false));
			LoginI = TransformToBytes(GetValue(ADocument, "//Login/I", false));
			LoginN = TransformToBytes(GetValue(ADocument, "//Login/N", false));
			LoginP = TransformToBytes(GetValue(ADocument, "//Login/P", false));
		}

		/// <summary>
		/// Both known versions save through the same writer. The method returns false rather than
		/// throwing when the key cannot be opened or a write fails.
		/// </summary>
		public bool WriteLoginDataToUserRegistry()
		{
			switch(Version)
			{
				case "1.0":
					return WriteLoginDataToUserRegistry_1_0();

				case "1.1":
					return WriteLoginDataToUserRegistry_1_0();

				default:
					throw new Exception("ConfigVersion ist ungültig");
			}
		}

		private bool WriteLoginDataToUserRegistry_1_0()
		{
			string lSubKeyName = "Software\\BELNORO.Frameworks\\HTML.Browser.Framework\\" + ProductGUID + "\\Login";
			RegistryKey lRegistryKey = CreateRegistryKey(lSubKeyName);
			if (lRegistryKey == null)
			{
				return false;
			}

			try
			{
				// SetValue throws on a null array, so a login field left null ends the writes
				// here. The catch turns that into false, and values written before it remain.
				lRegistryKey.SetValue("N", LoginN);
				lRegistryKey.SetValue("P", LoginP);
				lRegistryKey.SetValue("K", LoginK);
				lRegistryKey.SetValue("I", LoginI);

				return true;
			}
			catch
			{
			}
			finally
			{
				// Also runs after return true, so the key is closed on both paths.
				lRegistryKey.Close();
			}

			return false;
		}

		public bool WriteFensterDataToUserRegistry()
		{
			switch(Version)
			{
				case "1.0":
					return WriteFensterDataToUserRegistry_1_0();

				case "1.1":
					return WriteFensterDataToUserRegistry_1_0();

				default:
					throw new Exception("ConfigVersion ist ungültig");
			}
		}

		private bool WriteFensterDataToUserRegistry_1_0()
		{
			string lSubKeyName = "Software\\BELNORO.Frameworks\\HTML.Browser.Framework\\" + ProductGUID + "\\FensterEigenschaften";
			RegistryKey lRegistryKey = CreateRegistryKey(lSubKeyName);
			if (lRegistryKey == null)
			{
				return false;
			}

			try
			{
				// Ints are stored as DWORD values, which matches the int casts used when reading
				// them back.
				lRegistryKey.SetValue("Left", this.FensterPositionLeft);
				lRegistryKey.SetValue("Top", this.FensterPositionTop);
				lRegistryKey.SetValue("Width", this.FensterPositionWidth);
				lRegistryKey.SetValue("Height", this.FensterPositionHeight);
				lRegistryKey.SetValue("FensterStatus", this.FensterStatus);

				return true;
			}
			catch
			{
			}
			finally
			{
				lRegistryKey.Close();
			}

			return false;
		}
	}
}
