/*
 * Shows the main form, runs the message loop, and reports any escaping exception in a message box.
 */
using System;
using System.Windows.Forms;

namespace Torlenixoff {
    public class Start {
        [STAThread]
        public static void Main(string[] args) {
            try {
                GUI.Forms.Verwalten.Mainform_show();
                // Run without a form keeps looping until Application.Exit is called, even after
                // every window closes.
                Application.Run();
            } catch (Exception ex) {
                MessageBox.Show(ex.Message, "Fehler");
            }
        }
    }
}
