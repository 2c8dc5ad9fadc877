/*
 * Runs a dialog that builds a [list] block step by step. Load asks for the list type. The first OK
 * stores that type in puffer and switches to item entry. Each further OK with text appends
 * "[*]item" and a newline to epuffer. During item entry, an empty OK or Abbrechen calls end(),
 * which writes Text_str and closes with OK. Abbrechen before the type is entered leaves Text_str
 * empty and cancels.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GUI.Forms
{
	/// <summary>
	/// Summary description for Liste_form.
	/// </summary>
	public class Liste_form : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label Überschrift_lab;
		private System.Windows.Forms.Button OK_but;
		private System.Windows.Forms.Button Abbrechen_but;
		private System.Windows.Forms.TextBox Text_txt;
		string Text_str;
		string puffer="";
		string epuffer="";
		bool Eingabe=false;

		public Liste_form()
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
			this.Text_txt.Location = new System.Drawing.Point(72, 56);
			this.Text_txt.Name = "Text_txt";
			this.Text_txt.Size = new System.Drawing.Size(376, 20);
			this.Text_txt.TabIndex = 9;
			this.Text_txt.Text = "";
			// 
			// Abbrechen_but
			// 
			this.Abbrechen_but.Location = new System.Drawing.Point(272, 88);
			this.Abbrechen_but.Name = "Abbrechen_but";
			this.Abbrechen_but.TabIndex = 11;
			this.Abbrechen_but.Text = "Abbrechen";
			this.Abbrechen_but.Click += new System.EventHandler(this.Abbrechen_butClick);
			// 
			// OK_but
			// 
			this.OK_but.Location = new System.Drawing.Point(112, 88);
			this.OK_but.Name = "OK_but";
			this.OK_but.TabIndex = 10;
			this.OK_but.Text = "OK";
			this.OK_but.Click += new System.EventHandler(this.OK_butClick);
			// 
			// Überschrift_lab
			// 
			this.Überschrift_lab.Location = new System.Drawing.Point(72, 8);
			this.Überschrift_lab.Name = "Überschrift_lab";
			this.Überschrift_lab.Size = new System.Drawing.Size(376, 40);
			this.Überschrift_lab.TabIndex = 8;
			this.Überschrift_lab.Click += new System.EventHandler(this.Überschrift_labClick);
			// 
			// Liste_form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(494, 118);
			this.Controls.Add(this.Abbrechen_but);
			this.Controls.Add(this.OK_but);
			this.Controls.Add(this.Text_txt);
			this.Controls.Add(this.Überschrift_lab);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.Name = "Liste_form";
			this.Text = "Liste";
			this.Load += new System.EventHandler(this.Liste_formLoad);
			this.ResumeLayout(false);

		}
		#endregion

		public string Link
		{
			get{return Text_str;}
			set{Text_str=value;}
		}

		/// <summary>
		/// Type "a" with items x and y gives "[list=a]", "[*]x", "[*]y", "[/list]" on separate
		/// lines. With no items, epuffer is empty and the block holds only the tags.
		/// </summary>
		private void end()
		{
			if(puffer=="")
			{
				Text_str="[list]"+System.Environment.NewLine+epuffer+"[/list]";
			}
			else
			{
				// The list type stands only in the opening tag, e.g. "1" gives [list=1] ... [/list].
				Text_str="[list="+puffer+"]"+System.Environment.NewLine+epuffer+"[/list]";
			}
			this.DialogResult=DialogResult.OK;
		}

		private void Abbrechen_butClick(object sender, System.EventArgs e)
		{
			// Once item entry has begun, Abbrechen finishes the list instead of discarding it, so
			// the items collected so far are kept.
			if(Eingabe)
			{
				end();
			}
			else
			{
				Text_str="";
				this.DialogResult=DialogResult.Cancel;
			}
		}

		private void OK_butClick(object sender, System.EventArgs e)
		{
			if(Eingabe)
			{
				if(Text_txt.Text!="")
				{
					epuffer=epuffer+"[*]"+Text_txt.Text+System.Environment.NewLine;
				}
				else
				{
					end();
				}
				// The box is cleared even after end() has ended the dialog.
				Text_txt.Text="";
			}
			else
			{
				// An empty entry here leaves puffer empty, which end() turns into a plain [list]
				// tag.
				puffer=Text_txt.Text;
				Text_txt.Text="";
				Überschrift_lab.Text="Geben Sie einen Listenpunkt ein.\nGeben Sie nichts ein oder drücken 'Abbrechen' um die Liste fertigzustellen.";
				Eingabe=true;
			}
		}

		private void Liste_formLoad(object sender, System.EventArgs e)
		{
			Überschrift_lab.Text="Was für eine Liste möchten Sie? Geben Sie '1' ein für eine nummerierte Liste, 'a' für ein alphabetische, oder gar nichts für eine einfache Punktliste.";
		}

		private void Überschrift_labClick(object sender, System.EventArgs e)
		{
		}
	}
}
