using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GUI.Forms
{
	/// <summary>
	/// Summary description for Link_form.
	/// </summary>
	public class Link_form : System.Windows.Forms.Form
	{
        private System.Windows.Forms.Label Überschrift_lab;
        private System.Windows.Forms.Button OK_but;
        private System.Windows.Forms.Button Abbrechen_but;
        private System.Windows.Forms.TextBox Text_txt;
        /// <summary>
        /// Stays null until the second OK or Abbrechen assigns it, and Link hands it out unchanged.
        /// </summary>
        private string Text_str;
        private string puffer = "";
        /// <summary>
        /// False while the box holds the title, true once it holds the address; it decides which
        /// branch OK takes.
        /// </summary>
        private bool Eingabe = false;

		public Link_form()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}


		#region Windows Form Designer generated code
		/// <summary>
		/// This method is required for Windows Form Designer support.
		/// Do not change the method contents inside the source code editor. The Forms designer might
		/// not be able to load this method if it was changed manually.
		/// </summary>
		private void InitializeComponent() {
            this.Text_txt = new System.Windows.Forms.TextBox();
            this.Abbrechen_but = new System.Windows.Forms.Button();
            this.OK_but = new System.Windows.Forms.Button();
            this.Überschrift_lab = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // Text_txt
            // 
            this.Text_txt.Location = new System.Drawing.Point(48, 48);
            this.Text_txt.Name = "Text_txt";
            this.Text_txt.Size = new System.Drawing.Size(376, 20);
            this.Text_txt.TabIndex = 1;
            this.Text_txt.Text = "";
            // 
            // Abbrechen_but
            // 
            this.Abbrechen_but.Location = new System.Drawing.Point(248, 80);
            this.Abbrechen_but.Name = "Abbrechen_but";
            this.Abbrechen_but.TabIndex = 3;
            this.Abbrechen_but.Text = "Abbrechen";
            this.Abbrechen_but.Click += new System.EventHandler(this.Abbrechen_butClick);
            // 
            // OK_but
            // 
            this.OK_but.Location = new System.Drawing.Point(88, 80);
            this.OK_but.Name = "OK_but";
            this.OK_but.TabIndex = 2;
            this.OK_but.Text = "OK";
            this.OK_but.Click += new System.EventHandler(this.OK_butClick);
            // 
            // Überschrift_lab
            // 
            this.Überschrift_lab.Location = new System.Drawing.Point(48, 16);
            this.Überschrift_lab.Name = "Überschrift_lab";
            this.Überschrift_lab.Size = new System.Drawing.Size(376, 23);
            this.Überschrift_lab.TabIndex = 0;
            this.Überschrift_lab.Text = "Geben sie Den Link Titel ein";
            // 
            // Link_form
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(494, 118);
            this.Controls.Add(this.Abbrechen_but);
            this.Controls.Add(this.OK_but);
            this.Controls.Add(this.Text_txt);
            this.Controls.Add(this.Überschrift_lab);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "Link_form";
            this.Text = "Link";
            this.ResumeLayout(false);

        }
		#endregion

        public string Link
        {
            get
            {
                return Text_str;
            }
            set
            {
                Text_str = value;
            }
        }
        private void Abbrechen_butClick(object sender, System.EventArgs e)
        {
            // An empty result lets a caller append Link without adding anything after a cancel.
            Text_str = "";
            this.DialogResult = DialogResult.Cancel;
        }

        private void OK_butClick(object sender, System.EventArgs e)
        {
            if (Eingabe == true)
            {
                // With title b and address a, this gives [URL=a]b[/URL].
                this.Text_str = "[URL=" + Text_txt.Text + "]" + puffer + "[/URL]";
                // Setting DialogResult ends ShowDialog without disposing the form, so the caller can still read Link.
                this.DialogResult = DialogResult.OK;
            }
            else
            {
                // The title must be saved here, because the next line overwrites the box it was
                // typed into.
                puffer = Text_txt.Text;
                Text_txt.Text = "http://";
                Überschrift_lab.Text = "Bitte Addresse eingeben";
                Eingabe = true;
            }
        }
    }
}
