/*
 * Shows a static about box made of fixed labels and an OK button that closes it.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GUI.Forms
{
	/// <summary>
	/// Beschreibung für Info_form.
	/// </summary>
	public class Info_form : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label Version;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button OK_but;
		private System.Windows.Forms.Label Beschreibung_lab;
		private System.Windows.Forms.Label Beschreibung_besch;

		

		public Info_form()
		{
			InitializeComponent();

		}

		
		#region Vom Windows Form Designer generierter Code
		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung. 
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			this.Beschreibung_besch = new System.Windows.Forms.Label();
			this.Beschreibung_lab = new System.Windows.Forms.Label();
			this.OK_but = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.Version = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// Beschreibung_besch
			// 
			this.Beschreibung_besch.Location = new System.Drawing.Point(20, 150);
			this.Beschreibung_besch.Name = "Beschreibung_besch";
			this.Beschreibung_besch.Size = new System.Drawing.Size(230, 70);
			this.Beschreibung_besch.TabIndex = 3;
			this.Beschreibung_besch.Text = "1.5 Beta des Torlenix Offline readers ";
			// 
			// Beschreibung_lab
			// 
			this.Beschreibung_lab.Location = new System.Drawing.Point(20, 120);
			this.Beschreibung_lab.Name = "Beschreibung_lab";
			this.Beschreibung_lab.Size = new System.Drawing.Size(230, 20);
			this.Beschreibung_lab.TabIndex = 2;
			this.Beschreibung_lab.Text = "Beschreibung";
			// 
			// OK_but
			// 
			this.OK_but.Location = new System.Drawing.Point(96, 232);
			this.OK_but.Name = "OK_but";
			this.OK_but.TabIndex = 0;
			this.OK_but.Text = "OK";
			this.OK_but.Click += new System.EventHandler(this.OK_butClick);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(20, 90);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(230, 23);
			this.label1.TabIndex = 4;
			this.label1.Text = "Entwickler: Max Beispiel";
			// 
			// Version
			// 
			this.Version.Location = new System.Drawing.Point(170, 20);
			this.Version.Name = "Version";
			this.Version.TabIndex = 1;
			this.Version.Text = "Version 0.1";
			// 
			// Info_form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 14);
			this.ClientSize = new System.Drawing.Size(292, 266);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.Beschreibung_besch);
			this.Controls.Add(this.Beschreibung_lab);
			this.Controls.Add(this.Version);
			this.Controls.Add(this.OK_but);
			this.Name = "Info_form";
			this.Text = "Info";
			this.ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Close ends the form; when it is shown with ShowDialog the caller receives
		/// DialogResult.Cancel, because no result is set here.
		/// </summary>
		private void OK_butClick(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void Button1Click(object sender, System.EventArgs e)
		{
		
		}
	}
}
