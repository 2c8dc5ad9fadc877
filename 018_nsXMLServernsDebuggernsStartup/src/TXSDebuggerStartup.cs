/*
 * Finds an optional debugger assembly in the same directory as this one and starts its service.
 * Init checks that the assembly exists, reads the port and flags from the XML config, and creates
 * the service by type name. After the service initializes, it registers watch keys from the same
 * config. When monitoring is on, it also hits a start breakpoint. LoadConfig must run before
 * RegisterKeys because both read the shared _xdConfig. Deinit releases the service, and later
 * calls do nothing.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Reflection;
using System.Diagnostics;
using System.Xml;

namespace nsXMLServer.nsDebugger.nsStartup
{
	public class TXSDebuggerStartup
	{
		#region deklarations
		private const string cDEBUGGER_ASM = "XMLServer.Debugger.dll";
		private const string cDEBUGGER_CONFIG = "XMLServer.Debugger.config";
		/// <summary>
		/// Stays -1 until LoadConfig reads the DebuggerPort key.
		/// </summary>
		private int _iDebuggerPort = -1;
		private bool _bDebuggerMonitor = false;
		private bool _bDebuggerLog = false;
		private bool _bWithMemoryInfos = false;
		private string _sLocalDir = string.Empty;
		private nsTypes.IXSDebuggerServiceInternal _xsService = null;
		private XmlDocument _xdConfig = null;
		#endregion //deklarations

		#region constructor

		public TXSDebuggerStartup()
		{
			_sLocalDir = GetLocalDirectory();
		}

		#endregion //constructor

		#region utility functions

		private string GetLocalDirectory()
		{
			try
			{
				string cb = Assembly.GetExecutingAssembly().CodeBase;
				Uri u = new Uri(cb);
				FileInfo fi = new FileInfo(u.LocalPath);
				// The trailing backslash lets file names be appended directly. On any failure an
				// empty string is returned, so the paths become relative to the current directory.
				return fi.DirectoryName + "\\";
			}
			catch (Exception)
			{}
			return string.Empty;
		}

		private void LoadConfig()
		{
			_xdConfig = new XmlDocument();
			// A null resolver keeps Load from fetching external resources such as DTDs.
			_xdConfig.XmlResolver = null;
			_xdConfig.Load(_sLocalDir + cDEBUGGER_CONFIG);
			XmlElement xePORT = _xdConfig.SelectSingleNode("//Section[@Name='Allgemein']/Key[@Name='DebuggerPort']") as XmlElement;
			// A missing key yields a null element, and unparsable text also throws. Either
			// exception ends up in the catch of Init.
			_iDebuggerPort = int.Parse(xePORT.InnerText);
			XmlElement xeMONITOR = _xdConfig.SelectSingleNode("//Section[@Name='Allgemein']/Key[@Name='DebuggerMonitor']") as XmlElement;
			_bDebuggerMonitor = bool.Parse(xeMONITOR.InnerText);
			XmlElement xeLOG = _xdConfig.SelectSingleNode("//Section[@Name='Allgemein']/Key[@Name='DebuggerLog']") as XmlElement;
			_bDebuggerLog = bool.Parse(xeLOG.InnerText);
			XmlElement xeMEMORY = _xdConfig.SelectSingleNode("//Section[@Name='Allgemein']/Key[@Name='WithMemoryInfos']") as XmlElement;
			_bWithMemoryInfos = bool.Parse(xeMEMORY.InnerText);
		}

		private void RegisterKeys()
		{
			XmlNodeList xnlKEYS = _xdConfig.SelectNodes("//Section[@Name='DebuggerKeys']/Key");
			foreach (XmlElement xe in xnlKEYS)
			{
				string sKey = xe.Attributes["Name"].Value;
				// The Name attribute chooses the register call, and the element text is appended
				// to that prefix. For example, Name XS\VAR\ with text Foo registers XS\VAR\Foo.
				// Any other name is ignored.
				if(sKey == nsTypes.TXSDebuggerInternal.cVAR_BASE)
					nsTypes.TXSDebuggerInternal.RegisterVarKey(nsTypes.TXSDebuggerInternal.cVAR_BASE + xe.InnerText);
				else if(sKey == nsTypes.TXSDebuggerInternal.cTHREAD_BASE)
					nsTypes.TXSDebuggerInternal.RegisterThreadKey(nsTypes.TXSDebuggerInternal.cTHREAD_BASE + xe.InnerText);
				else if(sKey == nsTypes.TXSDebuggerInternal.cOBJ_BASE)
					nsTypes.TXSDebuggerInternal.RegisterObjKey(nsTypes.TXSDebuggerInternal.cOBJ_BASE + xe.InnerText);
				else if(sKey == nsTypes.TXSDebuggerInternal.cBREAKPOINT_BASE)
					nsTypes.TXSDebuggerInternal.RegisterBreakpointKey(nsTypes.TXSDebuggerInternal.cBREAKPOINT_BASE + xe.InnerText);
			}
		}
		#endregion //utility functions

		#region public Methods

		public bool Init()
		{
			try
			{
				// Without the assembly, Init returns false before touching the config, so the
				// debugger stays off.
				if (!File.Exists(_sLocalDir + cDEBUGGER_ASM))
					return false;

				LoadConfig();				
				
				Assembly asm = Assembly.LoadFrom(_sLocalDir + cDEBUGGER_ASM);
				_xsService = asm.CreateInstance("nsXMLServer.nsDebugger.TXSDebuggerService") as nsTypes.IXSDebuggerServiceInternal;
				if (!_xsService.Init(_bDebuggerMonitor, _iDebuggerPort, _bDebuggerLog, _bWithMemoryInfos))
					return false;
					
				// Keys are registered only after the service has initialized successfully.
				RegisterKeys();

				if(_bDebuggerMonitor)
					nsTypes.TXSDebuggerInternal.Breakpoint(nsTypes.TXSDebuggerInternal.cBRK_Start);

				return true;
			}
			catch (Exception ex)
			{
				// The error is shown to the user and then rethrown, so the caller still sees the
				// failure.
				MessageBox.Show(ex.ToString());
				throw;
			}
		}

		public void Deinit()
		{
			if (_xsService == null) return;
			_xsService.DeInit();
			_xsService = null;
		}
		#endregion //public Methods
	}
}
