/*
 * Shows a report of the current security token in an embedded web browser. The constructor asks
 * the COM TokDump object for an HTML report with every section flag set and writes it to a file in
 * the temp folder. The Load handler later navigates the browser to that same path,
 * so the file must exist before the form loads.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.Samples.Security.SSPI.Sample.ControlPanel.Server
{
	/// <summary>
	/// Summary description for ViewTokenForm.
	/// </summary>
	public class ViewTokenForm : System.Windows.Forms.Form
	{
		private AxSHDocVw.AxWebBrowser webToken;
		private System.Windows.Forms.Button btnClose;
	
		/// <summary>
		/// Each member is a separate bit, so sections are OR-ed into one mask that is cast to uint
		/// for TokenDump.
		/// </summary>
		private enum TOKDUMP_OPTIONS : int
			{
				TDO_PRINCIPAL   = 0x00000001,
				TDO_GROUPS      = 0x00000002,
				TDO_PRIVILEGES  = 0x00000004,
				TDO_DEF_OWNER   = 0x00000010,
				TDO_DEF_PRIGROUP= 0x00000020,
				TDO_DEF_DACL    = 0x00000040,
				TDO_TOKEN_DACL  = 0x00000100,    
 
				TDO_ALL = TDO_PRINCIPAL   | 
				TDO_GROUPS      |
				TDO_PRIVILEGES  |
				TDO_DEF_OWNER   | 
				TDO_DEF_PRIGROUP|
				TDO_DEF_DACL    |
				TDO_TOKEN_DACL
			}
		    
		    
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// The token report, written by the constructor and shown by ViewTokenForm_Load; the
		/// user's temp folder is writable without administrator rights.
		/// </summary>
		private static readonly string TokenFile = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "temp.html");

		public ViewTokenForm(int tokenHandle)
		{
			InitializeComponent();

            TokDumpSrvLib.ITokDump tok = new TokDumpSrvLib.TokDumpClass();
		    string report = tok.TokenDump((uint) TOKDUMP_OPTIONS.TDO_ALL); 
            System.IO.StreamWriter writer = new System.IO.StreamWriter( TokenFile );
			writer.Write(report);
			writer.Close();
				
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
	

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ViewTokenForm));
			this.btnClose = new System.Windows.Forms.Button();
			this.webToken = new AxSHDocVw.AxWebBrowser();
			((System.ComponentModel.ISupportInitialize)(this.webToken)).BeginInit();
			this.SuspendLayout();
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(480, 336);
			this.btnClose.Name = "btnClose";
			this.btnClose.TabIndex = 0;
			this.btnClose.Text = "Close";
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// webToken
			// 
			this.webToken.Enabled = true;
			this.webToken.Location = new System.Drawing.Point(8, 8);
			this.webToken.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("webToken.OcxState")));
			this.webToken.Size = new System.Drawing.Size(544, 320);
			this.webToken.TabIndex = 1;
			// 
			// ViewTokenForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(560, 365);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.webToken,
																		  this.btnClose});
			this.Name = "ViewTokenForm";
			this.Text = "View Token";
			this.Load += new System.EventHandler(this.ViewTokenForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.webToken)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void ViewTokenForm_Load(object sender, System.EventArgs e)
		{
			// Navigate takes its optional arguments by ref as objects, so zero and empty strings
			// are passed as placeholders.
			Object navflags = 0, navTargetF = "", postd = "", hdrs = "";
			
			webToken.Navigate(TokenFile, ref navflags, ref navTargetF, ref postd, ref hdrs); 
		}

		private void btnClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}
	}
}
