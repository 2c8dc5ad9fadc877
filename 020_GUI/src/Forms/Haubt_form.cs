/*
 * Shows a topic tree on the left, a thread list across the top and an embedded web browser below
 * it. Picking a topic stores the trimmed node text in Thema and fills the list through Treadak,
 * which loads each post by index from Logik.Daten.Verwalten. Picking a row runs Treadwählen: it
 * clears the post's Gelsesen flag, saves the post back under the same index and opens its saved
 * HTML page in the browser. Thema and Nummer_int are shared between the handlers: Thema must be
 * set before the list is filled, and Nummer_int keeps the number of the last shown post for the
 * reply dialog. A one-shot five-second timer reloads the list after a selection so the read column
 * catches up.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using AxSHDocVw;
using Logik;
using Logik.Daten;

namespace GUI.Forms
{
	public class Haubt_form : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.MenuItem Antworten_men;
		private System.Windows.Forms.MenuItem menuItem1;
	
		/// <summary>
		/// Runs Timer1Tick once, 5000 ms after the last list selection; the tick switches it off
		/// again and Treads_listSelectedIndexChanged re-arms it.
		/// </summary>
		private System.Windows.Forms.Timer timer1;
		private System.Windows.Forms.MenuItem menuItem3;
		private System.Windows.Forms.MenuItem menuItem2;
		private System.Windows.Forms.MenuItem menuItem7;
		private System.Windows.Forms.MenuItem menuItem6;
		private System.Windows.Forms.MenuItem menuItem4;
		private System.Windows.Forms.TreeView Themen_tree;
		private System.Windows.Forms.Panel panel3;
		private System.Windows.Forms.MenuItem menuItem9;
		private System.Windows.Forms.MenuItem menuItem8;
		/// <summary>
		/// Shows the saved HTML page of the chosen post; its address bar is switched on in
		/// Haubt_formLoad.
		/// </summary>
		private AxSHDocVw.AxWebBrowser axWebBrowser1;
		/// <summary>
		/// Row i stands for post i of the current Thema as Beitrag_Laden numbers them, so a
		/// selected row index is used directly as the post index.
		/// </summary>
		private System.Windows.Forms.ListView Treads_list;
		private System.Windows.Forms.MainMenu mainMenu1;
		private System.Windows.Forms.Panel panel2;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.MenuItem menuItem10;
		private System.Windows.Forms.MenuItem menuItem11;
		/// <summary>
		/// Topic key of the tree node last selected, trimmed; empty until a node is picked, and
		/// used both to query Logik.Daten.Verwalten and as the folder name of the post pages.
		/// </summary>
		string Thema = "";
		/// <summary>
		/// Number cut from the Link of the post last shown by Treadwählen and handed to the reply
		/// dialog; stays 0 until a post has been shown.
		/// </summary>
		int Nummer_int = 0;

		public Haubt_form()
		{
			InitializeComponent();
		}

		#region Windows Forms Designer generated code
		/// <summary>
		/// This method is required for Windows Forms designer support.
		/// Do not change the method contents inside the source code editor. The Forms designer might
		/// not be able to load this method if it was changed manually.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Haubt_form));
			this.menuItem11 = new System.Windows.Forms.MenuItem();
			this.menuItem10 = new System.Windows.Forms.MenuItem();
			this.panel1 = new System.Windows.Forms.Panel();
			this.panel2 = new System.Windows.Forms.Panel();
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.Treads_list = new System.Windows.Forms.ListView();
			this.axWebBrowser1 = new AxSHDocVw.AxWebBrowser();
			this.menuItem8 = new System.Windows.Forms.MenuItem();
			this.menuItem9 = new System.Windows.Forms.MenuItem();
			this.panel3 = new System.Windows.Forms.Panel();
			this.Themen_tree = new System.Windows.Forms.TreeView();
			this.menuItem4 = new System.Windows.Forms.MenuItem();
			this.menuItem6 = new System.Windows.Forms.MenuItem();
			this.menuItem7 = new System.Windows.Forms.MenuItem();
			this.menuItem2 = new System.Windows.Forms.MenuItem();
			this.menuItem3 = new System.Windows.Forms.MenuItem();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.menuItem1 = new System.Windows.Forms.MenuItem();
			this.Antworten_men = new System.Windows.Forms.MenuItem();
			this.panel1.SuspendLayout();
			this.panel2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.axWebBrowser1)).BeginInit();
			this.panel3.SuspendLayout();
			this.SuspendLayout();
			// 
			// menuItem11
			// 
			this.menuItem11.Index = 0;
			this.menuItem11.Text = "Info";
			this.menuItem11.Click += new System.EventHandler(this.MenuItem5Click);
			// 
			// menuItem10
			// 
			this.menuItem10.Index = 3;
			this.menuItem10.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					   this.menuItem11});
			this.menuItem10.Text = "Hilfe";
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.Themen_tree);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
			this.panel1.Location = new System.Drawing.Point(0, 0);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(100, 473);
			this.panel1.TabIndex = 3;
			// 
			// panel2
			// 
			this.panel2.Controls.Add(this.Treads_list);
			this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
			this.panel2.Location = new System.Drawing.Point(100, 0);
			this.panel2.Name = "panel2";
			this.panel2.Size = new System.Drawing.Size(592, 100);
			this.panel2.TabIndex = 4;
			// 
			// mainMenu1
			// 
			this.mainMenu1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuItem1,
																					  this.menuItem3,
																					  this.menuItem4,
																					  this.menuItem10});
			// 
			// Treads_list
			// 
			this.Treads_list.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Treads_list.FullRowSelect = true;
			this.Treads_list.GridLines = true;
			this.Treads_list.Location = new System.Drawing.Point(0, 0);
			this.Treads_list.MultiSelect = false;
			this.Treads_list.Name = "Treads_list";
			this.Treads_list.Size = new System.Drawing.Size(600, 100);
			this.Treads_list.TabIndex = 1;
			this.Treads_list.View = System.Windows.Forms.View.Details;
			this.Treads_list.KeyDown += new System.Windows.Forms.KeyEventHandler(this.Treads_listKeyDown);
			this.Treads_list.DoubleClick += new System.EventHandler(this.Treads_listDoubleClick);
			this.Treads_list.SelectedIndexChanged += new System.EventHandler(this.Treads_listSelectedIndexChanged);
			// 
			// axWebBrowser1
			// 
			this.axWebBrowser1.ContainingControl = this;
			this.axWebBrowser1.Enabled = true;
			this.axWebBrowser1.Location = new System.Drawing.Point(0, 0);
			this.axWebBrowser1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axWebBrowser1.OcxState")));
			this.axWebBrowser1.Size = new System.Drawing.Size(590, 340);
			this.axWebBrowser1.TabIndex = 2;
			// 
			// menuItem8
			// 
			this.menuItem8.Index = -1;
			this.menuItem8.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuItem9});
			this.menuItem8.Text = "Hilfe";
			// 
			// menuItem9
			// 
			this.menuItem9.Index = 0;
			this.menuItem9.Text = "Info";
			this.menuItem9.Click += new System.EventHandler(this.MenuItem5Click);
			// 
			// panel3
			// 
			this.panel3.Controls.Add(this.axWebBrowser1);
			this.panel3.Location = new System.Drawing.Point(100, 100);
			this.panel3.Name = "panel3";
			this.panel3.Size = new System.Drawing.Size(600, 373);
			this.panel3.TabIndex = 5;
			// 
			// Themen_tree
			// 
			this.Themen_tree.ImageIndex = -1;
			this.Themen_tree.Location = new System.Drawing.Point(0, 0);
			this.Themen_tree.Name = "Themen_tree";
			this.Themen_tree.SelectedImageIndex = -1;
			this.Themen_tree.Size = new System.Drawing.Size(100, 500);
			this.Themen_tree.TabIndex = 0;
			this.Themen_tree.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.Themen_treeAfterSelect);
			// 
			// menuItem4
			// 
			this.menuItem4.Index = 2;
			this.menuItem4.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.Antworten_men});
			this.menuItem4.Text = "Thread";
			// 
			// menuItem6
			// 
			this.menuItem6.Index = 0;
			this.menuItem6.Text = "Einstellugen";
			this.menuItem6.Click += new System.EventHandler(this.MenuItem6Click);
			// 
			// menuItem7
			// 
			this.menuItem7.Index = 1;
			this.menuItem7.Text = "Abrufen";
			this.menuItem7.Click += new System.EventHandler(this.MenuItem7Click);
			// 
			// menuItem2
			// 
			this.menuItem2.Index = 0;
			this.menuItem2.Text = "Beenden";
			this.menuItem2.Click += new System.EventHandler(this.MenuItem2Click);
			// 
			// menuItem3
			// 
			this.menuItem3.Index = 1;
			this.menuItem3.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuItem6,
																					  this.menuItem7});
			this.menuItem3.Text = "Optionen";
			// 
			// timer1
			// 
			this.timer1.Interval = 5000;
			this.timer1.Tick += new System.EventHandler(this.Timer1Tick);
			// 
			// menuItem1
			// 
			this.menuItem1.Index = 0;
			this.menuItem1.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
																					  this.menuItem2});
			this.menuItem1.Text = "Datei";
			// 
			// Antworten_men
			// 
			this.Antworten_men.Index = 0;
			this.Antworten_men.Text = "Antworten";
			this.Antworten_men.Click += new System.EventHandler(this.Antworten_menClick);
			// 
			// Haubt_form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 14);
			this.ClientSize = new System.Drawing.Size(692, 473);
			this.Controls.Add(this.panel3);
			this.Controls.Add(this.panel2);
			this.Controls.Add(this.panel1);
			this.Cursor = System.Windows.Forms.Cursors.Default;
			this.Menu = this.mainMenu1;
			this.MinimumSize = new System.Drawing.Size(350, 300);
			this.Name = "Haubt_form";
			this.Text = "Torlenix Offline Reader";
			this.Resize += new System.EventHandler(this.Haubt_formResize);
			this.Closing += new System.ComponentModel.CancelEventHandler(this.Haubt_formClosing);
			this.Load += new System.EventHandler(this.Haubt_formLoad);
			this.panel1.ResumeLayout(false);
			this.panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.axWebBrowser1)).EndInit();
			this.panel3.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
		private void Haubt_formLoad(object sender, System.EventArgs e)
		{
			
			this.axWebBrowser1.AddressBar=true;
			
			// Settings are loaded here, when the form loads, before the user can pick any topic or
			// post.
			Logik.Einstellungen.Verwalten.laden();

			// Node texts become folder and file names in Treadak and Treadwählen, with the trailing
			// spaces of some of them trimmed.
			this.Themen_tree.Nodes.AddRange(new System.Windows.Forms.TreeNode[] {
																					new System.Windows.Forms.TreeNode("Internes", new System.Windows.Forms.TreeNode[] {
																																												new System.Windows.Forms.TreeNode("Ankündigungen"),
																																												new System.Windows.Forms.TreeNode("Wünsche und Kritik ")}),
																					new System.Windows.Forms.TreeNode("Entwicklung    ", new System.Windows.Forms.TreeNode[] {
																																													  new System.Windows.Forms.TreeNode("C#"),
																																													  new System.Windows.Forms.TreeNode("Windows Forms "),
																																													  new System.Windows.Forms.TreeNode("ASP.NET"),
																																													  new System.Windows.Forms.TreeNode("ADO.NET"),
																																													  new System.Windows.Forms.TreeNode("DirectX"),
																																													  new System.Windows.Forms.TreeNode("Sicherheit"),
																																													  new System.Windows.Forms.TreeNode("Enterprise-Entwicklung ")}),
																					new System.Windows.Forms.TreeNode("Programme", new System.Windows.Forms.TreeNode[] {
																																											new System.Windows.Forms.TreeNode("Integrierte Entwicklungsumgebungen "),
																																											new System.Windows.Forms.TreeNode("Frameworks "),
																																											new System.Windows.Forms.TreeNode("Webserver "),
																																											new System.Windows.Forms.TreeNode("Werkzeuge ")}),
																					new System.Windows.Forms.TreeNode("Knowledge Base", new System.Windows.Forms.TreeNode[] {
																																												new System.Windows.Forms.TreeNode("FAQ"),
																																												new System.Windows.Forms.TreeNode("Artikel ")}),
																					new System.Windows.Forms.TreeNode("Gemeinschaft", new System.Windows.Forms.TreeNode[] {
																																											 new System.Windows.Forms.TreeNode("Projekte "),
																																											 new System.Windows.Forms.TreeNode("Sonstiges "),
																																											 new System.Windows.Forms.TreeNode(".NET Komponentensammlung ")})});

			// Splits the form by its outer size: the tree gets a seventh of the width, the list
			// gets the top fifth of the height to its right, and the browser gets the rest. For
			// 700 by 500 this gives a 100-wide tree, a 600 by 100 list at x 100 and a 600 by 400
			// browser at (100, 100); integer division leaves a few pixels over, e.g. 692 / 7 = 98
			// and 98 * 6 = 588.
			this.panel1.Location= new Point(0,0) ;
			this.panel1.Height = this.Height;
			this.panel1.Width = this.Width/7;
			this.Themen_tree.Size =  this.panel1.Size;
			
			this.panel2.Location= new Point(this.Width/7,0) ;
			this.panel2.Height = this.Height/5;
			this.panel2.Width = ((this.Width/7)*6);
			this.Treads_list.Size =  this.panel2.Size;

			this.panel3.Location= new Point(this.Width/7,this.Height/5) ;
			this.panel3.Width = ((this.Width/7)*6);
			this.panel3.Height = ((this.Height/5)*4);
			this.axWebBrowser1.Size =  this.panel3.Size;
    
			

		}

		private void Haubt_formResize(object sender, System.EventArgs e)
		{
		
			
				
			// The list gets its columns only here, rebuilt on each resize so their widths follow
			// the form: Titel two sevenths, Autor one seventh, Gelesen one fourteenth of the
			// width, e.g. 200, 100 and 50 at width 700.
			this.Treads_list.Columns.Clear();
			
			this.Treads_list.Columns.Add("Titel",this.Width/7*2,HorizontalAlignment.Center);
			this.Treads_list.Columns.Add("Autor",this.Width/7,HorizontalAlignment.Center);
			this.Treads_list.Columns.Add("Gelesen",this.Width/14,HorizontalAlignment.Center);
				
			// Same split as in Haubt_formLoad, so both places must be changed together.
			this.panel1.Location= new Point(0,0) ;
			this.panel1.Height = this.Height;
			this.panel1.Width = this.Width/7;
			this.Themen_tree.Size =  this.panel1.Size;
			
			this.panel2.Location= new Point(this.Width/7,0) ;
			this.panel2.Height = this.Height/5;
			this.panel2.Width = ((this.Width/7)*6);
			this.Treads_list.Size =  this.panel2.Size;

			this.panel3.Location= new Point(this.Width/7,(this.Height/5)) ;
			this.panel3.Width = ((this.Width/7)*6);
			this.panel3.Height = ((this.Height/5)*4);
			this.axWebBrowser1.Size =  this.panel3.Size;
    
			
		}

		private void Treads_listSelectedIndexChanged(object sender, System.EventArgs e)
		{

			
			// An event that leaves no row selected opens nothing.
			if(this.Treads_list.SelectedIndices.Count>0)
			{
				// Switching the timer off and on again restarts its 5000 ms count, so while moving
				// through rows with the arrow keys the list is reloaded only 5 s after the last
				// move.
				this.timer1.Enabled=false;
				this.Treadwählen();
				this.timer1.Enabled=true;
			}	

		}

		private void Themen_treeAfterSelect(object sender, System.Windows.Forms.TreeViewEventArgs e)
		{
			// The node text, trailing spaces trimmed, is used as the topic key, so parent nodes such as
			// "Internes" are queried as well.
			this.Thema=this.Themen_tree.SelectedNode.Text.Trim();
			// Refills the list for the new topic; the old rows are cleared first even if the topic
			// has no posts.
			Treadak();
		
			
		}

		private void Treads_listKeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			
			// Enter shows the selected post again; unlike a selection change it leaves the timer
			// as it is.
			if(e.KeyCode==Keys.Enter)
			{
				Treadwählen();
			}
		}
		private void Treadak()
		{
			this.Treads_list.Items.Clear();
			Logik.Daten.Beitrag puffer;
			// count is read once from Anzahl for the current Thema, then posts 0 to count - 1 are
			// loaded in order, so row order equals post index order; with count 0 the list stays
			// empty.
			for(int count=Logik.Daten.Verwalten.Anzahl(this.Thema),zähl = 0 ; zähl<count; zähl++)
			{
				System.Windows.Forms.ListViewItem puffer_list = new System.Windows.Forms.ListViewItem();
				puffer = Logik.Daten.Verwalten.Beitrag_Laden(this.Thema,zähl);
				puffer_list.Text = puffer.Titel;
				puffer_list.SubItems.Add(puffer.Autor);
				// A true Gelsesen flag shows as "Nein" in bold and false as "Ja" in regular type;
				// Treadwählen sets the flag to false when a post is opened, which turns its row to
				// "Ja" on the next reload.
				if(puffer.Gelsesen==true)
				{
					puffer_list.SubItems.Add("Nein");
					puffer_list.Font= new Font("Tahoma",8.25f,System.Drawing.FontStyle.Bold,System.Drawing.GraphicsUnit.Point,((System.Byte)(0)));
				}
				else
				{
					puffer_list.SubItems.Add("Ja");
					puffer_list.Font= new Font("Tahoma",8.25f);
				}
				this.Treads_list.Items.Add(puffer_list);

			}

		}

		private void Treadwählen()
		{									 
			int verweis=0;
			// Returning here is required, because the scan below stops only when it finds a
			// selected index.
			if(this.Treads_list.SelectedIndices.Count==0)
			{
				return;
			}
			// Finds the selected row; MultiSelect is off, so there is only one, and its index is
			// the post index.
			for (;!(this.Treads_list.SelectedIndices.Contains(verweis));verweis++)
			{
				
			}
				

			Beitrag Beitrag1 =Logik.Daten.Verwalten.Beitrag_Laden(this.Thema,verweis);
			// The flag is cleared before saving, so the post shows as "Ja" once the list is
			// reloaded.
			Beitrag1.Gelsesen=false;
			// Takes the four characters starting 16 from the end of Link, e.g. Substring(24, 4)
			// for a 40-character link; a link shorter than 16 characters or non-digits there throw
			// here, outside the try below.
			this.Nummer_int = Convert.ToInt32(Beitrag1.Link.Substring(Beitrag1.Link.Length-16,4)); //findet die Nummer im Link damit bei einem 
																								   //Response die ID des Threads mitgliefert werden kann
			Logik.Daten.Verwalten.Beitrag_Speichern(Beitrag1,verweis);

			// Type.Missing fills the optional COM arguments of Navigate.
			object Leer = System.Type.Missing;
			string pfad,Fehler_string;
			
			try
			{
				// The path joins the topic text exactly as shown in the tree, trailing spaces
				// trimmed.
				pfad = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
					+"/Torlenix/" + this.Thema+"/"+Beitrag1.Link.Substring(Beitrag1.Link.Length-16,4)+".html";
				this.axWebBrowser1.Navigate(pfad,ref Leer,ref Leer,ref Leer,ref Leer);
			
			}
			catch (Exception Fehler)
			{
				// A failed navigation is only reported; the post has already been saved with its
				// flag cleared.
				Fehler_string = Fehler.Message;
				System.Windows.Forms.MessageBox.Show(Fehler_string); 
			
			}
			this.Treads_list.Focus(); //sorgt dafür das man gleich mit den Pfeil tasten was ändern kann
			

		}

		private void Treads_listDoubleClick(object sender, System.EventArgs e)
		{
			Treadwählen();
			// Reloads at once so the read column updates without waiting for the timer; the reload
			// also removes the selection.
			Treadak();
		}

		private void Treads_listColumnClick(object sender, System.Windows.Forms.ColumnClickEventArgs e)
		{
			
		}

		private void MenuItem2Click(object sender, System.EventArgs e)
		{
			// Closing the form raises Haubt_formClosing, which ends the message loop.
			this.Close();		
		}

		private void Haubt_formClosing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// Ends the whole message loop rather than just this form; Exit would close this form
			// again and so run this handler without end.
			Application.ExitThread();
		}

		private void MenuItem7Click(object sender, System.EventArgs e)
		{
			try
			{
				// Fetched posts appear only when Treadak runs again, after a topic is picked or
				// the timer fires.
				Logik.Daten.Verwalten.Themen_laden();
			
			
			}
			catch(Exception Fehler)
			{
				// The connection error is told apart by its full localized message text, a missing
				// data folder by its type; any other error is shown with its own message.
				if(Fehler.Message == "Die zugrundeliegende Verbindung wurde geschlossen: Der Remotename konnte nicht aufgelöst werden.")
				{
					MessageBox.Show("Es konnte keine verbindung gefunden  werden bitte stellen sie die verbindung her " +
						"und versuchen sie es erneut", "Fehler",MessageBoxButtons.OK,MessageBoxIcon.Stop,MessageBoxDefaultButton.Button1);
				}
				else if(Fehler is System.IO.DirectoryNotFoundException)	
				{
					MessageBox.Show("Bitte Stellen sie im Einstellungsdialog die Foren ein die sie gern Beziehen würden",
						"Bitte Einstellung Tätigen",MessageBoxButtons.OK,MessageBoxIcon.Information,MessageBoxDefaultButton.Button1);	
				}
				else
				{
					MessageBox.Show(Fehler.Message, "Fehler",MessageBoxButtons.OK,MessageBoxIcon.Stop,MessageBoxDefaultButton.Button1);
				}
				
			}

		}

		private void MenuItem6Click(object sender, System.EventArgs e)
		{
			Verwalten.Einstellungen_show();
			
		}

		private void MenuItem5Click(object sender, System.EventArgs e)
		{
			// Both Info menu items, menuItem11 and menuItem9, use this handler.
			Verwalten.Info_showdialog();
		}

		private void Antworten_menClick(object sender, System.EventArgs e)
		{
			 
			// Passes the number of the post last shown, or 0 if none has been shown yet.
			Verwalten.NBeitrag_showdialog(this.Nummer_int);
			
		}

		private void Splitter1SplitterMoved(object sender, System.Windows.Forms.SplitterEventArgs e)
		{
			
			this.panel1.Width=0;
			this.Refresh();
		}

		private void Splitter1SplitterMoving(object sender, System.Windows.Forms.SplitterEventArgs e)
		{
			
		}

		private void Splitter1Click(object sender, System.EventArgs e)
		{
		
			
		}

		private void Treads_listClick(object sender, System.EventArgs e)
		{
			
		}

		private void Timer1Tick(object sender, System.EventArgs e)
		{
			// Reloads the list for the current Thema and then switches the timer off, so each
			// selection triggers one reload.
			Treadak();
			this.timer1.Enabled=false;
		}
	}	
}
