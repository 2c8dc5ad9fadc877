/*
 * Keeps local copies of a topic's pages. Überprüfen compares the current XML list of Thema with a
 * copy saved by its previous call, and returns 15 flags marking items already seen. Laden fetches
 * one page over HTTP, drops its first script block and rewrites follow-up page links and the
 * stylesheet link to local files. It then saves the page as HTML in the Thema folder. Follow-up
 * pages are fetched by the three-argument Laden, which calls itself for further pages; both write
 * through a temporary file named after the target path plus "p".
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Windows.Forms;

namespace Logik
{
    public class Verwalten
    {
        /// <summary>
        /// Returns one flag per slot: true where the item's link id and the id of the item after it
        /// appear as the same consecutive pair in the previous copy. When no previous copy can be
        /// opened, all flags are false and the current file is copied to become the previous copy.
        /// The current file is opened outside the try, so a missing current file throws from this
        /// method.
        /// </summary>
        static public bool[] Überprüfen(string Thema)
        {

            int a=0;
            int b=0;
            string[] ArrayThreadNew = new string[15];
            string[] ArrayThreadOld = new string[15];
            // All 15 flags start false; true means the item was found in the previous list.
            bool[] Laden = new bool[15];
            for(;b<Laden.Length;b++ ){
                Laden[b]=false;
            }
            b=0;

            string c ="";

            System.IO.StreamReader ThemenDatei;
            System.IO.StreamReader PufferThemenDatei;

            string Zeile;
            string[] Array;
            string[] UpdateString;
         

            string gesplittet;
            string sortiert;

            // The current file is Thema + ".xml" in a folder under the Personal folder, and the
            // previous copy has the same name in its puffer subfolder.
            string userpath = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);

            ThemenDatei = new StreamReader(userpath + @"//Torlenix//" + Thema + ".xml");

            // Any failure to open the previous copy, not only a missing file, leads to the
            // first-call branch below.
            try
            {
                PufferThemenDatei = new StreamReader(userpath + @"//Torlenix//puffer//" + Thema + ".xml");
            }

            catch
            {// Datei nicht vorhanden
                
                   
                    // b is still 0 here, so all 15 flags are cleared again.
                    // Directory.CreateDirectory does nothing if the puffer folder already exists.
                    for (; b < Laden.Length; b++)
                    {
                        Laden[b] = false;
                    }

                    ThemenDatei.Close();

                    System.IO.Directory.CreateDirectory(userpath + @"//Torlenix//puffer//");
                    // Overwrite is true, so an existing but unreadable copy is replaced.
                    System.IO.File.Copy(userpath + @"//Torlenix//" + Thema + ".xml", userpath + @"//Torlenix//puffer//" + Thema + ".xml", true);
                    return Laden;
               
            }

            // a counts every line read and b counts closing item lines, so each link id is stored
            // at the index of the item it belongs to.
            while ((Zeile = ThemenDatei.ReadLine()) != null)// eingelesene Zeile nach vorhandenem Link absuchen und Link in Array speichern.
            {
                          
            
                if (Zeile.Length > 11)
                {
                    c = Zeile.Substring(0, 8);
                    // Only lines starting with two tabs and "<link>" count, and only from the
                    // eleventh line on (a > 9), so links in the first ten lines are ignored. The
                    // length check above leaves Substring(0, 8) enough characters.
                    if (c == "\t\t<link>" && a>9)
                    {
                        c = Zeile.Substring(8);
                        gesplittet = c;
                        // Splitting on '<' leaves the link text before its closing tag in
                        // Array[0].
                        Array = gesplittet.Split(Convert.ToChar("<"));
                        // The id is the tail of the link text: the last four characters, cut to
                        // three if they start with '=', or the last five if the sixth character
                        // from the end is '='. So "ab=123" gives "=123" and then "123", "a=12345"
                        // finds '=' at Length - 6 and gives "12345", and "ab=1234" stays "1234".
                        sortiert = Array[0].Substring(Array[0].Length - 4);
                        if (sortiert[0] == '=')
                        {
                            sortiert = sortiert.Substring(1);
                        }
                        if (Array[0][Array[0].Length - 6] == '=')
                        {
                            sortiert = Array[0].Substring(Array[0].Length - 5);

                        }
                        ArrayThreadNew[b] = sortiert;
                    }
                }
                  // A line of exactly a tab and "</item>" ends an item and moves later links to
                  // the next slot.
                  if(Zeile=="\t</item>"){
                      b++;
                  }
                  a++;
                
            }
            
            
            b = 0;
            a = 0;
            // Same parsing as above, applied to the previous copy to fill ArrayThreadOld.
            while ((Zeile = PufferThemenDatei.ReadLine()) != null)// eingelesene Zeile nach vorhandenem Link absuchen und Link in Array speichern.
            {


                if (Zeile.Length > 11)
                {
                    c = Zeile.Substring(0, 8);
                    if (c == "\t\t<link>" && a > 9)
                    {
                        c = Zeile.Substring(8);
                        gesplittet = c;
                        UpdateString = gesplittet.Split(Convert.ToChar("<"));
                        sortiert = UpdateString[0].Substring(UpdateString[0].Length - 4);
                        if (sortiert[0] == '=')
                        {
                            sortiert = sortiert.Substring(1);
                        }
                        if (UpdateString[0][UpdateString[0].Length - 6] == '=')
                        {
                            sortiert = UpdateString[0].Substring(UpdateString[0].Length - 5);

                        }
                        ArrayThreadOld[b] = sortiert;
                    }
                }
                if (Zeile == "\t</item>")
                {
                    b++;
                }
                a++;
            }


            b = 0;
            a = 0;

            // Every current slot b is compared with every previous slot a from 0 to 13.
            while (b < ArrayThreadNew.Length)
            {
                    while (a < ArrayThreadNew.Length-1)
                    {
                        try
                        {
                            // Example: current ids 7, 5 against previous ids 9, 7, 5 match at a =
                            // 1, so slot 0 becomes true. Unfilled slots are null in both arrays
                            // and null equals null, so empty trailing slots also count as
                            // matching.
                            if (ArrayThreadNew[b] == ArrayThreadOld[a] && ArrayThreadNew[b + 1] == ArrayThreadOld[a + 1])
                            {
                                Laden[b] = true;
                            }
                        }
                        catch
                        { }
                        a++;
                    }
                a = 0;
                b++;
            }

            // Slot 14 is counted as present when slots 12 and 13 both are.
            if (Laden[13] == true && Laden[12] == true)
            {
                Laden[14]=true;
            }


            ThemenDatei.Close();
            PufferThemenDatei.Close();
            // The current file replaces the previous copy only after the comparison, so the next
            // call compares against this run's list.
            System.IO.File.Copy(userpath + @"//Torlenix//" + Thema + ".xml", userpath + @"//Torlenix//puffer//" + Thema + ".xml", true);
            return Laden;
        }



        /// <summary>
        /// Saves one page as the four-character id plus ".html" in the Thema folder. The address
        /// must end with the id, a slash and "thread.html", because the id and the follow-up page
        /// addresses are cut at fixed offsets from its end. A "Weiter" link to pages 2 to 6 makes
        /// it download that page at once through the three-argument overload.
        /// </summary>
        public static   void Laden(string Addresse, string Thema)
        {
            string a = "";
            int b = 0;

            // For an address ending in "/1234/thread.html", the four characters before the last 12
            // give a = "1234".
            a = Addresse.Substring(Addresse.Length - 16, 4);

            // The target ends in "/1234.html" for that example. Datei keeps this form for all file
            // access, while Pfad is rewritten below for use in links.
            string Pfad = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + "/Torlenix/" + Thema + "/" + a + ".html";
                
              string Pfad2= Pfad;
                string Datei = Pfad;
                string d = "";
                Uri Webadresse = new Uri(Addresse);
                WebRequest Anfrage = System.Net.WebRequest.Create(Webadresse);
                // GetResponse waits for the server and throws on failure, which ends the method
                // before the temporary file is created.
                WebResponse Antwort = Anfrage.GetResponse();
                StreamReader AntwortLeser = new StreamReader(Antwort.GetResponseStream());
                // Filtered lines go to a temporary file next to the target and are post-processed
                // after the download.
                StreamWriter Schreiben3 = new StreamWriter(Pfad + "p");
                bool Script = false;
                bool EndScript = false;


                string[] zuerstattPfad = Pfad.Split(' ');
                Pfad = "";
                for (b = 0; b < zuerstattPfad.Length; b++)
                {
                    if (Pfad == "")
                    {
                        Pfad = zuerstattPfad[b];
                    }
                    else
                    {
                        Pfad = Pfad + "%20" + zuerstattPfad[b];
                    }
                }

                b = 0;

                while ((d = AntwortLeser.ReadLine()) != null)
                {

                    // A line exactly equal to the script opening tag starts skipping, and the
                    // "</script>" line is skipped too because Script is cleared only at the start
                    // of the next line. EndScript is never reset, so after the first closing tag
                    // Script is cleared on every line and a later opening tag drops only its own
                    // line.
                    if (EndScript)
                    {
                        Script = false;

                    }


                    if (d == "<script type=\"text/javascript\">")
                    {
                        Script = true;
                    }


                    if (d == "</script>")
                    {
                        EndScript = true;
                    }
                    if (Script == false)
                    {
                        if (d == "<a href=\"archive/" + a + "/2/thread.html\">Weiter</a>")
                        {
                            // Cutting ".html" (5 characters) and adding "-2.html" turns
                            // ".../1234.html" into ".../1234-2.html", the name the overload saves
                            // under.
                            Pfad2 = Pfad.Substring(0, Pfad.Length - 5);
                            Pfad2 = Pfad2 + "-2.html";
                            Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                            // Dropping "thread.html" (11 characters) and appending the page gives
                            // ".../1234/2/thread.html".
                            Addresse = Addresse.Substring(0, Addresse.Length - 11) + Convert.ToString(2) + "/thread.html";
                            // The nested download finishes before the rest of this page is read,
                            // and it may follow further "Weiter" links itself.
                            Laden(Addresse, Thema,2);

                        }
                        else if (d == "<a href=\"archive/" + a + "/3/thread.html\">Weiter</a>")
                        {
                             Pfad2 = Pfad.Substring(0, Pfad.Length - 5);
                            Pfad2 = Pfad2 + "-3.html";
                            Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                            Addresse = Addresse.Substring(0, Addresse.Length - 11) + Convert.ToString(3) + "/thread.html";
                            Laden(Addresse, Thema, 3);
                        }
                        else if (d == "<a href=\"archive/" + a + "/4/thread.html\">Weiter</a>")
                        {
                            Pfad2 = Pfad.Substring(0, Pfad.Length - 5);
                            Pfad2 = Pfad2 + "-4.html";
                            Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                            Addresse = Addresse.Substring(0, Addresse.Length - 11) + Convert.ToString(4) + "/thread.html";
                            Laden(Addresse, Thema, 4);

                        }

                        else if (d == "<a href=\"archive/" + a + "/5/thread.html\">Weiter</a>")
                        {
                            Pfad2 = Pfad.Substring(0, Pfad.Length - 5);
                            Pfad2 = Pfad2 + "-5.html";
                            Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                            Addresse = Addresse.Substring(0, Addresse.Length - 11) + Convert.ToString(5) + "/thread.html";
                            Laden(Addresse, Thema, 5);

                        }

                        else if (d == "<a href=\"archive/" + a + "/6/thread.html\">Weiter</a>")
                        {
                            Pfad2 = Pfad.Substring(0, Pfad.Length - 5);
                            Pfad2 = Pfad2 + "-6.html";
                            Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                            Addresse = Addresse.Substring(0, Addresse.Length - 11) + Convert.ToString(6) + "/thread.html";
                            Laden(Addresse, Thema, 6);

                        }
                        //link zu Css einsetzen
                        else if (d == "<link rel=\"stylesheet\" href=\"archive/archive.css\" />")
                        {
                            // Removing "1234.html" (9 characters) from Datei gives the Thema
                            // folder, so one archive.css is shared by all pages of that topic.
                            string c = Datei.Substring(0, Datei.Length - 9) + "archive.css";
                            if (File.Exists(c))
                            {
                                // The new tag points to the local archive.css, and the last three
                                // characters of the original line, " />", close it again.
                                Schreiben3.WriteLine("<link rel=\"stylesheet\"  href=\"file:///" + Pfad.Substring(0, Pfad.Length - 10) + "/archive.css\"" + d.Substring(d.Length - 3, 3));

                            }
                            else
                            { 
                            
                                // The stylesheet is downloaded only when it is not yet in the
                                // Thema folder, and it is read with the system default encoding.
                                Uri Web = new Uri("http://www.torlenix.de/wbb2/archive/archive.css");
                                WebRequest WebAnfrage = System.Net.WebRequest.Create(Web);
                                WebResponse WebAntwort = WebAnfrage.GetResponse();
                                StreamReader Lesen = new StreamReader(WebAntwort.GetResponseStream(), Encoding.Default);
                                StreamWriter Schreiben = new StreamWriter(c);
                                Schreiben.WriteLine(Lesen.ReadToEnd());
                                Schreiben.Close();
                                Lesen.Close();
                                Schreiben3.WriteLine("<link rel=\"stylesheet\"  href=\"file:///" + Pfad.Substring(0, Pfad.Length - 10) + "/archive.css\"" + d.Substring(d.Length - 3, 3));
                            }
                        }


                        else
                        {
                            Schreiben3.WriteLine(d);
                        }
                    }
                }
                
                Schreiben3.Close();
                AntwortLeser.Close();


                // The temporary file is read whole, corrected, written to Datei and deleted. Datei
                // is then copied byte by byte behind a byte order mark.
                StreamReader lesen2 = new StreamReader(Datei + "p");
                StreamWriter Schreiben2 = new StreamWriter(Datei);
                d = lesen2.ReadToEnd();
            
                // Every '¼' is replaced, but only the first 'Ã' after position 0 is removed. UTF-8
                // 'ü' read as single-byte text shows as "Ã¼", so the first such pair becomes 'ü'.
                d = d.Replace('¼', 'ü');
                if (d.IndexOf('Ã') > 0)
                {
                    d = d.Remove(d.IndexOf('Ã'),1);
                }
                // The whole corrected page text is also printed to the console.
                Console.WriteLine(d);
                
                lesen2.Close();
                Schreiben2.WriteLine(d);
                Schreiben2.Close();
                System.IO.File.Delete(Datei+"p");

                FileStream fstream = new FileStream(Datei, FileMode.Open);

                //Zielstream erzeugen
                FileStream fstreamNew = new FileStream(Datei + "y", FileMode.Create);

                // Byteorderzeichen schreiben
                fstreamNew.WriteByte(239);
                fstreamNew.WriteByte(187);
                fstreamNew.WriteByte(191);

                //und Datei kopieren Byte fuer Byte
                int k = 0;
                // k starts at 0, so the first pass writes nothing. After that every byte read is
                // written except the value 0, and ReadByte's -1 at the end stops the loop.
                while (k != -1)
                {
                    if (k != 0)
                    {
                        fstreamNew.WriteByte(Convert.ToByte(k));
                    }
                    k = fstream.ReadByte();
                }

                fstream.Close();
                fstreamNew.Close();

                // alt loeschen und neu umbenennen 
                File.Delete(Datei);
                File.Move(Datei + "y", Datei);
                System.IO.File.Delete(Datei + "y");
        }

        /// <summary>
        /// Saves follow-up page Seite as id + "-" + Seite + ".html". Addresses here end in the id,
        /// the page digit and "/thread.html", so the offsets are two characters longer than in the
        /// two-argument method and assume a single-digit page. Its own "Weiter" links call this
        /// overload again.
        /// </summary>
        public static void Laden(string Addresse, string Thema, int Seite)
        {

            string a = "";
            int b = 0;

            // For ".../1234/2/thread.html", the four characters starting 18 from the end are again
            // "1234".
            a = Addresse.Substring(Addresse.Length - 18, 4);
            string Pfad = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + "/Torlenix/" + Thema + "/" + a + "-" + Convert.ToString(Seite) + ".html";


            string Pfad2 = Pfad;
            string Datei = Pfad;
            string d = "";
            Uri Webadresse = new Uri(Addresse);
            WebRequest Anfrage = System.Net.WebRequest.Create(Webadresse);
            WebResponse Antwort = Anfrage.GetResponse();
            StreamReader AntwortLeser = new StreamReader(Antwort.GetResponseStream());
            StreamWriter Schreiben3 = new StreamWriter(Pfad + "p");
            bool Script = false;
            bool EndScript = false;


            string[] zuerstattPfad = Pfad.Split(' ');
            Pfad = "";
            for (b = 0; b < zuerstattPfad.Length; b++)
            {
                if (Pfad == "")
                {
                    Pfad = zuerstattPfad[b];
                }
                else
                {
                    Pfad = Pfad + "%20" + zuerstattPfad[b];
                }
            }



            while ((d = AntwortLeser.ReadLine()) != null)
            {

                if (EndScript)
                {
                    Script = false;

                }


                if (d == "<script type=\"text/javascript\">")
                {
                    Script = true;
                }


                if (d == "</script>")
                {
                    EndScript = true;
                }
                if (Script == false)
                {
                    if (d == "<a href=\"archive/" + a + "/2/thread.html\">Weiter</a>")
                    {
                        // Removing "-2.html" (7 characters) from a name such as ".../1234-3.html"
                        // and adding "-2.html" gives the page-2 file ".../1234-2.html".
                        Pfad2 = Pfad.Substring(0, Pfad.Length - 7);
                        Pfad2 = Pfad2 + "-2.html";
                        Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                        Addresse = Addresse.Substring(0, Addresse.Length - 13) + Convert.ToString(2) + "/thread.html";
                        Laden(Addresse, Thema, 2);

                    }
                    else if (d == "<a href=\"archive/" + a + "/3/thread.html\">Weiter</a>")
                    {
                        Pfad2 = Pfad.Substring(0, Pfad.Length - 7);
                        Pfad2 = Pfad2 + "-3.html";
                        Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                        // From ".../1234/2/thread.html", dropping "2/thread.html" (13 characters)
                        // and appending "3/thread.html" gives ".../1234/3/thread.html".
                        Addresse = Addresse.Substring(0, Addresse.Length - 13) + Convert.ToString(3) + "/thread.html";
                        Laden(Addresse, Thema, 3);
                    }
                    else if (d == "<a href=\"archive/" + a + "/4/thread.html\">Weiter</a>")
                    {
                        Pfad2 = Pfad.Substring(0, Pfad.Length - 7);
                        Pfad2 = Pfad2 + "-4.html";
                        Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                        Addresse = Addresse.Substring(0, Addresse.Length - 13) + Convert.ToString(4) + "/thread.html";
                        Laden(Addresse, Thema, 4);

                    }

                    else if (d == "<a href=\"archive/" + a + "/5/thread.html\">Weiter</a>")
                    {
                        Pfad2 = Pfad.Substring(0, Pfad.Length - 7);
                        Pfad2 = Pfad2 + "-5.html";
                        Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                        Addresse = Addresse.Substring(0, Addresse.Length - 13) + Convert.ToString(5) + "/thread.html";
                        Laden(Addresse, Thema, 5);

                    }

                    else if (d == "<a href=\"archive/" + a + "/6/thread.html\">Weiter</a>")
                    {
                        Pfad2 = Pfad.Substring(0, Pfad.Length - 7);
                        Pfad2 = Pfad2 + "-6.html";
                        Schreiben3.WriteLine("<a href=\"file:///" + Pfad2 + "\">Weiter</a>");
                        Addresse = Addresse.Substring(0, Addresse.Length - 13) + Convert.ToString(6) + "/thread.html";
                        Laden(Addresse, Thema, 6);

                    }
                    //link zu Css einsetzen
                    else if (d == "<link rel=\"stylesheet\" href=\"archive/archive.css\" />")
                    {
                        // Removing "1234-2.html" (11 characters) gives the same Thema folder as
                        // the first page. Pfad minus 12 also drops the slash before "/archive.css"
                        // is added.
                        string c = Datei.Substring(0, Datei.Length - 11) + "archive.css";
                        if (File.Exists(c))
                        {
                            Schreiben3.WriteLine("<link rel=\"stylesheet\"  href=\"file:///" + Pfad.Substring(0, Pfad.Length - 12) + "/archive.css\"");

                        }
                        else
                        {//Lade Css von Internet
                            // The local link is written before the stylesheet is downloaded.
                            Schreiben3.WriteLine("<link rel=\"stylesheet\"  href=\"file:///" + Pfad.Substring(0, Pfad.Length - 12) + "/archive.css\"");
                            Uri Web = new Uri("http://www.torlenix.de/wbb2/archive/archive.css");
                            WebRequest WebAnfrage = System.Net.WebRequest.Create(Web);
                            WebResponse WebAntwort = WebAnfrage.GetResponse();
                            StreamReader Lesen = new StreamReader(WebAntwort.GetResponseStream(), Encoding.Default);
                            StreamWriter Schreiben = new StreamWriter(c);
                            Schreiben.WriteLine(Lesen.ReadToEnd());
                            Schreiben.Close();
                            Lesen.Close();
                         
                        }
                    }


                    else
                    {
                        Schreiben3.WriteLine(d);
                    }
                }
            }

            //schreibe alles in ersten Pfad zum lesen
            Schreiben3.Close();
            AntwortLeser.Close();


            StreamReader lesen2 = new StreamReader(Datei + "p");
            // The text corrections match the first page, but the page is written straight to Datei
            // with Encoding.UTF8, and the StreamWriter writes the UTF-8 byte order mark itself, so
            // no byte copy follows. The temporary "p" file stays on disk.
            StreamWriter Schreiben2 = new StreamWriter(Datei, false, Encoding.UTF8);
             d = lesen2.ReadToEnd();

            d = d.Replace('¼', 'ü');
            if (d.IndexOf('Ã') > 0)
            {
                d = d.Remove(d.IndexOf('Ã'), 1);
            }
            Console.WriteLine(d);
            lesen2.Close();
            Schreiben2.WriteLine(d);
            Schreiben2.Close();

        }
    }
}
