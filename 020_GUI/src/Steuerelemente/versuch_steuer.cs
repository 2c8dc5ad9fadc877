/*
 * Turns a thread link into a page file name and opens every saved copy of that page found in a
 * fixed set of topic folders. The owner sets Link, and the heading through Überschrifft. A click
 * on the label cuts the file name from Link and checks each folder in turn, starting Internet
 * Explorer for every file that exists. Any exception during the click is swallowed, so a failure
 * ends the click without a message.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Logik;
namespace GUI.Steuerelemente
{
	/// <summary>
	/// User control showing a heading label and a check box; clicking looks for the linked thread
	/// page under the Torlenix folder in the user's documents.
	/// </summary>
	public class versuch_steuer : System.Windows.Forms.UserControl
	{
		private System.Windows.Forms.CheckBox checkBox1;
		private System.Windows.Forms.Label Text_lab;
		/// <summary>
		/// Documents folder, read once when the control is created; every searched path starts with
		/// it.
		/// </summary>
		string puffer2 = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);	
		/// <summary>
		/// Empty until the owner sets it; with an empty link a click opens nothing.
		/// </summary>
		string Link_str = "";
		string Thema_str = "";
		/// <summary>
		/// File name built from Link on each click and kept between clicks.
		/// </summary>
		string Datei = "";
	
		

		public versuch_steuer()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}
		

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.Text_lab = new System.Windows.Forms.Label();
			this.checkBox1 = new System.Windows.Forms.CheckBox();
			this.SuspendLayout();
			// 
			// Text_lab
			// 
			this.Text_lab.Location = new System.Drawing.Point(42, 108);
			this.Text_lab.Name = "Text_lab";
			this.Text_lab.Size = new System.Drawing.Size(250, 50);
			this.Text_lab.TabIndex = 2;
			this.Text_lab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.Text_lab.Click += new System.EventHandler(this.Text_labClick);
			// 
			// checkBox1
			// 
			this.checkBox1.Location = new System.Drawing.Point(0, 124);
			this.checkBox1.Name = "checkBox1";
			this.checkBox1.Size = new System.Drawing.Size(16, 24);
			this.checkBox1.TabIndex = 3;
			this.checkBox1.Text = "checkBox1";
			// 
			// versuch_steuer
			// 
			this.Controls.Add(this.checkBox1);
			
			this.Controls.Add(this.Text_lab);
			this.Name = "versuch_steuer";
			this.Size = new System.Drawing.Size(292, 266);
			this.ResumeLayout(false);

		}
		#endregion

		public string Überschrifft
		{
			get
			{
				return this.Text_lab.Text;
			}
			set
			{
				this.Text_lab.Text=value;
			}
		}
		/// <summary>
		/// Must hold at least 16 characters for a click to open anything, see Text_labClick.
		/// </summary>
		public string Link   //Link zur datei des Parents
		{
			get
			{
				return this.Link_str;
			}
			set
			{
				this.Link_str = value;
			}
		}
		public string Thema   //Verweis zu einem Thema 
		{
			get
			{
				return this.Thema_str;
			}
			set
			{
				this.Thema_str = value;
			}
		}

	
		private void Text_labClick(object sender, System.EventArgs e)
		{
			try
			{
				
			// Same rule as in Haubt_form.Treadwählen: four characters starting 16 from the end,
			// e.g. a 30-character link gives Substring(14, 4) plus ".html". Shorter links,
			// including an empty one, throw here and the empty catch ends the click, so the check
			// below never sees an empty Link.
			Datei = this.Link.Substring(Link.Length-16,4)+".html";
			if(Link_str!="")
			{
				string pfad;
				
				// Only these sixteen folders are searched, in this order; a match does not stop
				// the search, so a file present in several folders opens once per folder.
				pfad = puffer2+"\\Torlenix\\Ankündigungen\\"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								// Opens the file in a separate Internet Explorer process; if
								// starting it fails, the catch below also skips every later
								// folder.
								System.Diagnostics.Process.Start("iexplore.exe", pfad);
							}
					
				// Folder names match the trimmed topic names that Haubt_form uses to build its
				// page paths.
				pfad = puffer2+"//Torlenix//Wünsche und Kritik//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				pfad =  puffer2+"//Torlenix//C#//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				pfad =  puffer2+"//Torlenix//Windows Forms//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				pfad =  puffer2+"//Torlenix//ASP.NET//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				    pfad =  puffer2+"//Torlenix//ADO.NET//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				    pfad =  puffer2+"//Torlenix//Sonstiges//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
		        	pfad =  puffer2+"//Torlenix//Projekte//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				    pfad =  puffer2+"//Torlenix//.NET Komponentensammlung//"+ Datei;
					        if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				    pfad =  puffer2+"//Torlenix//DirectX//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				     pfad =  puffer2+"//Torlenix//Integrierte Entwicklungsumgebungen//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				     pfad =  puffer2+"//Torlenix//Frameworks//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				    pfad =  puffer2+"//Torlenix//Enterprise-Entwicklung//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				    pfad =  puffer2+"//Torlenix//Sicherheit//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
				    pfad =  puffer2+"//Torlenix//Webserver//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
					pfad =  puffer2+"//Torlenix//Werkzeuge//"+ Datei;
							if(System.IO.File.Exists(pfad))
							{
								System.Diagnostics.Process.Start("iexplore.exe", pfad);   
					
							}
			}
		}
			catch
			{}
			
		}
		
	}
}
