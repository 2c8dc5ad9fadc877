using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GUI.Forms
{
	/// <summary>
	/// Beschreibung für Anzeigen_form.
	/// </summary>
	public class Anzeigen_form : System.Windows.Forms.Form
	{
		/// <summary>
		/// Empty form titled "Anzeigen" with nothing but its size and caption set.
		/// </summary>
		public Anzeigen_form()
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
			// 
			// Anzeigen_form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(292, 266);
			this.Name = "Anzeigen_form";
			this.Text = "Anzeigen";

		}
		#endregion
	}
}
