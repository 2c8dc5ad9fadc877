using System;
using System.Windows;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Logik
{
	namespace Einstellungen
	{
		//--------------------------------------------
		//-------		 Verwaltungsklasse		 ------
		//--------------------------------------------
		public class Verwalten
		{ //	begin	public class Verwalten

			public Verwalten()	{	}

			
			//----------Speichern-------------
			public static void speichern(Logik.Einstellungen.Einstellung Einst)
			{

				// The settings live in a Torlenix folder under the user's Personal folder. Laden
				// reads the same path, so both must change together.
				string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
			
					// CreateDirectory does nothing if the folder already exists, so saving works
					// on first run and every run after.
					Directory.CreateDirectory(Ordner + "//Torlenix//");

					StreamWriter schreiber = new StreamWriter(Ordner + "//Torlenix//Einstellungen.txt");

					
						//geschrieben wird in folgenden Reihenfolge :
							//Benutzername,Passwort,Foren(16)



						schreiber.WriteLine(Einst.Benutzername);
						// The line order is the file format. Laden maps line 0 to the user name,
						// line 1 to the password and lines 2 to 17 to Foren[0] to Foren[15]. The
						// password is kept protected for the current user, as Base64.
						schreiber.WriteLine(Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(Einst.Passwort), null, DataProtectionScope.CurrentUser)));

						// The flags are written as the text True or False, which Convert.ToBoolean
						// in Laden parses back.
						schreiber.WriteLine(Convert.ToString(Einst.Foren[0]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[1]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[2]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[3]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[4]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[5]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[6]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[7]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[8]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[9]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[10]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[11]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[12]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[13]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[14]));
						schreiber.WriteLine(Convert.ToString(Einst.Foren[15]));


					schreiber.Close();
				
			}//-----------ENDE Speichern-------------


			
			//----------Laden-------------
			public static Einstellung laden()
			{
				// Start from the defaults, with all 16 sections selected. Fields not reached in
				// the file keep these values.
				Einstellung Einst = new Einstellung();

				// A missing file or a line that is not a boolean ends reading here. Fields already
				// read keep their values and the rest keep their defaults, so loading never
				// throws.
				StreamReader reader = null;
				try
				{

					int i = 0;
					string d;
					string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);

					//Datei zum lesen öffnen
					reader = new StreamReader(Ordner + "//Torlenix//Einstellungen.txt");




					//Text lesen
					while((d = reader.ReadLine()) != null )
					{
						// The line index alone decides the field. Lines after index 17 are
						// ignored, and a short file leaves the remaining sections at true.
						switch(i)
						{
							case 0://Benutzername
								Einst.Benutzername = d;
								break;
							case 1://Passwort
								// A file saved before the password was protected still holds it as text.
								try { Einst.Passwort = Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(d), null, DataProtectionScope.CurrentUser)); }
								catch { Einst.Passwort = d; }
								break;
							case 2://Foren
								Einst.Foren[0] = Convert.ToBoolean(d);
								break;
							case 3:
								Einst.Foren[1] = Convert.ToBoolean(d);
								break;
							case 4:
								Einst.Foren[2] = Convert.ToBoolean(d);
								break;
							case 5:
								Einst.Foren[3] = Convert.ToBoolean(d);
								break;
							case 6:
								Einst.Foren[4] = Convert.ToBoolean(d);
								break;
							case 7:
								Einst.Foren[5] = Convert.ToBoolean(d);
								break;
							case 8:
								Einst.Foren[6] = Convert.ToBoolean(d);
								break;
							case 9:
								Einst.Foren[7] = Convert.ToBoolean(d);
								break;
							case 10:
								Einst.Foren[8] = Convert.ToBoolean(d);
								break;
							case 11:
								Einst.Foren[9] = Convert.ToBoolean(d);
								break;
							case 12:
								Einst.Foren[10] = Convert.ToBoolean(d);
								break;
							case 13:
								Einst.Foren[11] = Convert.ToBoolean(d);
								break;
							case 14:
								Einst.Foren[12] = Convert.ToBoolean(d);
								break;
							case 15:
								Einst.Foren[13] = Convert.ToBoolean(d);
								break;
							case 16:
								Einst.Foren[14] = Convert.ToBoolean(d);
								break;
							case 17:
								Einst.Foren[15] = Convert.ToBoolean(d);
								break;

						}



						i ++;
					}


				


				}
				catch
				{}
				finally
				{
					//Datei schließen, auch wenn eine Zeile kein Wahrheitswert war
					if(reader != null) reader.Close();
				}
				
				

				return Einst;
			}//-----------ENDE Laden-------------
		}//	end 	public class Verwalten


		/// <summary>
		/// Holds the user name, the password and one selection flag per section. Foren must have
		/// exactly 16 entries, because Speichern writes Foren[0] to Foren[15] without checking the
		/// length.
		/// </summary>
		public class Einstellung
		{
			//--------
			//DatenKlasse
			//--------



			//--------
			//Membervariablen
			//--------
			private const int ANZ = 16;
			public bool[] Foren;
			private string Benutzername_str = "";
			private string Passwort_str = "";



			//-------
			//Konstruktor
			//-------
			public Einstellung()
			{
				// The index of each flag is fixed by the order of the feed blocks in Themen_laden.
				Foren = new bool[ANZ];

				//alle Foren sind anfangs ausgewählt
				for(int i = 0; i < ANZ; i++)
				{Foren[i] = true;}
			}


			public string Passwort
			{
				get
				{
					return Passwort_str;
				}
				set
				{
					Passwort_str = value;
				}
			}

			public string Benutzername
			{
				get
				{
					return Benutzername_str;
				}
				set
				{
					Benutzername_str = value;
				}
			}

		}


	}//namespace Einstellungen
}//namespace Logik
