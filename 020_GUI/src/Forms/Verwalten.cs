using System.Windows.Forms;

namespace GUI.Forms
{
    /// <summary>
    /// Diese Klasse dient als Verwalter der Ansichten
    /// </summary>
    public class Verwalten
    {
        /// <summary>
        /// Die Variable für das Formular
        /// </summary>
        static Form Fenster;
        /// <summary>
        /// Zeigt die normale Mainform an
        /// </summary>
        public static void Mainform_show()
        {
            // Each call replaces Fenster, so it always refers to the most recently opened window.
            Fenster = new Haubt_form();
            Fenster.Show();
        }
        /// <summary>
        /// Zeigt das settings Formular an
        /// </summary>
        public static void Einstellungen_show()
        {
            Fenster = new Einstellungen_form();
            // ShowInTaskbar is set before showing, so the window never appears in the taskbar.
            Fenster.ShowInTaskbar = false;
            Fenster.Show();
        }
        public static void Einstellungen_showdialog()
        {
            Fenster = new Einstellungen_form();
            Fenster.ShowInTaskbar = false;
            // ShowDialog blocks the caller until the settings window closes, unlike
            // Einstellungen_show, which returns at once.
            Fenster.ShowDialog();
        }
        /// <summary>
        /// Zeigt das Info Formular an.
        /// </summary>
        public static void Info_showdialog()
        {
            Fenster = new Info_form();
            Fenster.ShowInTaskbar = false;
            Fenster.ShowDialog();
        }
        /// <summary>
        /// Zeigt das neuerbeitrag Formular an
        /// </summary>
        public static void NBeitrag_showdialog(int Nummer)
        {
            Neuerbeitrag_form Feneuerbeitrag = new Neuerbeitrag_form();
            Feneuerbeitrag.ShowInTaskbar = false;
            // Nummer is set before ShowDialog, because ShowDialog blocks until the window closes
            // and the form must already hold the number when it loads.
            Feneuerbeitrag.Nummer = Nummer;
            Feneuerbeitrag.ShowDialog();
        }
    }
}
