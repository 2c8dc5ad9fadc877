/*
 * A small modal input dialog. InitializeComponent places two labels, a text box and OK and
 * Abbrechen buttons. OK ends the dialog with DialogResult.OK, and Abbrechen closes it.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GUI.Forms
{
	/// <summary>
	/// Summary description for Input_form.
	/// </summary>
	public class Input_form : System.Windows.Forms.Form
	{
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button OK_but;
        private System.Windows.Forms.TextBox text_but;
        private System.Windows.Forms.Label Über_lab;
        private System.Windows.Forms.Button Abbrechen_but;
        private System.Windows.Forms.Label label2;

		public Input_form()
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
            this.label2 = new System.Windows.Forms.Label();
            this.Abbrechen_but = new System.Windows.Forms.Button();
            this.Über_lab = new System.Windows.Forms.Label();
            this.text_but = new System.Windows.Forms.TextBox();
            this.OK_but = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(30, 5);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(255, 23);
            this.label2.TabIndex = 4;
            this.label2.Text = "Text Eingeben:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // Abbrechen_but
            // 
            this.Abbrechen_but.Location = new System.Drawing.Point(255, 95);
            this.Abbrechen_but.Name = "Abbrechen_but";
            this.Abbrechen_but.TabIndex = 1;
            this.Abbrechen_but.Text = "Abbrechen";
            this.Abbrechen_but.Click += new System.EventHandler(this.Abbrechen_butClick);
            // 
            // Über_lab
            // 
            this.Über_lab.Location = new System.Drawing.Point(25, 30);
            this.Über_lab.Name = "Über_lab";
            this.Über_lab.Size = new System.Drawing.Size(260, 23);
            this.Über_lab.TabIndex = 5;
            this.Über_lab.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // text_but
            // 
            this.text_but.Location = new System.Drawing.Point(15, 70);
            this.text_but.Name = "text_but";
            this.text_but.Size = new System.Drawing.Size(365, 20);
            this.text_but.TabIndex = 2;
            this.text_but.Text = "";
            this.text_but.TextChanged += new System.EventHandler(this.TextBox1TextChanged);
            // 
            // OK_but
            // 
            this.OK_but.Location = new System.Drawing.Point(35, 95);
            this.OK_but.Name = "OK_but";
            this.OK_but.TabIndex = 0;
            this.OK_but.Text = "OK";
            this.OK_but.Click += new System.EventHandler(this.OK_butClick);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(330, 25);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(5, 5);
            this.label1.TabIndex = 3;
            this.label1.Text = "label1";
            // 
            // Input_form
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(392, 123);
            this.Controls.Add(this.Über_lab);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.text_but);
            this.Controls.Add(this.Abbrechen_but);
            this.Controls.Add(this.OK_but);
            this.Name = "Input_form";
            this.Text = "Input";
            this.ResumeLayout(false);

        }
		#endregion

        /// <summary>
        /// Attached to text_but's TextChanged event; its body is empty, so typing has no side
        /// effect here.
        /// </summary>
        private void TextBox1TextChanged(object sender, System.EventArgs e)
        {

        }

        private void OK_butClick(object sender, System.EventArgs e)
        {
            // Ends ShowDialog with OK; the form is not disposed.
            this.DialogResult = DialogResult.OK;
        }

        private void Abbrechen_butClick(object sender, System.EventArgs e)
        {
            // When the form was opened with ShowDialog, Close ends the dialog with
            // DialogResult.Cancel, so a caller can tell it apart from OK.
            this.Close();
        }
    }
}
