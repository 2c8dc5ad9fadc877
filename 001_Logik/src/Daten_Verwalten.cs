/*
 * Mirrors forum feeds into numbered text files under the user's Personal folder and keeps those
 * lists current. Themen_laden downloads the feed of each topic switched on in the settings, saves
 * it as an XML file and hands it to Thema_Einlesen, which picks out up to 15 posts by matching
 * fixed line prefixes. Each post is pushed to the top of its topic folder by Beitrag_Speichern,
 * which shifts older files down, and doppelteentf then removes entries with repeated titles. The
 * folder's anz.txt holds the post count that the loading, searching and shifting code relies on,
 * so the methods that add or remove files also rewrite it.
 */
using System;
using System.Windows;
using System.Text;
using System.IO;
using System.Net;

namespace Logik
{	
	namespace Daten
	{
		//--------------------------------------------
		//-------		 Verwaltungsklasse		 ------
		//--------------------------------------------
	public class Verwalten
	{ //	begin	public class Verwalten

		public Verwalten()	{	}


		//-------------Thema_Einlesen------------
		public static void Thema_Einlesen(string Thema)
		{
			// Parses the saved feed line by line, without an XML parser, so it depends on the
			// exact tab indentation of each line; no line among the first ten is ever taken as a
			// title or link, because of the d > 9 tests.
			int i = 0;
			// Fifteen slots cap how many items are read; i counts finished items and ends the read
			// loop once every slot is filled.
			Daten.Beitrag[] B = new Daten.Beitrag[15];

			for ( ; i < B.Length ; i++)
			{B[i] = new Daten.Beitrag();}

			//Varriablen iniitialisieren
			i = 0;
			// d counts every line read, including skipped link lines, and gates the prefix checks
			// below.
			int d = 0;
			string Lesen = "";

			//xml datei laden
			string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
			// The file name is the topic plus .xml, the same name Themen_laden writes; a missing
			// file throws here, before anything is saved.
			StreamReader reader = new StreamReader(Ordner + "//Torlenix//" + Thema + ".xml");
	


			//Text auslesen
			while(i < B.Length && (Lesen = reader.ReadLine()) != null)
			{
					//nach Überschriften Suchen
					if(Lesen.Length > 11)
					{
						// Lines of 11 characters or fewer are never checked; the first 9
						// characters must be two tabs plus <title>.
						string Ueberschrift = Lesen.Substring(0,9);
						if(Ueberschrift == "\t\t<title>" & d > 9)
						{
							// Text before the first ':' after the prefix becomes the title, and
							// text after it up to the next '<' the author;
							// "\t\t<title>Hilfe:xy</title>" gives title "Hilfe" and author "xy".
							// Without a ':' the author keeps its empty default.
							string[] titel = Lesen.Split(Convert.ToChar(":"));
							B[i].Titel = titel[0].Substring(9);

							if(titel.Length > 1)
							{
								string[] autor = titel[1].Split(Convert.ToChar("<"));
								B[i].Autor = autor[0];
							}
						}
					}

					//Nach Links suchen
					if(Lesen.Length > 11)
					{
						string link1 = Lesen.Substring(0,8);
						if(link1 == "\t\t<link>" & d > 9)
						{
							link1 = Lesen.Substring(8);

							string[] link = link1.Split(Convert.ToChar("<"));

							// Links shorter than 6 characters are skipped; continue bypasses the
							// d++ at the loop's end, so d is counted here.
							if(link[0].Length < 6)
							{
								d++;
								continue;
							}

							// Takes the number after the last '=' from the end of the link: the
							// last four characters, trimmed to three when they start with '=', or
							// the last five when '=' sits six from the end. "...=123" gives "123",
							// "...=1234" stays "1234", "...=12345" gives "12345".
							string link2 = link[0].Substring(link[0].Length - 4);

							if(link2[0] == '=')
							{
								link2 = link2.Substring(1);
							}

							if(link[0][link[0].Length-6] == '=')
							{link2 = link[0].Substring(link[0].Length-5);}

							// The number goes into a fixed archive thread address; this string is
							// what Finden compares against.
							B[i].Link = "www.torlenix.de/wbb2/archive/" + link2 + "/thread.html";
						}
					}

					// A line of exactly one tab plus </item> closes the current post, so later
					// title and link lines fill the next slot.
					if(Lesen == "\t</item>")
					{i++;}

					d++;
			}



			d = i-1;


			// Überprüfen's result is indexed by d below, so it needs at least i entries.
			bool[] Zgelesen = Logik.Verwalten.Überprüfen(Thema);

			// Saving runs from the last item back to the first because each save puts its post at
			// position 0. Items X, Y, Z are saved as Z, Y, X, leaving X at 0, Y at 1 and Z at 2
			// above older posts.
			for( ; d >= 0 ; d--)
			{
				//Beitrag Zuweisen

				B[d].Thema = Thema;
				if(Zgelesen[d])
					{B[d].Gelsesen = false;}
				else
					{B[d].Gelsesen = true;}
			


				//Speichern
				Verwalten.Beitrag_Speichern(B[d]);
			}

			// Deduplication runs after all new posts are in, so when a post from an earlier run
			// repeats, the copy with the lower number, the newer one, is kept.
			Verwalten.doppelteentf(Thema);


			d = i - 1;

			new Warten_form(d, B, Zgelesen, Thema);

			reader.Close();
		}//------------ENDE Thema_Einlesen---------


		//-----------Beitrag_Speichern-------------
		public static void Beitrag_Speichern(Daten.Beitrag Speicher)
		{
			//Anzahl der schon gespeicherten Nachrichten im aktuellem Thema laden
			string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
			// Inserts a post at position 0 of its topic folder. The count from anz.txt drives the
			// shift and falls back to 0 when the file is missing or not a number, as on the first
			// save into a new topic.
			int d = 0;


			StreamReader reader;
			try
			{
				reader = new StreamReader(Ordner + "//Torlenix//" + Speicher.Thema + "//anz.txt",Encoding.Default);

				d = Convert.ToInt32(reader.ReadLine());

				reader.Close();
			}
			catch
			{
				d = 0;
			}

			//gibt es den Ordner schon?
			Directory.CreateDirectory(Ordner + "//Torlenix//" + Speicher.Thema); 



			//Alle Beitraege nach unten kopieren und Letzten überschreiben
			for( ; d >= 0 ;d--)
			{
				//Letzten Beitrag Laden
				Daten.Beitrag Letzt = Beitrag_Laden(Speicher.Thema, d);


				// The shift walks from the highest number down, moving file d to d+1, so nothing
				// is overwritten before it is copied. It starts at the count itself, one past the
				// last post, where Beitrag_Laden yields an empty post if no file exists. With a
				// count of 2, files 2, 1 and 0 move to 3, 2 and 1.
				StreamWriter schreiber = new StreamWriter(Ordner + "//Torlenix//" + Speicher.Thema + "//" + Convert.ToString(d+1) + ".txt");

					//BeitragLaden

					schreiber.WriteLine(Letzt.Titel);
					schreiber.WriteLine(Letzt.Link);
					schreiber.WriteLine(Letzt.Autor);
					schreiber.WriteLine(Convert.ToString(Letzt.Gelsesen));
					// Each shifted copy gets the new post's topic, not the one read from the file.
					schreiber.WriteLine(Speicher.Thema);



				schreiber.Close();

			}



			//an der sptze den neuen Beitrag speichern
				
			StreamWriter schreiber2 = new StreamWriter(Ordner + "//Torlenix//" + Speicher.Thema + "//0.txt");

			// Same five-line layout that Beitrag_Laden reads: title, link, author, read flag,
			// topic.
			schreiber2.WriteLine(Speicher.Titel);
			schreiber2.WriteLine(Speicher.Link);
			schreiber2.WriteLine(Speicher.Autor);
			schreiber2.WriteLine(Convert.ToString(Speicher.Gelsesen));
			schreiber2.WriteLine(Speicher.Thema);

			schreiber2.Close();

			//Anzahl-Datei aktualsiern
			// The loop has left d at -1, so the count is read again: after the shift it is one
			// higher. With a count of 3 before, 4 is written.
			d = Anzahl(Speicher.Thema) + 1;
			StreamWriter schreiber3 = new StreamWriter(Ordner + "//Torlenix//" + Speicher.Thema + "//anz.txt");

			schreiber3.WriteLine(d);

			schreiber3.Close();
		}//------------ENDE Beitrag_Speichern-------------

		//-----------Beitrag_Speichern_an_bestimmter_Stelle-------------
		public static void Beitrag_Speichern(Daten.Beitrag Speicher, int nummer)
		{
			// Overwrites one numbered file in place without creating the folder or changing the
			// count, so a number at or above Anzahl is not reached by the loops that run up to the
			// count.
			string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);



			StreamWriter schreiber = new StreamWriter(Ordner + "//Torlenix//" + Speicher.Thema + "//" + Convert.ToString(nummer) + ".txt");

					//BeitragLaden

					schreiber.WriteLine(Speicher.Titel);
					schreiber.WriteLine(Speicher.Link);
					schreiber.WriteLine(Speicher.Autor);
					schreiber.WriteLine(Convert.ToString(Speicher.Gelsesen));
					schreiber.WriteLine(Speicher.Thema);



			schreiber.Close();

			
		}//------------ENDE Beitrag_Speichern_an_bestimmter_Stelle-------------

		//-----------Anzahl-------------
		public static int Anzahl(string Thema)
		{
			// Returns the stored post count, or 0 when anz.txt is missing or its first line is not
			// a number; an empty file also gives 0, because Convert.ToInt32 turns a null string
			// into 0.
			string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
			int d = 0;


			StreamReader reader;
			try
			{
				reader = new StreamReader(Ordner + "//Torlenix//" + Thema + "//anz.txt",Encoding.Default);

				d = Convert.ToInt32(reader.ReadLine());

				reader.Close();
			}
			catch
			{
				d = 0;
			}

			return d;
		}//------------ENDE Anzahl---------

		//-----------Beitrag_Laden-------------
		public static Daten.Beitrag Beitrag_Laden(string Thema, int nummer)
		{
			// Reads the lines in the order the save methods write them. Any failure, such as a
			// missing file, is swallowed and the post is returned with the fields read so far and
			// defaults for the rest, so callers never get null.
			Beitrag Newi = new Beitrag();

			try
			{
				string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);

				StreamReader reader;
	
					reader = new StreamReader(Ordner + "//Torlenix//" + Thema + "//" + Convert.ToString(nummer) + ".txt");
					
					//BeitragLaden
						Newi.Titel = reader.ReadLine();
						Newi.Link = reader.ReadLine();
						Newi.Autor = reader.ReadLine();
						Newi.Gelsesen = Convert.ToBoolean(reader.ReadLine());
						Newi.Thema = reader.ReadLine();

					reader.Close();

			}

			catch{}
			return Newi;
		}//------------ENDE Beitrag_Laden---------


		//-----------doppelteentf-------------
		public static void doppelteentf(string Thema)
		{	
			// Removes posts whose first line, the title, matches that of a lower-numbered post.
			// The count is re-read with Anzahl at each loop test because every removal lowers it.
			// Titles A, B, A, C with count 4: at i=0 the A at 2 is found, file 3 moves to 2, file
			// 4 is deleted and the count becomes 3, leaving A, B, C.
			int i = 0,ii = 0,d = 0;
			string zgleich = "", gleich = "";

			int Anz = Anzahl(Thema);

			string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);


			for( ; i< Anzahl(Thema) ;i++)
			{

				StreamReader reader;


				//zu vergleichender String
				reader = new StreamReader(Ordner + "//Torlenix//" + Thema + "//" + Convert.ToString(i) + ".txt",Encoding.Default);
				zgleich = reader.ReadLine();

				reader.Close();
				

					//Vergleiche mit anderen Strings
					ii = i + 1;
					// ii is not advanced after a removal, because the file that moved into
					// position ii has not been compared yet.
					while( ii < Anzahl(Thema))
					{


					
						reader = new StreamReader(Ordner + "//Torlenix//" + Thema + "//" + Convert.ToString(ii) + ".txt",Encoding.Default);
						gleich = reader.ReadLine();

						reader.Close();


						//Wenn er ein doppeltes findet
						if(zgleich == gleich)
						{
							
							//Alle ab dem doppelten nach oben verschieben

							d = ii;

						
							// Each later file moves one number down, overwriting the duplicate;
							// the last post then exists twice, at count-2 and count-1.
							for( ; d < Anzahl(Thema)-1 ; d++)
							{
								//Letzten Beitrag Laden
								Daten.Beitrag Letzt = Beitrag_Laden(Thema, d+1);



								StreamWriter schreiber = new StreamWriter(Ordner + "//Torlenix//" + Thema + "//" + System.Convert.ToString(d) + ".txt");

								//BeitragLaden

								schreiber.WriteLine(Letzt.Titel);
								schreiber.WriteLine(Letzt.Link);
								schreiber.WriteLine(Letzt.Autor);
								schreiber.WriteLine(Convert.ToString(Letzt.Gelsesen));
								schreiber.WriteLine(Letzt.Thema);



								schreiber.Close();

							}

						//Letzten Beitrag  löschen

							int Anzahl2 = Anzahl(Thema);
							// The file numbered with the old count, one past the last post, is
							// deleted; the copy at count-1 remains on disk but falls outside the
							// lowered count.
							File.Delete(Ordner + "//Torlenix//" + Thema + "//" + Convert.ToString(Anzahl2) + ".txt");

						//Anzahl anpassen
							Anzahl2--;

							StreamWriter writer;
							writer = new StreamWriter(Ordner + "//Torlenix//" + Thema + "//anz.txt");
							writer.WriteLine(Anzahl2);
							writer.Close();
							
						}
						else
						{ii++;}
					}
			}



			//letztenb eitrag löschen
			int Ungültig = Anzahl(Thema);

			// After all comparisons, the file numbered with the count is removed; it lies past the
			// last post (Beitrag_Speichern leaves an empty one there), so the count stays.
			File.Delete(Ordner + "//Torlenix//" + Thema + "//" + Convert.ToString(Ungültig) + ".txt");

			//neue Anzahl schreiben
			StreamWriter schreiber1;
			schreiber1 = new StreamWriter(Ordner + "//Torlenix//" + Thema + "//anz.txt");
			schreiber1.WriteLine(Ungültig);
			schreiber1.Close();
										
		}//------------ENDE doppelteentf---------

		//----------Finden----------
		public static int Finden(string link, string Thema)
		{

			// Scans the topic from 0 for the first post whose Link equals the given string exactly
			// and returns its number; Int32.MinValue means no match, so a caller has to test for
			// it before using the result as an index.
			int i = 0;
			Daten.Beitrag Intens;

			int d = Anzahl(Thema);

			for( ; i < d ; i++)
			{
				Intens = Beitrag_Laden(Thema,i);

				if(Intens.Link == link)
				{
					return  i;
				}
			}
			return Int32.MinValue;
		}//----------Finden----------


		//-----------Themen laden--------------
		public static void Themen_laden()
		{
			// Refreshes each topic switched on in the settings, in Foren order from 0 to 15. Each
			// block fetches one feed, writes the whole response to <topic>.xml and passes the same
			// topic name to Thema_Einlesen, which uses it for that file and for the folder. A
			// failed request throws out of this method, so topics after it are not refreshed.
			string Ordner = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
			// A fresh profile has no data folder yet; the feeds are stored in it.
			Directory.CreateDirectory(Ordner + "//Torlenix//");

			//einstellungen laden
				Einstellungen.Einstellung Einst = Einstellungen.Verwalten.laden();


			// The settings file stores these flags in the same order, so reordering the blocks
			// changes which topic each saved flag controls.
			if(Einst.Foren[0])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=13");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Ankündigungen.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Ankündigungen");
			}


			if(Einst.Foren[1])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=37");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Wünsche und Kritik.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Wünsche und Kritik");
			}



			if(Einst.Foren[2])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=23");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//C#.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("C#");
			}




			if(Einst.Foren[3])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=60");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Sicherheit.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Sicherheit");

			}


			if(Einst.Foren[4])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=24");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Windows Forms.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Windows Forms");
	
			}


			if(Einst.Foren[5])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=28");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//ASP.NET.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("ASP.NET");
	
			}


			if(Einst.Foren[6])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=29");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//ADO.NET.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("ADO.NET");
	
			}


			if(Einst.Foren[7])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=25");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//DirectX.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("DirectX");
	
			}


			if(Einst.Foren[8])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=59");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Enterprise-Entwicklung.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Enterprise-Entwicklung");
	
			}


			if(Einst.Foren[9])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=50");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Integrierte Entwicklungsumgebungen.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Integrierte Entwicklungsumgebungen");
	
			}


			if(Einst.Foren[10])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=62");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Frameworks.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Frameworks");
	
			}


			if(Einst.Foren[11])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=46");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Webserver.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Webserver");
	
			}




			if(Einst.Foren[12])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=63");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Werkzeuge.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Werkzeuge");
	
			}


			if(Einst.Foren[13])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=57");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Projekte.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Projekte");
	
			}
	

			if(Einst.Foren[14])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=33");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//Sonstiges.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen("Sonstiges");
	
			}
	
			if(Einst.Foren[15])
			{
				Uri Seite = new Uri("http://www.torlenix.de/wbb2/rdffeed.php?id=67");

				WebRequest Anfrage = WebRequest.Create(Seite);
				WebResponse Antwort = Anfrage.GetResponse();

				StreamReader reader = new StreamReader(Antwort.GetResponseStream(),Encoding.Default);
				StreamWriter writer = new StreamWriter(Ordner + "//Torlenix//.NET Komponentensammlung.xml");
				writer.WriteLine(reader.ReadToEnd());

				writer.Close();
				reader.Close();

				Daten.Verwalten.Thema_Einlesen(".NET Komponentensammlung");
	
			}


	}//------------ENDE Themen laden---------

	}//	end 	public class Verwalten
	
	/// <summary>
	/// Holds one post as read from or written to a numbered file; every field starts as an empty
	/// string or false, which is also what Beitrag_Laden returns for a missing file.
	/// </summary>
	public class Beitrag
	{
		//--------
		//DatenKlasse
		//--------



		//--------
		//Membervariablen
		//--------
		private string Titel_str = "";
		private string Link_str = "";
		private string Autor_str = "";
		private string Thema_str = "";
		private bool Gelesen_bool = false;

		

		//-------
		//Konstruktor
		//-------
		public Beitrag()			{			}	//Defaultwerte werden automatisch zugewesen


		public string Titel
		{
			get
			{
				return Titel_str;
			}
			set
			{
				Titel_str = value;
			}
		}

		public string Link
		{
			get
			{
				return Link_str;
			}
			set
			{
				Link_str = value;
			}
		}

		public string Autor
		{
			get
			{
				return Autor_str;
			}
			set
			{
				Autor_str = value;
			}
		}

		public string Thema
		{
			get
			{
				return Thema_str;
			}
			set
			{
				Thema_str = value;
			}
		}

		/// <summary>
		/// Saved as "True" or "False" through Convert.ToString and parsed back with
		/// Convert.ToBoolean.
		/// </summary>
		public bool Gelsesen
		{
			get
			{
				return Gelesen_bool;
			}
			set
			{
				Gelesen_bool = value;
			}
		}

	}
	}//namespace Daten
}//namespace Logik
