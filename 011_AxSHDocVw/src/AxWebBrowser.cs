/*
 * Plain stand-in for the Internet Explorer browser control (a renderer is not rebuilt here, and
 * Mono has no ActiveX hosting): it keeps the members the forms call and shows the address it was
 * sent to above the text of that page, with the markup left out.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace AxSHDocVw
{
    public class AxWebBrowser : UserControl, ISupportInitialize
    {
        private TextBox _address = new TextBox();
        private TextBox _page = new TextBox();

        public AxWebBrowser()
        {
            _address.Dock = DockStyle.Top;
            _address.ReadOnly = true;
            _address.Visible = false;
            _page.Dock = DockStyle.Fill;
            _page.Multiline = true;
            _page.ReadOnly = true;
            _page.ScrollBars = ScrollBars.Vertical;
            Controls.Add(_page);
            Controls.Add(_address);
        }

        public ContainerControl ContainingControl { get; set; }

        public AxHost.State OcxState { get; set; }

        public bool AddressBar
        {
            get { return _address.Visible; }
            set { _address.Visible = value; }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        public void Navigate(string URL, ref object Flags, ref object TargetFrameName, ref object PostData, ref object Headers)
        {
            _address.Text = URL;
            string html;
            try
            {
                html = URL.StartsWith("http") ? new WebClient().DownloadString(URL) : File.ReadAllText(URL.StartsWith("file:") ? new Uri(URL).LocalPath : URL);
            }
            catch (Exception e)
            {
                html = e.Message;
            }
            html = Regex.Replace(html, "<(script|style)[^>]*>.*?</\\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            html = Regex.Replace(html, "<br[^>]*>|</p>|</tr>|</div>|</h\\d>", "\r\n", RegexOptions.IgnoreCase);
            _page.Text = WebUtility.HtmlDecode(Regex.Replace(html, "<[^>]*>", "")).Trim();
        }
    }
}
