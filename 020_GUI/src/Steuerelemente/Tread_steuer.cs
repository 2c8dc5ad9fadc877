/*
 * A list row for one forum post: a check box holds the post's read flag and a label holds its
 * title. Assigning Link searches the sub-forum stores in a fixed order through
 * Logik.Daten.Verwalten.Finden, loads the first hit into puffer and mirrors its Gelsesen flag into
 * the check box. Toggling the check box writes the flag back with Beitrag_Speichern at the
 * remembered index nummer, so Link must be set before the box is used. Clicking the label opens
 * the saved HTML page for the post. Every handler discards exceptions, so a failure leaves the row
 * silently unchanged.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using Logik.Daten;


namespace GUI.Steuerelemente
{
	/// <summary>
	/// Beschreibung für Tread_steuer.
	/// </summary>
	public class Tread_steuer : System.Windows.Forms.UserControl
	{
		private System.Windows.Forms.CheckBox checkBox1;
		private System.Windows.Forms.Label Text_lab;
		/// <summary>
		/// The post loaded by the last Link assignment; it stays null until a search succeeds and
		/// keeps the previous post when a later search finds nothing.
		/// </summary>
		Logik.Daten.Beitrag puffer;
		
		
		/// <summary>
		/// Saved pages are looked up under the user's Documents folder, in a Torlenix subfolder
		/// with one folder per sub-forum.
		/// </summary>
		string puffer2=System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);
		string Link_str="";
		string Thema_str="";
		/// <summary>
		/// Shared by Tread_steuerLoad, which stores the raw link here, and Text_labClick, which
		/// overwrites it with the derived file name.
		/// </summary>
		string Datei="";
		/// <summary>
		/// The index of puffer within its sub-forum as returned by Finden; Beitrag_Speichern writes
		/// back to this index.
		/// </summary>
		int nummer=0;
		public Tread_steuer()
		{
			// Any exception from InitializeComponent is discarded, so construction itself never
			// throws.
			try
			{
				// Dieser Aufruf ist für den Windows.Forms-Designer erforderlich.
				InitializeComponent();

				

			}
			catch
			{}
			
		}

		#region Vom Komponenten-Designer generierter Code
		/// <summary> 
		/// Erforderliche Methode für die Designerunterstützung. 
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			this.Text_lab = new System.Windows.Forms.Label();
			this.checkBox1 = new System.Windows.Forms.CheckBox();
			this.SuspendLayout();
			// 
			// Text_lab
			// 
			this.Text_lab.Location = new System.Drawing.Point(50, 0);
			this.Text_lab.Name = "Text_lab";
			this.Text_lab.Size = new System.Drawing.Size(250, 50);
			this.Text_lab.TabIndex = 0;
			this.Text_lab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.Text_lab.Click += new System.EventHandler(this.Text_labClick);
			// 
			// checkBox1
			// 
			this.checkBox1.Location = new System.Drawing.Point(8, 16);
			this.checkBox1.Name = "checkBox1";
			this.checkBox1.Size = new System.Drawing.Size(16, 24);
			this.checkBox1.TabIndex = 1;
			this.checkBox1.Text = "checkBox1";
			this.checkBox1.CheckedChanged += new System.EventHandler(this.CheckBox1CheckedChanged);
			// 
			// Tread_steuer
			// 
			this.Controls.Add(this.checkBox1);
			this.Controls.Add(this.Text_lab);
			this.Name = "Tread_steuer";
			this.Size = new System.Drawing.Size(300, 50);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.Tread_steuerPaint);
			this.ResumeLayout(false);

		}
		#endregion
		public string Überschrifft
		{
			get
			{
				// The title lives only in the label's Text, so reading it returns whatever the
				// label currently shows.
				return Text_lab.Text;
			}
			set
			{
				Text_lab.Text= value;
			}
		}
		public string Link
		{
			get
			{
				return this.Link_str;
			}
			set
			{
				// The link must be stored first, because Tread_steuerLoad reads Link_str to find
				// and load the post.
				this.Link_str=value;
				Tread_steuerLoad();
			}
		}
		public string Thema
		{
			get
			{
				return this.Thema_str;
			}
			set
			{
				// Only stored; nothing in this control reads it.
				this.Thema_str=value;
			}
		}
		private void Text_labClick(object sender, System.EventArgs e)
		{ 

			try
			{
				
				

				// The file name is the four characters starting 16 before the end of the link,
				// plus .html; for a 50-character link that is indexes 34 to 37. A link shorter
				// than 16 characters makes Substring throw, which the catch below swallows, so
				// nothing opens.
				Datei=this.Link.Substring(Link.Length-16,4)+".html";
					
				if(Link_str!="")
				{	

				
					// Each folder under puffer2 is checked in turn, and every existing copy is
					// passed to iexplore.exe, so a page saved in several folders opens once per
					// folder.
					string puffer=puffer2+@"\Torlenix\Ankündigungen\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Wünsche und Kritik\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}

					puffer=puffer2+@"\Torlenix\C#\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}

					puffer=puffer2+@"\Torlenix\Windows Forms\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\ASP.NET\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\ADO.NET\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}

					puffer=puffer2+@"\Torlenix\Sonstiges\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Projekte\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\.NET Komponentensammlung\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}

					puffer=puffer2+@"\Torlenix\DirectX\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Integrierte Entwicklungsumgebungen\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Frameworks\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Enterprise-Entwicklung\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Sicherheit\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Webserver\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
					puffer=puffer2+@"\Torlenix\Werkzeuge\"+Datei; 
					if(System.IO.File.Exists(puffer))
					{
						System.Diagnostics.Process.Start("iexplore.exe",puffer);
					}
				}
			}
			catch
			{}
		}

		private void Tread_steuerPaint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			
		}
		void Tread_steuerLoad()
		{
			try
			{
			
				// Here Datei is the raw link, passed to Finden as its search key.
				Datei=Link_str;
				string Ort="Ankündigungen";

				// An empty link skips the search, so puffer keeps whatever post it held before.
				if(Link_str != "")
				{					
					// The code treats int.MinValue from Finden as not found and falls through to
					// the next sub-forum name, in the same order as the folder checks in
					// Text_labClick; the first hit stops the search.
					nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
					if(nummer != int.MinValue)
					{
						puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
					}
					else
					{
						Ort="Wünsche und Kritik";
						nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
						if(nummer != int.MinValue)
						{
							puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
						}
						else
						{
							Ort="C#";
							nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
							if(nummer != int.MinValue)
							{
								puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
							}
							else
							{
								Ort="Windows Forms";
								nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
								if(nummer != int.MinValue)
								{
									puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
								}
								else
								{
									Ort="ASP.NET";
									nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
									if(nummer != int.MinValue)
									{
										puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
									}
									else
									{
										Ort="ADO.NET";
										nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
										if(nummer != int.MinValue)
										{
											puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
										}
										else
										{
											Ort="Sonstiges";
											nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
											if(nummer != int.MinValue)
											{
												puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
											}
											else
											{
												Ort="Projekte";
												nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
												if(nummer != int.MinValue)
												{
													puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
												}
												else
												{
													Ort=".NET Komponentensammlung";
													nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
													if(nummer != int.MinValue)
													{
														puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
													}
													else
													{
														Ort="DirectX";
														nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
														if(nummer != int.MinValue)
														{
															puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
														}
														else
														{
															Ort="Integrierte Entwicklungsumgebungen";
															nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
															if(nummer != int.MinValue)
															{
																puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
															}
															else
															{
																Ort="Frameworks";
																nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
																if(nummer != int.MinValue)
																{
																	puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
																}
																else
																{
																	Ort="Enterprise-Entwicklung";
																	nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
																	if(nummer != int.MinValue)
																	{
																		puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
																	}
																	else
																	{
																		Ort="Sicherheit";
																		nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
																		if(nummer != int.MinValue)
																		{
																			puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
																		}
																		else
																		{
																			Ort="Webserver";
																			nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
																			if(nummer != int.MinValue)
																			{
																				puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
																			}
																			else
																			{	
																				Ort="Werkzeuge";
																				nummer=Logik.Daten.Verwalten.Finden(Datei,Ort);
																				if(nummer != int.MinValue)
																				{
																					puffer=Logik.Daten.Verwalten.Beitrag_Laden(Ort,nummer);
																				}
																			}
																		}
																	}
																}
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}

				// If no post has ever been loaded, puffer is null and the exception is swallowed,
				// leaving the box unchanged. Changing Checked here raises CheckedChanged, which
				// saves the post back; it fires only when the value differs from the box's current
				// state.
				if(puffer.Gelsesen)
				{
					checkBox1.Checked=true;
				}
				else
				{
					checkBox1.Checked=false;
				}
			}
			catch
			{}				
		}
		private void CheckBox1CheckedChanged(object sender, System.EventArgs e)
		{
			try
			{
				// The box state is copied into the post and the whole post is saved at index
				// nummer; while puffer is still null the swallowed exception skips the save.
				if(checkBox1.Checked)
				{
					puffer.Gelsesen=true;
				}
				else
				{
					puffer.Gelsesen=false;
				}
				Logik.Daten.Verwalten.Beitrag_Speichern(puffer,nummer);
			}	
			catch
			{}		
		}
	}
}
