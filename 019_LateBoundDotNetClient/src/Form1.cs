/*
 * A Windows Forms window takes a COM ProgID and a show-seconds choice. Clicking the button creates
 * that COM class through reflection, calls its GetTimeFromCom method with the check box state, and
 * writes the result into label2. Main puts the UI thread in a single-threaded apartment before the
 * form runs.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using System.Threading;

namespace LateBoundDotNetClient
{

	public class Form1 : Form
	{

		#region Windows Form Designer generated code

		// The attribute sets this before Application.Run (a running thread's apartment can't be set
		// on Mono), so the form and the COM objects created in the click handler run on an STA thread.
		[STAThread]
		public static void Main()
		{
			Application.Run(new Form1());
		}

		public Form1()
		{

			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		//Form1 hides dispose to clean up the component list.
		public new void Dispose()
		{
			base.Dispose();
			if ((components != null))
			{
				components.Dispose();
			}
		}

		private Label label2;
		private TextBox textBox1;
		private Button button1;
		private Label label1;
		private CheckBox checkBox1;
		//Required by the Windows Form Designer
		private Container components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.label1 = new Label();
			this.label2 = new Label();
			this.button1 = new Button();
			this.checkBox1 = new CheckBox();
			this.textBox1 = new TextBox();
			this.SuspendLayout();
			//
			//label1
			//
			this.label1.Location = new Point(16, 16);
			this.label1.Name = "label1";
			this.label1.Size = new Size(152, 23);
			this.label1.TabIndex = 1;
			this.label1.Text = "ProgID Of Object to Create:";
			//
			//label2
			//
			this.label2.Location = new Point(16, 144);
			this.label2.Name = "label2";
			this.label2.Size = new Size(152, 23);
			this.label2.TabIndex = 4;
			this.label2.Text = "Time will be displayed here";
			//
			//button1
			//
			this.button1.Location = new Point(168, 96);
			this.button1.Name = "button1";
			this.button1.TabIndex = 3;
			this.button1.Text = "Get Time";
			this.button1.Click += new EventHandler(this.button1_Click);
			//
			//checkBox1
			//
			this.checkBox1.Location = new Point(16, 88);
			this.checkBox1.Name = "checkBox1";
			this.checkBox1.TabIndex = 2;
			this.checkBox1.Text = "Show Seconds?";
			//
			//textBox1
			//
			this.textBox1.Location = new Point(16, 40);
			this.textBox1.Name = "textBox1";
			this.textBox1.Size = new Size(208, 20);
			this.textBox1.TabIndex = 0;
			this.textBox1.Text = "ComServerUsedByDotNet.Class1";
			//
			//Form1
			//
			this.AutoScaleBaseSize = new Size(5, 13);
			this.ClientSize = new Size(296, 200);
			this.Controls.AddRange(new Control[] {this.label2, this.button1, this.checkBox1, this.label1, this.textBox1});
			this.Name = "Form1";
			this.Text = "Late Bound .NET Client Using COM Server";
			this.ResumeLayout(false);

		}
		#endregion

		private void button1_Click(object sender, EventArgs e)
		{
			object obj;
			// CreateObject makes the class whose ProgID fits; an unregistered ProgID makes it throw
			// "Cannot create ActiveX component".
			obj = Microsoft.VisualBasic.Interaction.CreateObject(textBox1.Text, "");
			var type = obj.GetType();
			object[] parameters = {checkBox1.Checked};
			// The method is bound by name only at run time, so any return value is shown through
			// ToString.
			label2.Text = type.InvokeMember("GetTimeFromCom", System.Reflection.BindingFlags.InvokeMethod, null, obj, parameters).ToString();
		}
	}
}
