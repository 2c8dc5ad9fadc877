/*
 * Shows a fixed-size progress dialog while the entries whose flag in laden is false are downloaded
 * one after another through Verwalten.Laden, all inside the constructor. It first counts those
 * entries and shows the total. After each download it updates the bar and the counter, then closes
 * itself when done. With nothing to download the dialog is never shown.
 */
using System;
using System.Windows.Forms;
using System.Drawing;



namespace Logik.Daten{
    public class Warten_form : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.ProgressBar progressBar1;
        private Beitrag[] Beiträge;
        private int zzähler=0;
        /// <summary>
        /// zähler is the highest index to check and must be valid in both arrays; entries are
        /// processed from zähler down to 0.
        /// </summary>
        public Warten_form(int zähler,Beitrag[] puffer,bool[] laden,string Thema)
        {
            InitializeComponent();
            zzähler=zähler;
            int a = 0;
            while (zzähler >= 0)
            {
                if (laden[zzähler] == false)
                {
                    a++;
                }
                zzähler--;
            }
            if (a > 0)
            {


                this.Show();
                Beiträge = puffer;
                this.zzähler = zähler;
                progressBar1.Maximum = a;
                this.label2.Text = Thema;
                label6.Text = a.ToString();
                // Refresh repaints at once, because the downloads block the thread that would
                // otherwise paint the form.
                this.Refresh();
                a = 0;

                while (this.zzähler >= 0)
                {

                    if (laden[this.zzähler] == false)
                    {
                        a++;


                        Logik.Verwalten.Laden("http://" + Beiträge[this.zzähler].Link, Thema);
                        progressBar1.Value = a;
                        label4.Text =Convert.ToString( a);
                        this.Refresh();
                    }
                    this.zzähler--;
                }
                this.Close();
            }
        }

        
        private void InitializeComponent()
        {
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(8, 216);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(264, 23);
            this.progressBar1.Step = 1;
            this.progressBar1.TabIndex = 0;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(32, 184);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(24, 23);
            this.label4.TabIndex = 4;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(64, 184);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(24, 23);
            this.label5.TabIndex = 5;
            this.label5.Text = "von";
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(88, 184);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(24, 23);
            this.label6.TabIndex = 6;
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(80, 24);
            this.label1.Name = "label1";
            this.label1.TabIndex = 1;
            this.label1.Text = "Bitte Warten";
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(80, 48);
            this.label2.Name = "label2";
            this.label2.TabIndex = 2;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(80, 72);
            this.label3.Name = "label3";
            this.label3.TabIndex = 3;
            this.label3.Text = "Wird geladen";
            this.label3.Click += new System.EventHandler(this.Label3Click);
            // 
            // Warten_form
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(292, 266);
            this.ControlBox = false;
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.progressBar1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "Warten_form";
            this.Text = "Bitte Warten";
            this.ResumeLayout(false);

        }
        private void Label3Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

       
    }

}
