/*
 * Runs a two-step dialog that builds an [EMAIL=address]title[/EMAIL] tag. The first OK click keeps
 * the typed title in puffer, clears the box and asks for the address. The second OK builds the tag
 * into Text_str, which callers read through Link, and closes the dialog. Eingabe records which
 * step is active.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GUI.Forms
{
	/// <summary>
	/// Summary description for EMail_form.
	/// </summary>
	public class EMail_form : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label Überschrift_lab;
		private System.Windows.Forms.Button OK_but;
		private System.Windows.Forms.Button Abbrechen_but;
		private System.Windows.Forms.TextBox Text_txt;
		string Text_str;
		string puffer="";
		bool Eingabe=false;

		public EMail_form()
		{
			InitializeComponent();
		}

		#region Vom Windows Form-Designer generierter Code
	
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.Text_txt = new System.Windows.Forms.TextBox();
			this.Abbrechen_but = new System.Windows.Forms.Button();
			this.OK_but = new System.Windows.Forms.Button();
			this.Überschrift_lab = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// Text_txt
			// 
			this.Text_txt.Location = new System.Drawing.Point(72, 48);
			this.Text_txt.Name = "Text_txt";
			this.Text_txt.Size = new System.Drawing.Size(376, 20);
			this.Text_txt.TabIndex = 5;
			this.Text_txt.Text = "";
			// 
			// Abbrechen_but
			// 
			this.Abbrechen_but.Location = new System.Drawing.Point(272, 80);
			this.Abbrechen_but.Name = "Abbrechen_but";
			this.Abbrechen_but.TabIndex = 7;
			this.Abbrechen_but.Text = "Abbrechen";
			this.Abbrechen_but.Click += new System.EventHandler(this.Abbrechen_butClick);
			// 
			// OK_but
			// 
			this.OK_but.Location = new System.Drawing.Point(112, 80);
			this.OK_but.Name = "OK_but";
			this.OK_but.TabIndex = 6;
			this.OK_but.Text = "OK";
			this.OK_but.Click += new System.EventHandler(this.OK_butClick);
			// 
			// Überschrift_lab
			// 
			this.Überschrift_lab.Location = new System.Drawing.Point(72, 16);
			this.Überschrift_lab.Name = "Überschrift_lab";
			this.Überschrift_lab.Size = new System.Drawing.Size(376, 23);
			this.Überschrift_lab.TabIndex = 4;
			this.Überschrift_lab.Text = "Geben sie Den Link Titel ein";
			// 
			// EMail_form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(494, 118);
			this.Controls.Add(this.Abbrechen_but);
			this.Controls.Add(this.OK_but);
			this.Controls.Add(this.Text_txt);
			this.Controls.Add(this.Überschrift_lab);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "EMail_form";
			this.Text = "EMail";
			this.ResumeLayout(false);

		}
		#endregion

		public string Link
		{
			// Holds the finished [EMAIL] tag after OK, or an empty string after Abbrechen; null if
			// the form is closed any other way.
			get{return Text_str;}
			set{Text_str=value;}
		}

		private void Abbrechen_butClick(object sender, System.EventArgs e)
		{
			Text_str="";
			this.DialogResult=DialogResult.Cancel;
		}

		private void OK_butClick(object sender, System.EventArgs e)
		{
			if(Eingabe)
			{
				// Title "Home" followed by address "x" gives "[EMAIL=x]Home[/EMAIL]".
				Text_str ="[EMAIL="+Text_txt.Text+"]"+puffer+"[/EMAIL]";
				this.DialogResult=DialogResult.OK;
			}
			else
			{
				// The title is moved aside because the same text box is reused for the address.
				puffer=Text_txt.Text;
				Text_txt.Text="";
				Überschrift_lab.Text="Bitte E-Mail Addresse eingeben";
				Eingabe=true;
			}
		}
	}
}
