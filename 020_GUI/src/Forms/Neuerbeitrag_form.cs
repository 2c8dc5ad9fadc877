/*
 * Lets the user compose a forum reply in a multiline text box and add BBCode-style tags from the
 * menu, always at the end of the text rather than at the caret. Paired tags (bold, italic,
 * underline, quote, center, image, code, C#, PHP) each toggle a private flag, so one menu item
 * appends the opening tag on its first click and the closing tag on the next. The link, e-mail and
 * list items open a modal helper form and append the string its Link property returns. The caller
 * sets Nummer to a thread id, which OK puts into the reply page address opened in the browser; the
 * text itself is only there to be copied.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Logik;
using System.Diagnostics;

namespace GUI.Forms
{
	/// <summary>
	/// Summary description for Neuerbeitrag_form.
	/// </summary>
	public class Neuerbeitrag_form : System.Windows.Forms.Form
	{
        private MenuItem Php_men;
        private MenuItem Code_men;
        private MenuItem Liste_men;
        private MenuItem menuItem2;
        private MenuItem menuItem19;
        private MenuItem Info_men;
        private MenuItem EMail_men;
        private MenuItem Strich_men;
        private MenuItem Zentriert_men;
        private TextBox Text_txt;
        private MenuItem Link_men;
        private MenuItem menuItem1;
        private Button OK_but;
        private MenuItem menuItem7;
        private MenuItem Bild_men;
        private MenuItem menuItem5;
        private Button Abbrechen_but;
        private MenuItem menuItem18;
        private MenuItem menuItem16;
        private MenuItem kursiv_men;
        /// <summary>
        /// mainMenu1 carries three top menus, Format, Extras and Hilfe; Extras nests the Einfügen
        /// submenu with the insert items and the Schrift submenu that holds Zentriert.
        /// </summary>
        private MainMenu mainMenu1;
        private MenuItem Zitat_men;
        private MenuItem Fett_men;
        private MenuItem menuItem10;
        private MenuItem CCode_men;
        private MenuItem menuItem17;
        /// <summary>
        /// Thread id for the reply address; it stays 0 until the caller sets Nummer, and OK then
        /// builds the address with threadid=0.
        /// </summary>
        private int Nummer_int = 0;

		public Neuerbeitrag_form()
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
            this.menuItem17 = new MenuItem();
            this.CCode_men = new MenuItem();
            this.menuItem10 = new MenuItem();
            this.Fett_men = new MenuItem();
            this.Zitat_men = new MenuItem();
            this.mainMenu1 = new MainMenu();
            this.kursiv_men = new MenuItem();
            this.menuItem16 = new MenuItem();
            this.menuItem18 = new MenuItem();
            this.Abbrechen_but = new Button();
            this.menuItem5 = new MenuItem();
            this.Bild_men = new MenuItem();
            this.menuItem7 = new MenuItem();
            this.OK_but = new Button();
            this.menuItem1 = new MenuItem();
            this.Link_men = new MenuItem();
            this.Text_txt = new TextBox();
            this.Zentriert_men = new MenuItem();
            this.Strich_men = new MenuItem();
            this.EMail_men = new MenuItem();
            this.Info_men = new MenuItem();
            this.menuItem19 = new MenuItem();
            this.menuItem2 = new MenuItem();
            this.Liste_men = new MenuItem();
            this.Code_men = new MenuItem();
            this.Php_men = new MenuItem();
            this.SuspendLayout();
            // 
            // menuItem17
            // 
            this.menuItem17.Index = 0;
            this.menuItem17.Text = "FRONT";
            // 
            // CCode_men
            // 
            this.CCode_men.Index = 4;
            this.CCode_men.Text = "C# Code";
            this.CCode_men.Click += new EventHandler(this.CCode_menClick);
            // 
            // menuItem10
            // 
            this.menuItem10.Index = 2;
            this.menuItem10.Text = "Anhang";
            // 
            // Fett_men
            // 
            this.Fett_men.Index = 0;
            this.Fett_men.Text = "Fett";
            this.Fett_men.Click += new EventHandler(this.Fett_menClick);
            // 
            // Zitat_men
            // 
            this.Zitat_men.Index = 8;
            this.Zitat_men.Text = "Zitat";
            this.Zitat_men.Click += new EventHandler(this.Zitat_menClick);
            // 
            // mainMenu1
            // 
            this.mainMenu1.MenuItems.AddRange(new MenuItem[] {
                                                                  this.menuItem1,
                                                                  this.menuItem5,
                                                                  this.menuItem2});
            // 
            // kursiv_men
            // 
            this.kursiv_men.Index = 2;
            this.kursiv_men.Text = "kursiv";
            this.kursiv_men.Click += new EventHandler(this.Kursiv_menClick);
            // 
            // menuItem16
            // 
            this.menuItem16.Index = 1;
            this.menuItem16.MenuItems.AddRange(new MenuItem[] {
                                                                  this.menuItem17,
                                                                  this.menuItem18,
                                                                  this.menuItem19,
                                                                  this.Zentriert_men});
            this.menuItem16.Text = "Schrift";
            // 
            // menuItem18
            // 
            this.menuItem18.Index = 1;
            this.menuItem18.Text = "Gröse";
            // 
            // Abbrechen_but
            // 
            this.Abbrechen_but.Location = new System.Drawing.Point(160, 240);
            this.Abbrechen_but.Name = "Abbrechen_but";
            this.Abbrechen_but.TabIndex = 2;
            this.Abbrechen_but.Text = "Abbrechen";
            this.Abbrechen_but.Click += new EventHandler(this.Abbrechen_butClick);
            // 
            // menuItem5
            // 
            this.menuItem5.Index = 1;
            this.menuItem5.MenuItems.AddRange(new MenuItem[] {
                                                                 this.menuItem7,
                                                                 this.menuItem16});
            this.menuItem5.Text = "Extras";
            // 
            // Bild_men
            // 
            this.Bild_men.Index = 0;
            this.Bild_men.Text = "Bild";
            this.Bild_men.Click += new EventHandler(this.Bild_menClick);
            // 
            // menuItem7
            // 
            this.menuItem7.Index = 0;
            this.menuItem7.MenuItems.AddRange(new MenuItem[] {
                                                                 this.Bild_men,
                                                                 this.Link_men,
                                                                 this.menuItem10,
                                                                 this.Code_men,
                                                                 this.CCode_men,
                                                                 this.EMail_men,
                                                                 this.Liste_men,
                                                                 this.Php_men,
                                                                 this.Zitat_men});
            this.menuItem7.Text = "Einfügen";
            // 
            // OK_but
            // 
            this.OK_but.Location = new System.Drawing.Point(30, 240);
            this.OK_but.Name = "OK_but";
            this.OK_but.TabIndex = 1;
            this.OK_but.Text = "OK";
            this.OK_but.Click += new EventHandler(this.OK_butClick);
            // 
            // menuItem1
            // 
            this.menuItem1.Index = 0;
            this.menuItem1.MenuItems.AddRange(new MenuItem[] {
                                                                 this.Fett_men,
                                                                 this.Strich_men,
                                                                 this.kursiv_men});
            this.menuItem1.Text = "Format";
            // 
            // Link_men
            // 
            this.Link_men.Index = 1;
            this.Link_men.Text = "Link";
            this.Link_men.Click += new EventHandler(this.Link_menClick);
            // 
            // Text_txt
            // 
            this.Text_txt.Location = new System.Drawing.Point(10, 30);
            this.Text_txt.Multiline = true;
            this.Text_txt.Name = "Text_txt";
            this.Text_txt.Size = new System.Drawing.Size(270, 200);
            this.Text_txt.TabIndex = 0;
            this.Text_txt.Text = "";
            // 
            // Zentriert_men
            // 
            this.Zentriert_men.Index = 3;
            this.Zentriert_men.Text = "Zentriert";
            this.Zentriert_men.Click += new EventHandler(this.Zentriert_menClick);
            // 
            // Strich_men
            // 
            this.Strich_men.Index = 1;
            this.Strich_men.Text = "Unterstrichen";
            this.Strich_men.Click += new EventHandler(this.Strich_menClick);
            // 
            // EMail_men
            // 
            this.EMail_men.Index = 5;
            this.EMail_men.Text = "E-Mail Addresse";
            this.EMail_men.Click += new EventHandler(this.EMail_menClick);
            // 
            // Info_men
            // 
            this.Info_men.Index = 0;
            this.Info_men.Text = "Info";
            this.Info_men.Click += new EventHandler(this.Info_menClick);
            // 
            // menuItem19
            // 
            this.menuItem19.Index = 2;
            this.menuItem19.Text = "Farbe";
            // 
            // menuItem2
            // 
            this.menuItem2.Index = 2;
            this.menuItem2.MenuItems.AddRange(new MenuItem[] {
                                                                 this.Info_men});
            this.menuItem2.Text = "Hilfe";
            // 
            // Liste_men
            // 
            this.Liste_men.Index = 6;
            this.Liste_men.Text = "Liste erstellen";
            this.Liste_men.Click += new EventHandler(this.Liste_menClick);
            // 
            // Code_men
            // 
            this.Code_men.Index = 3;
            this.Code_men.Text = "Code";
            this.Code_men.Click += new EventHandler(this.Code_menClick);
            // 
            // Php_men
            // 
            this.Php_men.Index = 7;
            this.Php_men.Text = "PHP Code";
            this.Php_men.Popup += new EventHandler(this.Php_menPopup);
            this.Php_men.Click += new EventHandler(this.Php_menClick);
            // 
            // Neuerbeitrag_form
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(292, 266);
            this.Controls.AddRange(new Control[] {
                                                     this.Abbrechen_but,
                                                     this.OK_but,
                                                     this.Text_txt});
            this.Menu = this.mainMenu1;
            this.Name = "Neuerbeitrag_form";
            this.Text = "Neuerbeitrag";
            this.ResumeLayout(false);

        }
		#endregion
        /// <summary>
        /// Only stores the value; it takes effect when OK is clicked, so it must be set before
        /// then.
        /// </summary>
        public int Nummer
        {
            get
            {
                return Nummer_int;
            }
            set
            {
                Nummer_int = value;
            }
        }

        private void Abbrechen_butClick(object sender, System.EventArgs e)
        {
            // Closes the editor without keeping the typed text; nothing in this class stores it
            // elsewhere.
            this.Close();
        }
        /// <summary>
        /// Each flag is true while its tag is open, from the click that appended the opening tag
        /// until the click that appends the closing one. The flags are independent, so nesting is
        /// not checked: Fett, Kursiv, Fett gives [B][I][/B].
        /// </summary>
        private bool Fett_bool = false;
        private bool Kursiv_bool = false;
        private bool Strich_bool = false;
        private bool Zitat_bool = false;
        private bool Zentriert_bool = false;
        private bool Bild_bool = false;
        private bool Code_bool = false;
        private bool CCode_bool = false;
        private bool Php_bool = false;
        private void MenuItem2Click(object sender, System.EventArgs e)
        {

        }

        /// <summary>
        /// Toggles bold tags at the end of the text. With text abc and the caret at 1, the first
        /// call gives abc[B] and the second abc[B][/B], with the caret put back to 1 each time.
        /// </summary>
        private void Fett()
        {
            int selected_int;
            if (Fett_bool == true)
            {
                // The caret is saved because replacing Text moves it, and it is restored
                // afterwards so the user keeps their place.
                selected_int = Text_txt.SelectionStart;
                // Assigning Text replaces the whole content with itself plus the closing tag,
                // while the opening branch uses AppendText; both add at the end, not at the caret.
                Text_txt.Text = Text_txt.Text + "[/B]";
                Fett_bool = false;
                Text_txt.SelectionStart = selected_int;
            }
            else
            {
                    // AppendText moves the caret to the end, which the restore below undoes.
                    selected_int = Text_txt.SelectionStart;
                    Text_txt.AppendText("[B]");
                    Fett_bool = true;
                    Text_txt.SelectionStart = selected_int;
            }
        }
        /// <summary>
        /// Same toggle as Fett, with [I] and [/I] tracked by Kursiv_bool.
        /// </summary>
        private void Kursiv()
        {
            int selected_int;
            if (Kursiv_bool == true)
            {
                selected_int = Text_txt.SelectionStart;
                Text_txt.Text = Text_txt.Text + "[/I]";
                Kursiv_bool = false;
                Text_txt.SelectionStart = selected_int;
            }
            else
            {
                selected_int = Text_txt.SelectionStart;
                Text_txt.AppendText("[I]");
                Kursiv_bool = true;
                Text_txt.SelectionStart = selected_int;
            }
        }
        /// <summary>
        /// Same toggle, with [U] and [/U] tracked by Strich_bool.
        /// </summary>
        private void Strich()
        {
            int selected_int;
            if (Strich_bool == true)
            {
                selected_int = Text_txt.SelectionStart;
                Text_txt.Text = Text_txt.Text + "[/U]";
                Strich_bool = false;
                Text_txt.SelectionStart = selected_int;
            }
            else
            {
                    selected_int = Text_txt.SelectionStart;
                    Text_txt.AppendText("[U]");
                    Strich_bool = true;
                    Text_txt.SelectionStart = selected_int;
            }
        }
        /// <summary>
        /// Same toggle with [QUOTE] and [/QUOTE]; text typed after the opening click ends up inside
        /// the pair.
        /// </summary>
        private void Zitat()
        {
            int selected_int;
            if (Zitat_bool == true)
            {
                    selected_int = Text_txt.SelectionStart;
                    Text_txt.Text = Text_txt.Text + "[/QUOTE]";
                    Zitat_bool = false;
                    Text_txt.SelectionStart = selected_int;
            }
            else
            {
                    selected_int = Text_txt.SelectionStart;
                    Text_txt.AppendText("[QUOTE]");
                    Zitat_bool = true;
                    Text_txt.SelectionStart = selected_int;
            }
        }
        /// <summary>
        /// Same toggle with [CENTER] and [/CENTER], reached from the Schrift submenu.
        /// </summary>
        private void Zentriert()
        {
            int selected_int;
            if (Zentriert_bool == true)
            {
                    selected_int = Text_txt.SelectionStart;
                    Text_txt.Text = Text_txt.Text + "[/CENTER]";
                    Zentriert_bool = false;
                    Text_txt.SelectionStart = selected_int;
            }
            else
            {
                    selected_int = Text_txt.SelectionStart;
                    Text_txt.AppendText("[CENTER]");
                    Zentriert_bool = true;
                    Text_txt.SelectionStart = selected_int;
            }
        }
        /// <summary>
        /// ShowDialog blocks until the dialog sets its DialogResult, so Link is complete when it is read. If
        /// the dialog is closed from its window frame before OK, Link can still be null, and
        /// concatenating null adds nothing.
        /// </summary>
        private void Link()
        {
            int selected_int;
            Link_form link_form1 = new Link_form();
            link_form1.ShowDialog();
            selected_int = Text_txt.SelectionStart;
            // After a cancel in Link_form, Link is an empty string, so the text stays as it was.
            Text_txt.Text = Text_txt.Text + link_form1.Link;
            Text_txt.SelectionStart = selected_int;
            // Link_form ends ShowDialog on OK and cancel without being disposed, so its fields stay
            // readable until this Close.
            link_form1.Close();
        }
        /// <summary>
        /// Same flow as Link, using EMail_form: it is shown modally, its Link property is appended
        /// at the end, the caret is restored, and then the form is closed.
        /// </summary>
        private void EMail()
        {
            int selected_int;
            EMail_form mail_form1 = new EMail_form();
            mail_form1.ShowDialog();
            selected_int = Text_txt.SelectionStart;
            Text_txt.Text = Text_txt.Text + mail_form1.Link;
            Text_txt.SelectionStart = selected_int;
            mail_form1.Close();
        }
        /// <summary>
        /// Same toggle with [IMG] and [/IMG]; the image address is typed between the two clicks.
        /// </summary>
        private void Bild()
        {
                int selected_int;
                if (Bild_bool == true)
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.Text = Text_txt.Text + "[/IMG]";
                        Bild_bool = false;
                        Text_txt.SelectionStart = selected_int;
                }
                else
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.AppendText("[IMG]");
                        Bild_bool = true;
                        Text_txt.SelectionStart = selected_int;
                }
        }
        /// <summary>
        /// Same flow as Link, using Liste_form and appending whatever its Link property holds once
        /// its dialog returns.
        /// </summary>
        private void Liste()
        {
            int selected_int;
            Liste_form liste_form1 = new Liste_form();
            liste_form1.ShowDialog();
            selected_int = Text_txt.SelectionStart;
            Text_txt.Text = Text_txt.Text + liste_form1.Link;
            Text_txt.SelectionStart = selected_int;
            liste_form1.Close();
        }
        /// <summary>
        /// Same toggle, with [CODE] and [/CODE] tracked by Code_bool.
        /// </summary>
        private void Code()
        {
                int selected_int;
                if (Code_bool == true)
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.Text = Text_txt.Text + "[/CODE]";
                        Code_bool = false;
                        Text_txt.SelectionStart = selected_int;
                }
                else
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.AppendText("[CODE]");
                        Code_bool = true;
                       Text_txt.SelectionStart = selected_int;
                }
        }
        /// <summary>
        /// Same toggle with [CSHARP] and [/CSHARP]; its flag is separate from Code_bool, so both
        /// blocks can be open at once.
        /// </summary>
        private void CCode()
        {
                int selected_int;
                if (CCode_bool == true)
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.Text = Text_txt.Text + "[/CSHARP]";
                        CCode_bool = false;
                        Text_txt.SelectionStart = selected_int;
                }
                else
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.AppendText("[CSHARP]");
                        CCode_bool = true;
                        Text_txt.SelectionStart = selected_int;
                }
        }
        /// <summary>
        /// Same toggle, with [PHP] and [/PHP] tracked by Php_bool.
        /// </summary>
        private void Php()
        {
                int selected_int;
                if (Php_bool == true)
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.Text = Text_txt.Text + "[/PHP]";
                        Php_bool = false;
                        Text_txt.SelectionStart = selected_int;
                }
                else
                {
                        selected_int = Text_txt.SelectionStart;
                        Text_txt.AppendText("[PHP]");
                        Php_bool = true;
                        Text_txt.SelectionStart = selected_int;
                }
        }
        /// <summary>
        /// Each menu Click handler below only forwards to the helper of the same name; the event
        /// wiring is in InitializeComponent.
        /// </summary>
        private void Fett_menClick(object sender, System.EventArgs e)
        {
                Fett();
        }

        private void Strich_menClick(object sender, System.EventArgs e)
        {
            Strich();
        }

        private void Kursiv_menClick(object sender, System.EventArgs e)
        {
            Kursiv();
        }

        private void Zitat_menClick(object sender, System.EventArgs e)
        {
            Zitat();
        }

        private void Zentriert_menClick(object sender, System.EventArgs e)
        {
            Zentriert();
        }

        private void Link_menClick(object sender, System.EventArgs e)
        {
                Link();
        }

        private void EMail_menClick(object sender, System.EventArgs e)
        {
                EMail();
        }

        private void Bild_menClick(object sender, System.EventArgs e)
        {
                Bild();
        }

        private void Liste_menClick(object sender, System.EventArgs e)
        {
                Liste();
        }

        private void Code_menClick(object sender, System.EventArgs e)
        {
                Code();
        }

        private void CCode_menClick(object sender, System.EventArgs e)
        {
                CCode();
        }


        /// <summary>
        /// Attached to Php_men's Popup event; its body is empty, so only the Click handler acts.
        /// </summary>
        private void Php_menPopup(object sender, System.EventArgs e)
        {

        }

        private void Php_menClick(object sender, System.EventArgs e)
        {
                Php();
        }

        private void Info_menClick(object sender, System.EventArgs e)
        {
            // Shows a fixed German notice saying the reply can only be written offline and that
            // the form's OK button opens the default browser on the reply page, where the text
            // must be pasted.
            System.Windows.Forms.MessageBox.Show("Im moment ist es leider nur möglich die Antwort Offline zu erstellen mit Klick auf OK öffnen sie den Standart Browser der sie auf die Antwort seite fürt auf die sie die Daten Kopieren Müssen", "Hinweis", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1);
        }

        /// <summary>
        /// Opens the reply page in the default browser through the shell, on Unix through xdg-open.
        /// The text is not sent, and this form stays open so it can still be copied.
        /// </summary>
        private void OK_butClick(object sender, System.EventArgs e)
        {
            // Nummer_int becomes the threadid query value; with Nummer set to 42, the address ends
            // in threadid=42.
            string url = "http://www.torlenix.de/wbb2/addreply.php?threadid=" + Nummer_int.ToString();
            // Mono can't shell-execute an address; on Unix the desktop's URL handler takes it.
            if (Environment.OSVersion.Platform == PlatformID.Unix) Process.Start ("xdg-open", url); else Process.Start (url);
        }
    }
}
