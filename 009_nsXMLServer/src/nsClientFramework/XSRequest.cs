/*
 * Client side of a request/response exchange with an XML server. TXMLServerClient.Connect chooses
 * a TXSConnection subclass from the URI scheme and initialises it. Requests then go through that
 * connection: TXSRequestV2 holds either a parameter array or a wrapped XML stream, and
 * ProcessRequest passes it to the connection's SendParams or SendStream. The express connection
 * starts a helper process and writes ordered packages over one shared-memory channel. It reads a
 * count, a header text and one data block back from a second channel. TXSResponse cuts that data
 * into TXSResponseEntry objects, using the per-index Content-Sub-N- headers and each entry's
 * Content-Length.
 */
using System;
using System.IO;
using System.Text;
using System.Collections;
using System.Collections.Specialized;
using System.Diagnostics;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using nsBELLATIA.nsRuntime.nsMemoryMappedFile;
using nsBELLATIA.nsText.nsStringList;

namespace nsXMLServer.nsClientFramework
{
    /// <summary>
    /// Common state for a single request: the payload kind, its payload, and a closed flag that the
    /// V2 subclass checks before every operation.
    /// </summary>
    public abstract class TXSRequest
    {
        protected TXSRequestType _xsrtType;
        protected string _sXmlStream;
        protected string[] _a_sParams;
        protected bool _bClosed;
        /// <summary>
        /// Stays -1 unless a subclass constructor passes a version; TXSRequestV2 passes 2.
        /// </summary>
        protected int _iXSRequestVersion = -1;

        internal TXSRequest(int AXSRequestVersion)
        {
            _iXSRequestVersion = AXSRequestVersion;
        }

        public int Version
        {
            get
            {
                return _iXSRequestVersion;
            }
        }

        public TXSRequestType Type
        {
            get
            {
                return _xsrtType;
            }
        }

        public abstract TXSResponse ProcessRequest();
        /// <summary>
        /// Only sets the flag and releases nothing; afterwards the V2 SetRequest and ProcessRequest
        /// overloads throw ObjectDisposedException.
        /// </summary>
        public virtual void Close()
        {
            _bClosed = true;
        }

    }

    /// <summary>
    /// Version 2 request that sends through the connection it was created with; TXMLServerClient
    /// only creates one for an HTTP connection.
    /// </summary>
    public class TXSRequestV2 : TXSRequest
    {
        private TXSConnection _xsConnection;

        internal TXSRequestV2(TXSConnection AConnection)
            : base(2)
        {
            _xsConnection = AConnection;
        }

        /// <summary>
        /// Keeps a reference to the caller's array without copying it. The last SetRequest call
        /// decides what ProcessRequest sends, because the other payload field is left untouched.
        /// </summary>
        public void SetRequest(string[] AParameter)
        {
            if (_bClosed)
            {
                throw new ObjectDisposedException("TXSRequestV2", "TXSRequestV2 wurde bereits geschlossen");
            }

            _xsrtType = TXSRequestType.xsrtParameter;
            _a_sParams = AParameter;
        }

        /// <summary>
        /// Puts the caller's XML unescaped inside a CDATA section of a fixed envelope that also
        /// lists the view documents wanted back. The input must not contain the sequence ]]&gt;,
        /// because that would close the CDATA section early.
        /// </summary>
        public void SetRequest(string AXmlStream)
        {
            if (_bClosed)
            {
                throw new ObjectDisposedException("TXSRequestV2", "TXSRequestV2 wurde bereits geschlossen");
            }

            _xsrtType = TXSRequestType.xsrtStream;
            StringBuilder sb = new StringBuilder();
            sb.Append("<?xml version=\"1.0\" encoding=\"UTF-16\"?>");
            sb.Append("<sDbdKernelRequest Version=\"2.0\" >");
            sb.Append("<sUser>{00000000-0000-0000-0000-000000000000}</sUser>");
            sb.Append("<sBefehl>");
            sb.Append("<sDBDXMLUserInterface><![CDATA[");
            sb.Append(AXmlStream);
            sb.Append("]]></sDBDXMLUserInterface>");
            sb.Append("</sBefehl>");
            sb.Append("<sSicht Stylesheet=\"DLLAUFRUF\">");
            sb.Append("<sSichtDokument Dokument=\"USER_AKTZUSTAND\" />");
            sb.Append("<sSichtDokument Dokument=\"USER_POSLISTE\" />");
            sb.Append("<sSichtDokument Dokument=\"USER_VERLAUF\" />");
            sb.Append("<sSichtDokument Dokument=\"USER_LOGFILE\" />");
            sb.Append("<sSichtDokument Dokument=\"STAMM_KNOTEN\" />");
            sb.Append("<sSichtDokument Dokument=\"STAMM_PRODUKT\" />");
            sb.Append("<sSichtDokument Dokument=\"STAMM_GELOESCHTE\" />");
            sb.Append("<sSichtDokument Dokument=\"STYLE_VARIABLEN\" />");
            sb.Append("</sSicht>");
            sb.Append("</sDbdKernelRequest>");
            _sXmlStream = sb.ToString();
        }

        /// <summary>
        /// Checks in a fixed order: closed first, then the None type, then dispatch by payload
        /// kind. Any other type value ends in InvalidOperationException.
        /// </summary>
        public override TXSResponse ProcessRequest()
        {
            if (_bClosed)
            {
                throw new ObjectDisposedException("TXSRequestV2", "TXSRequestV2 wurde bereits geschlossen");
            }

            if (_xsrtType == TXSRequestType.xsrtNone)
            {
                throw new InvalidOperationException("Der Request-Type None kann nicht verarbeitet werden");
            }

            if (_xsrtType == TXSRequestType.xsrtParameter)
            {
                return _xsConnection.SendParams(_a_sParams, null);
            }

            if (_xsrtType == TXSRequestType.xsrtStream)
            {
                return _xsConnection.SendStream(_sXmlStream, null);
            }

            throw new InvalidOperationException("Der angegebene Request-Type kann nicht verarbeitet werden");
        }

        public override void Close()
        {
            base.Close();
        }

    }

    /// <summary>
    /// Holds at most one connection, which Connect replaces and Disconnect clears.
    /// </summary>
    public class TXMLServerClient
    {
        private TXSConnection _xscConn;
        /// <summary>
        /// Milliseconds; the default of 100000 is 100 seconds.
        /// </summary>
        private int _iTimeout = 100000;

        /// <summary>
        /// The scheme is upper-cased, so http, tcp and file match in any case; any other scheme
        /// throws NotSupportedException. A false Init drops the connection and returns false. The
        /// timeout is handed only to the HTTP connection's constructor, so a Timeout set after
        /// Connect does not reach an open connection.
        /// </summary>
        public bool Connect(string AConnection)
        {
            // A connection still open is ended first, with its host and channels.
            Disconnect();
            Uri uconn = new Uri(AConnection);
            string s = uconn.Scheme.ToUpper();
            if (s == "HTTP")
            {
                _xscConn = new TXSConnectionHttp(uconn, _iTimeout);
            }
            else if (s == "TCP")
            {
                _xscConn = new TXSConnectionRemoting(uconn);
            }
            else if (s == "FILE")
            {
                _xscConn = new TXSConnectionExpress(uconn);
            }
            else
            {
                throw new NotSupportedException("Uri-Scheme als Connection [" + AConnection + "] wird nicht unterstützt");
            }

            if (!(_xscConn.Init()))
            {
                _xscConn = null;
                return false;
            }

            return true;
        }

        public void Disconnect()
        {
            if (_xscConn == null)
            {
                return;
            }

            _xscConn.Deinit();
            _xscConn = null;
        }

        /// <summary>
        /// Throws NotSupportedException for a remoting or express connection, and also when no
        /// connection is open, because the is test fails on null.
        /// </summary>
        public TXSRequestV2 GetEmptyXSRequestV2()
        {
            if (_xscConn is TXSConnectionHttp)
            {
                return new TXSRequestV2(_xscConn);
            }

            throw new NotSupportedException("Uri-Scheme wird für den geforderten XSRequestV2 nicht unterstützt");
        }

        public TXSRequestV3 GetEmptyXSRequestV3()
        {
            return new TXSRequestV3(_xscConn);
        }

        public TXSRequestV3 GetEmptyXSRequestV3(string APublicKeyBuffer, string APrivateKeyBuffer)
        {
            return new TXSRequestV3Crypt(_xscConn, APublicKeyBuffer, APrivateKeyBuffer);
        }

        /// <summary>
        /// Read and written in seconds and stored in milliseconds. Values below 10 clamp to 10
        /// seconds: setting 5 stores 10000 and reads back 10, while setting 30 stores 30000.
        /// </summary>
        public int Timeout
        {
            get
            {
                return (_iTimeout / 1000);
            }
            set
            {
                if (value < 10)
                {
                    _iTimeout = 10000;
                }
                else
                {
                    _iTimeout = (value * 1000);
                }
            }
        }

    }

    /// <summary>
    /// Base transport whose defaults accept Init, do nothing on Deinit and reject every send, so a
    /// subclass overrides only the transports it supports.
    /// </summary>
    public abstract class TXSConnection
    {
        protected Uri _uriConnection;

        public TXSConnection(Uri AConnection)
        {
            if (AConnection == null)
            {
                throw new ArgumentNullException("AConnection", "AConnection darf nicht null sein");
            }

            _uriConnection = AConnection;
        }

        public virtual bool Init()
        {
            return true;
        }

        public virtual void Deinit()
        {
        }

        public virtual TXSResponse SendParams(string[] ARequestParams, Hashtable ARequestData)
        {
            throw new NotSupportedException("Die Methode [SendStreamParams] wird nicht unterstützt");
        }

        public virtual TXSResponse SendStream(string AXmlStream, Hashtable ARequestData)
        {
            throw new NotSupportedException("Die Methode [SendStream] wird nicht unterstützt");
        }

        public virtual TXSResponse SendStream(string AXmlStream, string APublicKeyBuffer, string APrivateKeyBuffer)
        {
            throw new NotSupportedException("Die Methode [SendStream] wird nicht unterstützt");
        }

    }

    /// <summary>
    /// Runs the executable named by a file URI as a helper process and talks to it through a pair
    /// of memory-mapped channels.
    /// </summary>
    internal class TXSConnectionExpress : TXSConnection
    {
        private Process _pExpressHost;
        private TMMFChannel _mmfClientRequest;
        private TMMFChannel _mmfClientResponse;

        public TXSConnectionExpress(Uri AConnection)
            : base(AConnection)
        {
        }

        /// <summary>
        /// Order matters: check for an existing host, start the process, wait for READY on its
        /// output, then open the channels the host has created. A declined PreConnectionCheck
        /// throws rather than returning false, so Connect never returns false for this transport.
        /// </summary>
        public override bool Init()
        {
            _pExpressHost = null;

            if (!PreConnectionCheck())
            {
                throw new Exception("Zu diesem Produkt kann keine weitere Verbindung hergestellt werden.");
            }

            string sChannelPrefix;
            ProcessStartInfo psinfo;
            try
            {
                // The Local\ prefix puts the channel names in the session-local kernel namespace,
                // and the new GUID keeps two connections from sharing a name.
                sChannelPrefix = "Local\\" + Guid.NewGuid().ToString();
                psinfo = new ProcessStartInfo();
                psinfo.FileName = _uriConnection.LocalPath;
                psinfo.Arguments = string.Concat("NO_DEBUG ", sChannelPrefix, " 2");
                psinfo.CreateNoWindow = true;
                psinfo.ErrorDialog = false;
                // Standard output must be redirected for WaitForReady to read it, and redirection
                // needs UseShellExecute set to false.
                psinfo.RedirectStandardError = true;
                psinfo.RedirectStandardInput = true;
                psinfo.RedirectStandardOutput = true;
                psinfo.UseShellExecute = false;
                _pExpressHost = Process.Start(psinfo);
                if (_pExpressHost == null)
                {
                    throw new Exception("Fehler beim starten des ExpressHost");
                }

                this.WaitForReady();

                // Looks for the version 2 request channel and uses the version 2 names for both
                // channels if it exists; otherwise it falls back to the version 1 names.
                if (TMMFChannel.ChannelExists(sChannelPrefix + "EHRequestV2"))
                {
                    _mmfClientRequest = new TMMFChannel(2, sChannelPrefix + "EHRequestV2", TMMFDirection.mmfClient, 30000);
                    _mmfClientResponse = new TMMFChannel(2, sChannelPrefix + "EHResponseV2", TMMFDirection.mmfClient, 300000);
                }
                else
                {
                    _mmfClientRequest = new TMMFChannel(1, sChannelPrefix + "EHRequest", TMMFDirection.mmfClient, 30000);
                    _mmfClientResponse = new TMMFChannel(1, sChannelPrefix + "EHResponse", TMMFDirection.mmfClient, 300000);
                }
                return true;

            }
            catch (Exception eX)
            {
                // Kills a started host when any later step fails, so a failed Init leaves no
                // helper running, then rethrows wrapped with the URI.
                if (_pExpressHost != null)
                {
                    _pExpressHost.Kill();
                    _pExpressHost = null;
                }
                throw new Exception("Fehler beim Init der ExpressHost-Verbindung [" + _uriConnection.ToString() + "]", eX);
            }

        }

        /// <summary>
        /// Sends EXIT and waits up to 30 seconds for the host to end. Both channels are closed and
        /// the Process handle is released even if the wait or the send fails; any failure is
        /// rethrown wrapped with the URI.
        /// </summary>
        public override void Deinit()
        {
            try
            {

                try
                {
                    try
                    {
                        _mmfClientRequest.WritePackage("EXIT");
                        if (!_pExpressHost.WaitForExit(30000))
                        {
                            throw new Exception("Fehler beim beenden des ExpressHost");
                        }
                    }
                    finally
                    {
                        _mmfClientRequest.Close();
                        _mmfClientResponse.Close();
                    }
                }
                finally
                {
                    _pExpressHost.Close();
                }

            }
            catch (Exception eX)
            {
                throw new Exception("Fehler beim Deinit der ExpressHost Verbindung [" + _uriConnection.ToString() + "]", eX);
            }

        }

        /// <summary>
        /// Package order the host must read back: the word PARAMREQUEST, the parameter count, each
        /// parameter, the data-table count, then a key and a stream for each entry. The response is
        /// read only after everything is written.
        /// </summary>
        public override TXSResponse SendParams(string[] ARequestParams, Hashtable ARequestData)
        {

            _mmfClientRequest.WritePackage("PARAMREQUEST");
            WriteRequestParams(ARequestParams);
            WriteRequestDataTable(ARequestData);

            return ReadResponse();
        }

        /// <summary>
        /// Same layout as SendParams, except that the single XML stream package replaces the count
        /// and parameter packages.
        /// </summary>
        public override TXSResponse SendStream(string AXmlStream, Hashtable ARequestData)
        {

            _mmfClientRequest.WritePackage("STREAMREQUEST");
            this.WriteRequestStream(AXmlStream);
            WriteRequestDataTable(ARequestData);

            return this.ReadResponse();
        }

        /// <summary>
        /// ReadLine blocks until a line or end of stream arrives, so the 30-second check runs only
        /// between lines. If the host exits, ReadLine returns null each pass, and the loop sleeps
        /// 100 ms per pass until the deadline throws.
        /// </summary>
        private void WaitForReady()
        {
            DateTime dtWaitStart = DateTime.Now;

            while (true)
            {
                string sLine = _pExpressHost.StandardOutput.ReadLine();
                if (sLine == "READY")
                {
                    return;
                }

                if (DateTime.Now.Subtract(dtWaitStart).TotalMilliseconds > 30000)
                {
                    throw new Exception("Wait-Timeout für Ready-State überschritten");
                }

                Thread.Sleep(100);
            }
        }

        private void WriteRequestStream(string ARequestStream)
        {
            _mmfClientRequest.WritePackage(ARequestStream);
        }

        /// <summary>
        /// The count goes out as a decimal string. Keys are cast to string, so a non-string key
        /// throws InvalidCastException; a value that is not a MemoryStream is written as null.
        /// </summary>
        private void WriteRequestDataTable(Hashtable ADataTable)
        {
            IDictionaryEnumerator enumerator;
            string sKey;
            MemoryStream stream;

            _mmfClientRequest.WritePackage(ADataTable.Count.ToString());
            enumerator = ADataTable.GetEnumerator();
            while (enumerator.MoveNext())
            {
                sKey = (string)enumerator.Key;
                stream = enumerator.Value as MemoryStream;
                _mmfClientRequest.WritePackage(sKey);
                _mmfClientRequest.WritePackage(stream);
            }
        }

        private void WriteRequestParams(string[] ARequestParams)
        {
            int i;

            _mmfClientRequest.WritePackage(ARequestParams.Length.ToString());
            for (i = 0; i < ARequestParams.Length; i++)
            {
                _mmfClientRequest.WritePackage(ARequestParams[i]);

            }
        }

        /// <summary>
        /// Reads exactly three packages in order: entry count, header text, data block. The entries
        /// copy their bytes into their own buffers, so the shared data stream can be closed in the
        /// finally block. A non-numeric count makes int.Parse throw before anything else is read.
        /// </summary>
        private TXSResponse ReadResponse()
        {

            int iCount = int.Parse(_mmfClientResponse.ReadPackageAsString());
            string sHeader = _mmfClientResponse.ReadPackageAsString();
            MemoryStream data = _mmfClientResponse.ReadPackageAsStream();
            try
            {
                return new TXSResponse(iCount, data, sHeader);
            }
            finally
            {
                data.Close();
            }
        }

        /// <summary>
        /// Compares each running process's main module path with the given file, trimmed and
        /// upper-cased, and returns the first match. Any exception while enumerating, for example
        /// when reading MainModule, gives null.
        /// </summary>
        private Process GetRunningExpressHost(string AExpressHostProductFile)
        {

            try
            {
                Process[] aProcesses = Process.GetProcessesByName("XMLServer.ExpressHost");
                if (aProcesses == null)
                {
                    return null;
                }
                foreach (Process oProcess in aProcesses)
                {
                    if (oProcess.MainModule != null)
                    {
                        string sFile = oProcess.MainModule.FileName;
                        if ((sFile != null) && (sFile.Trim().ToUpper() == AExpressHostProductFile.ToUpper()))
                        {
                            return oProcess;
                        }
                    }
                }

            }
            catch (Exception)
            {

            }
            return null;
        }

        /// <summary>
        /// Returns true when no host for this file runs or the user chose to kill it, and false
        /// when the user answers No. An exception during the check also returns true, so a failed
        /// check does not block connecting.
        /// </summary>
        private bool PreConnectionCheck()
        {
            try
            {
                Process aRunningProcess = this.GetRunningExpressHost(_uriConnection.LocalPath);
                if (aRunningProcess == null)
                {
                    return true;
                }

                DialogResult dlgResult = MessageBox.Show("Es existiert bereits eine Verbindung zu diesem Produkt!" + "\r\n" + "Möchten Sie die bestehende Verbindung beenden?" + "\r\n" + "\r\n" + "Alle nicht gespeicherten Daten dieser Verbindung gehen dabei verloren!", "Verbindungsproblem", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);
                if (dlgResult == DialogResult.Yes)
                {
                    aRunningProcess.Kill();
                    return true;
                }
                return false;

            }
            catch (Exception)
            {
                return true;
            }

        }

    }

    /// <summary>
    /// One part of a response: a header table whose keys have the Content-Sub-N- prefix removed,
    /// and a data buffer rewound to its start after loading.
    /// </summary>
    public class TXSResponseEntry
    {
        private Hashtable _htHeader;
        private MemoryStream _msData;
        private bool _bClosed;

        /// <summary>
        /// Copies at most ADataSize bytes in blocks of up to 1024 and stops early at end of stream.
        /// For 2500 bytes the reads ask for 1024, 1024 and then 452. A size of zero or less, such
        /// as the -1 from a missing Content-Length, copies nothing and leaves the source position
        /// where it was for the next entry.
        /// </summary>
        internal void LoadDataFromStream(Stream AStream, long ADataSize)
        {
            if (_bClosed)
            {
                return;
            }

            byte[] arbuf = new byte[1024];
            int iMaxBlockSize = 1024;
            int iLoaded = 0;
            while (ADataSize > 0)
            {
                if (ADataSize < 1024)
                {
                    iMaxBlockSize = (int)ADataSize;
                }

                iLoaded = AStream.Read(arbuf, 0, iMaxBlockSize);
                if (iLoaded == 0)
                {
                    break;
                }

                _msData.Write(arbuf, 0, iLoaded);
                ADataSize = (ADataSize - iLoaded);
            }
            _msData.Seek(0, SeekOrigin.Begin);
        }

        /// <summary>
        /// Copies everything up to the end of the source stream, then rewinds the buffer so readers
        /// start at byte 0.
        /// </summary>
        internal void LoadDataFromStream(Stream AStream)
        {
            if (_bClosed)
            {
                return;
            }

            byte[] arbuf = new byte[1024];
            int iMaxBlockSize = 1024;
            int iLoaded = 0;
            while (true)
            {
                iLoaded = AStream.Read(arbuf, 0, iMaxBlockSize);
                if (iLoaded == 0)
                {
                    break;
                }

                _msData.Write(arbuf, 0, iLoaded);
            }
            _msData.Seek(0, SeekOrigin.Begin);
        }

        /// <summary>
        /// Can be called more than once; after the first call every public getter throws
        /// ObjectDisposedException.
        /// </summary>
        internal void Close()
        {
            if (_bClosed)
            {
                return;
            }

            _msData.Close();
            _msData = null;
            _htHeader = null;
            _bClosed = true;
        }

        public TXSResponseEntry()
        {
            _htHeader = new Hashtable();
            _msData = new MemoryStream();
        }

        /// <summary>
        /// Each name and value is trimmed before it is stored. A repeated name makes Hashtable.Add
        /// throw ArgumentException.
        /// </summary>
        public TXSResponseEntry(string[] AContentSubHeader)
            : this()
        {
            TStringList lstHeader = new TStringList(AContentSubHeader);
            for (int iCount = 0; iCount < lstHeader.Count; iCount++)
            {
                _htHeader.Add(lstHeader.NameOfIndex(iCount).Trim(), lstHeader.ValueOfIndex(iCount).Trim());
            }

        }

        /// <summary>
        /// Keeps only HTTP headers that start with Content-Sub-{index}- and removes that prefix.
        /// For index 2, Content-Sub-2-Content-Length becomes Content-Length. Because of the
        /// trailing dash, index 1 does not pick up Content-Sub-10- headers.
        /// </summary>
        public TXSResponseEntry(WebHeaderCollection AHeader, int AIndex)
            : this()
        {
            string sFormat = "Content-Sub-{0}-";
            string sIndex = string.Format(sFormat, AIndex);
            int iIndexLength = sIndex.Length;

            for (int j = 0; j < AHeader.Count; j++)
            {
                string sKey = AHeader.Keys[j];
                if (sKey.IndexOf(sIndex) == 0)
                {
                    sKey = sKey.Remove(0, iIndexLength);
                    _htHeader.Add(sKey, ((NameValueCollection)AHeader)[j]);
                }
            }
        }

        /// <summary>
        /// Decodes the whole buffer using the charset named in Content-Encoding, or the system's
        /// default code page when none is given; an unknown name makes GetEncoding throw. The
        /// reader is not disposed, so the buffer stays usable, and the rewind makes repeated calls
        /// return the full text.
        /// </summary>
        public override string ToString()
        {
            if (_bClosed)
            {
                throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
            }

            Encoding tenc = Encoding.Default;
            string sEncName = this.ContentEncoding;
            if ((sEncName != null) && (sEncName.Length > 0))
            {
                tenc = Encoding.GetEncoding(sEncName);
            }

            _msData.Seek(0, SeekOrigin.Begin);
            StreamReader sread = new StreamReader(_msData, tenc);

            return sread.ReadToEnd();
        }

        public Hashtable EntryHeader
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
                }

                return _htHeader;
            }
        }

        public MemoryStream EntryData
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
                }

                return _msData;
            }
        }

        public string ContentDisposition
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
                }

                return (_htHeader["Content-Disposition"] as string);
            }
        }

        /// <summary>
        /// Returns -1 when the header is missing or not a number. LoadDataFromStream then copies
        /// nothing for this entry.
        /// </summary>
        public long ContentLength
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
                }

                string s = _htHeader["Content-Length"] as string;

                long iLength;
                if (s != null)
                {
                    try
                    {
                        iLength = long.Parse(s);
                    }
                    catch (FormatException)
                    {
                        iLength = -1;
                    }
                }
                else
                {
                    return -1;
                }

                return iLength;
            }
        }

        public string ContentName
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
                }

                return (_htHeader["Content-Name"] as string);
            }
        }

        public string ContentType
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
                }

                return (_htHeader["Content-Type"] as string);
            }
        }

        public string ContentEncoding
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponseEntry", "TXSResponseEntry wurde bereits geschlossen");
                }

                return (_htHeader["Content-Encoding"] as string);
            }
        }

    }

    /// <summary>
    /// Stores its entries in a Hashtable keyed by ContentName. A null name or a duplicate name
    /// fails while loading and is reported as an ArgumentException from the constructor.
    /// </summary>
    public class TXSResponse
    {
        private Hashtable _htHeader;
        private bool _bClosed;
        /// <summary>
        /// Entry name that DefaultResponse looks up.
        /// </summary>
        public const string ENUM_ResponseName_Default = "Default";

        public TXSResponse()
        {
            _htHeader = new Hashtable();
        }

        /// <summary>
        /// Entries sit back to back in the data and are cut in index order, each taking its own
        /// Content-Length bytes. One wrong length therefore shifts every later entry. Any failure
        /// is rethrown as ArgumentException.
        /// </summary>
        public TXSResponse(int ACount, byte[] AData, string AHeader)
            : this()
        {

            try
            {
                MemoryStream dataStream = new MemoryStream(AData);
                try
                {
                    dataStream.Seek(0, SeekOrigin.Begin);
                    int i;
                    for (i = 0; i < ACount; i++)
                    {
                        TXSResponseEntry entry = new TXSResponseEntry(this.GetContentSubHeaderByIndex(i, AHeader));
                        entry.LoadDataFromStream(dataStream, entry.ContentLength);
                        _htHeader.Add(entry.ContentName, entry);
                    }
                }
                finally
                {

                    dataStream.Close();
                }


            }
            catch (Exception exParam)
            {

                throw new ArgumentException("XML-Server Remoting-Response konnte nicht interpretiert werden", exParam);
            }
        }

        /// <summary>
        /// Same cutting as the byte-array constructor, but it reads the caller's stream from
        /// position 0 and leaves that stream open.
        /// </summary>
        public TXSResponse(int ACount, MemoryStream AData, string AHeader)
            : this()
        {

            try
            {
                AData.Seek(0, SeekOrigin.Begin);
                int i;
                for (i = 0; i < ACount; i++)
                {
                    TXSResponseEntry entry = new TXSResponseEntry(this.GetContentSubHeaderByIndex(i, AHeader));
                    entry.LoadDataFromStream(AData, entry.ContentLength);
                    _htHeader.Add(entry.ContentName, entry);
                }

            }
            catch (Exception exParam)
            {

                throw new ArgumentException("XML-Server Remoting-Response konnte nicht interpretiert werden", exParam);
            }
        }

        /// <summary>
        /// The entry count comes from Content-Count; a missing or non-numeric header falls back to
        /// one entry. Each entry's headers are picked directly from the HTTP header collection by
        /// index prefix.
        /// </summary>
        public TXSResponse(WebHeaderCollection AHeader, MemoryStream AData)
            : this()
        {

            try
            {
                int iCount;
                try
                {
                    string sCount = AHeader["Content-Count"];
                    iCount = int.Parse(sCount);
                }
                catch (Exception)
                {

                    iCount = 1;
                }

                AData.Seek(0, SeekOrigin.Begin);
                for (int iIndex = 0; iIndex < iCount; iIndex++)
                {
                    TXSResponseEntry entry = new TXSResponseEntry(AHeader, iIndex);
                    entry.LoadDataFromStream(AData, entry.ContentLength);
                    _htHeader.Add(entry.ContentName, entry);
                }

            }
            catch (Exception eX)
            {
                throw new ArgumentException("XML-Server Http-Response konnte nicht interpretiert werden", eX);
            }
        }

        /// <summary>
        /// Closes every entry and then the response itself. Calling it again does nothing; after
        /// the first call every getter throws ObjectDisposedException.
        /// </summary>
        public void Close()
        {
            if (_bClosed)
            {
                return;
            }

            IDictionaryEnumerator enumerator = _htHeader.GetEnumerator();
            while (enumerator.MoveNext())
            {
                TXSResponseEntry entry = enumerator.Value as TXSResponseEntry;
                entry.Close();
            }
            _htHeader = null;
            _bClosed = true;
        }

        /// <summary>
        /// Splits the header text at line feeds, and trimming drops the carriage return of CRLF
        /// lines. Lines starting with Content-Sub-{index}- are kept with that prefix removed, so
        /// Content-Sub-0-Content-Length becomes Content-Length for index 0. No match gives an empty
        /// array.
        /// </summary>
        private string[] GetContentSubHeaderByIndex(int AIndex, string AHeader)
        {

            ArrayList alResult = new ArrayList();
            string sFormat = "Content-Sub-{0}-";
            string sIndex = string.Format(sFormat, AIndex);
            int iIndexLength = sIndex.Length;

            foreach (string s in AHeader.Split('\n'))
            {
                string sLine = s.Trim();
                int iIndexOf = sLine.IndexOf(sIndex);
                if (iIndexOf == 0)
                {
                    sLine = sLine.Remove(0, iIndexLength);
                    alResult.Add(sLine);
                }
            }

            return ((string[])alResult.ToArray(typeof(string)));
        }

        /// <summary>
        /// Counts through the Hashtable enumeration, whose order follows the hash table and not
        /// arrival order, so index 0 need not be the first part received. An index past the end
        /// returns null.
        /// </summary>
        public TXSResponseEntry GetItem(int AIndex)
        {
            if (_bClosed)
            {
                throw new ObjectDisposedException("TXSResponse", "TXSResponse wurde bereits geschlossen");
            }

            IDictionaryEnumerator enumerator = _htHeader.GetEnumerator();
            while (enumerator.MoveNext())
            {
                if (AIndex == 0)
                {
                    return (enumerator.Value as TXSResponseEntry);
                }
                AIndex = (AIndex - 1);
            }
            return null;
        }

        public TXSResponseEntry GetItem(string AName)
        {
            if (_bClosed)
            {
                throw new ObjectDisposedException("TXSResponse", "TXSResponse wurde bereits geschlossen");
            }

            return (_htHeader[AName] as TXSResponseEntry);
        }

        public int Count
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponse", "TXSResponse wurde bereits geschlossen");
                }

                return _htHeader.Count;
            }
        }

        /// <summary>
        /// Never returns null: a missing Default entry yields a new empty entry, whose ToString is
        /// an empty string.
        /// </summary>
        public TXSResponseEntry DefaultResponse
        {
            get
            {
                if (_bClosed)
                {
                    throw new ObjectDisposedException("TXSResponse", "TXSResponse wurde bereits geschlossen");
                }

                TXSResponseEntry entry = _htHeader[ENUM_ResponseName_Default] as TXSResponseEntry;
                if (entry == null)
                {
                    entry = new TXSResponseEntry();
                }

                return entry;
            }
        }

    }
}
