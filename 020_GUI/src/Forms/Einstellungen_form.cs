/*
 * Settings dialog that edits the user name, password and forum selection stored through
 * Logik.Einstellungen.Verwalten. Load reads the stored settings into the controls, writing
 * defaults first if reading throws. The list on the left switches between the user-data panel and
 * the forum checklist. OK copies the controls into Einst, saves it and closes, while Abbrechen
 * closes without saving.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Logik.Einstellungen;

namespace GUI.Forms
{
	/// <summary>
	/// Beschreibung für Einstellungen_form.
	/// </summary>
	public class Einstellungen_form : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Button button1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label Überschrifft_lab;
		private System.Windows.Forms.TextBox Passwort_txt;
		private System.Windows.Forms.CheckedListBox Down_wahl;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Panel panel2;
		private System.Windows.Forms.TextBox Name_txt;
		private System.Windows.Forms.Button OK_but;
		private System.Windows.Forms.ListBox Auswahl_list;
		/// <summary>
		/// A fresh settings object that is filled only on OK; its Foren length also bounds the loop
		/// in Load, so daten.Foren and Down_wahl need at least that many entries.
		/// </summary>
		Logik.Einstellungen.Einstellung Einst;

		public Einstellungen_form()
		{
			InitializeComponent();
			Einst=new Logik.Einstellungen.Einstellung();

		}

		
		#region Vom Windows Form Designer generierter Code
		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung. 
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			this.Auswahl_list = new System.Windows.Forms.ListBox();
			this.OK_but = new System.Windows.Forms.Button();
			this.Name_txt = new System.Windows.Forms.TextBox();
			this.panel2 = new System.Windows.Forms.Panel();
			this.panel1 = new System.Windows.Forms.Panel();
			this.Down_wahl = new System.Windows.Forms.CheckedListBox();
			this.Passwort_txt = new System.Windows.Forms.TextBox();
			this.Überschrifft_lab = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.button1 = new System.Windows.Forms.Button();
			this.label2 = new System.Windows.Forms.Label();
			this.panel2.SuspendLayout();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// Auswahl_list
			// 
			this.Auswahl_list.Items.AddRange(new object[] {
															  "Allgemein",
															  "Themen"});
			this.Auswahl_list.Location = new System.Drawing.Point(10, 40);
			this.Auswahl_list.Name = "Auswahl_list";
			this.Auswahl_list.Size = new System.Drawing.Size(120, 238);
			this.Auswahl_list.TabIndex = 0;
			this.Auswahl_list.SelectedIndexChanged += new System.EventHandler(this.Auswahl_listSelectedIndexChanged);
			// 
			// OK_but
			// 
			this.OK_but.Location = new System.Drawing.Point(150, 320);
			this.OK_but.Name = "OK_but";
			this.OK_but.TabIndex = 3;
			this.OK_but.Text = "OK";
			this.OK_but.Click += new System.EventHandler(this.OK_butClick);
			// 
			// Name_txt
			// 
			this.Name_txt.Location = new System.Drawing.Point(130, 70);
			this.Name_txt.Name = "Name_txt";
			this.Name_txt.TabIndex = 2;
			this.Name_txt.Text = "";
			// 
			// panel2
			// 
			this.panel2.AutoScroll = true;
			this.panel2.Controls.Add(this.Down_wahl);
			this.panel2.Location = new System.Drawing.Point(140, 30);
			this.panel2.Name = "panel2";
			this.panel2.Size = new System.Drawing.Size(320, 270);
			this.panel2.TabIndex = 2;
			this.panel2.Visible = false;
			this.panel2.Enter += new System.EventHandler(this.Panel2Enter);
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.Passwort_txt);
			this.panel1.Controls.Add(this.label2);
			this.panel1.Controls.Add(this.Name_txt);
			this.panel1.Controls.Add(this.label1);
			this.panel1.Controls.Add(this.Überschrifft_lab);
			this.panel1.Location = new System.Drawing.Point(160, 40);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(280, 240);
			this.panel1.TabIndex = 1;
			this.panel1.Visible = false;
			// 
			// Down_wahl
			// 
			this.Down_wahl.Items.AddRange(new object[] {
														   "Ankündigungen",
														   "Wünsche und Kritiken",
														   "C#",
														   "Sicherheit",
														   "WindowsForms",
														   "ASP.NET",
														   "ADO.NET",
														   "DirectX",
														   "Enterprise-Entwicklung",
														   "Integrierte Entwicklungsumgebung",
														   "Frameworks",
														   "Webserver",
														   "Werkzeuge",
														   "Projekte",
														   "Sonstiges",
														   ".NET Komponentensammlung "});
			this.Down_wahl.Location = new System.Drawing.Point(0, 0);
			this.Down_wahl.Name = "Down_wahl";
			this.Down_wahl.Size = new System.Drawing.Size(300, 259);
			this.Down_wahl.TabIndex = 39;
			// 
			// Passwort_txt
			// 
			this.Passwort_txt.Location = new System.Drawing.Point(130, 110);
			this.Passwort_txt.Name = "Passwort_txt";
			this.Passwort_txt.PasswordChar = '#';
			this.Passwort_txt.TabIndex = 4;
			this.Passwort_txt.Text = "";
			// 
			// Überschrifft_lab
			// 
			this.Überschrifft_lab.Location = new System.Drawing.Point(90, 20);
			this.Überschrifft_lab.Name = "Überschrifft_lab";
			this.Überschrifft_lab.TabIndex = 0;
			this.Überschrifft_lab.Text = "Benutzer Daten";
			this.Überschrifft_lab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(20, 70);
			this.label1.Name = "label1";
			this.label1.TabIndex = 1;
			this.label1.Text = "Name:";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// button1
			// 
			this.button1.Location = new System.Drawing.Point(290, 320);
			this.button1.Name = "button1";
			this.button1.TabIndex = 4;
			this.button1.Text = "Abbrechen";
			this.button1.Click += new System.EventHandler(this.Button1Click);
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(20, 110);
			this.label2.Name = "label2";
			this.label2.TabIndex = 3;
			this.label2.Text = "Passwort:";
			this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// 
			// Einstellungen_form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(462, 353);
			this.Controls.Add(this.button1);
			this.Controls.Add(this.OK_but);
			this.Controls.Add(this.panel2);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.Auswahl_list);
			this.Name = "Einstellungen_form";
			this.Text = "Einstellungen";
			this.Load += new System.EventHandler(this.Einstellungen_formLoad);
			this.panel2.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		

		private void Auswahl_listSelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Index 0 shows the user-data panel and 1 shows the forum checklist; with no selection
			// (-1) both panels stay as they are.
			switch(Auswahl_list.SelectedIndex)
			{
				case 0:panel1.Visible=true;
					   panel2.Visible=false;
					break;
                case 1:panel1.Visible=false;
						panel2.Visible=true;
					break;
			}
		}

		private void Button1Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void OK_butClick(object sender, System.EventArgs e)
		{
			// Each Foren slot i becomes true exactly when checklist item i is checked.
			for(int i=0;i<Einst.Foren.Length;i++)
			{
				
				if(Down_wahl.CheckedIndices.Contains(i)==true)
				{Einst.Foren[i]=true;}

				else
				{Einst.Foren[i]=false;}
				
			}
			Einst.Benutzername=Name_txt.Text;
			Einst.Passwort=Passwort_txt.Text;

			Logik.Einstellungen.Verwalten.speichern(Einst);
			this.Close();
		}

		private void Einstellungen_formLoad(object sender, System.EventArgs e)
		{
			Logik.Einstellungen.Einstellung daten;
			try
			{
				daten=Logik.Einstellungen.Verwalten.laden();
			}
			catch
			{
				// If loading throws, default settings are written and read back; a second failure
				// is not caught and escapes Load.
				Logik.Einstellungen.Verwalten.speichern(new Einstellung()); 
				daten=Logik.Einstellungen.Verwalten.laden();
			}
			


			Name_txt.Text=daten.Benutzername;
			Passwort_txt.Text=daten.Passwort;
			for(int i=0;i<Einst.Foren.Length;i++)
			{


				Down_wahl.SetItemChecked(i,daten.Foren[i]);

			}
			Down_wahl.Size=new Size(panel2.Width,Down_wahl.Height);
				
			panel1.Show();
		}

		private void Panel2Enter(object sender, System.EventArgs e)
		{

		}
		
	}
}
