/*
 * Drives the forum reader's forms through reflection on their private fields and handlers, then
 * checks the files they leave in the data folder and the text their controls show. The settings
 * test uses its own pair of forms. All later tests share one main window and its tree and list, so
 * their order matters: fetching fills the store that the topic, thread and reply tests read, and
 * the last test disposes the window. Modal editors and dialogs are answered by a timer queued with
 * Answer before the click that opens them, because that click only returns once the dialog closes.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using GUI.Forms;

// The forum reader (012 -> 020 -> 001) against the forum server stand-in, jobs R1-R8.
static partial class Tests
{
    static void ForumTests()
    {
        // Every stored file checked below is read from this folder; the trailing slash lets forum
        // folder names and file names be appended directly.
        string data = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "/Torlenix/";

        Test("R5 Einstellungen saves user, password and forums and loads them again", () =>
        {
            Einstellungen_form settings = new Einstellungen_form();
            settings.Show();
            Get<TextBox>(settings, "Name_txt").Text = "Mia";
            Get<TextBox>(settings, "Passwort_txt").Text = "geheim";
            CheckedListBox forums = Get<CheckedListBox>(settings, "Down_wahl");
            // Only the items at index 2 and 4 of the first sixteen end up checked, so exactly two
            // True flags are expected when the file is read back.
            for (int i = 0; i < 16; i++)
                forums.SetItemChecked(i, i == 2 || i == 4);
            Click(settings, "OK_butClick");
            string[] lines = File.ReadAllLines(data + "Einstellungen.txt");
            Equal("Mia\nFalse\nFalse\nTrue\nFalse\nTrue", lines[0] + "\n" + string.Join("\n", lines, 2, 5));
            Equal(false, lines[1].Contains("geheim"));

            // A fresh form has to load the file itself: the password comes back readable and
            // exactly two forums are checked again.
            settings = new Einstellungen_form();
            settings.Show();
            Equal("geheim", Get<TextBox>(settings, "Passwort_txt").Text);
            Equal(2, Get<CheckedListBox>(settings, "Down_wahl").CheckedIndices.Count);
            Equal(true, Get<CheckedListBox>(settings, "Down_wahl").GetItemChecked(4));
            settings.Close();
        });

        // This one main window is shared by all following tests, so its tree and list are fetched
        // once and reused.
        Haubt_form main = new Haubt_form();
        main.Show();
        TreeView topics = Get<TreeView>(main, "Themen_tree");
        ListView threads = Get<ListView>(main, "Treads_list");

        Test("R1 R2 Abrufen stores the enabled feeds and their thread pages, twice without doubles", () =>
        {
            // Before any fetch the tree already has five top-level nodes.
            Equal(5, topics.Nodes.Count);
            // Fetching twice and still counting 2 threads in one forum and 1 in the other shows
            // that the second run adds no duplicates.
            Click(main, "MenuItem7Click");
            Click(main, "MenuItem7Click");
            Equal(2, Logik.Daten.Verwalten.Anzahl("C#"));
            Equal(1, Logik.Daten.Verwalten.Anzahl("Windows Forms"));
            // A feed that is not enabled gets no folder at all.
            Equal(false, Directory.Exists(data + "Ankündigungen"));
            // The first page of a thread is stored as number.html, and later pages as
            // number-page.html.
            Contains("Wie erbe ich von einer generischen Klasse?", File.ReadAllText(data + "C#/1201.html"));
            Contains("Danke, klappt!", File.ReadAllText(data + "C#/1201-2.html"));
            Contains("ListView", File.ReadAllText(data + "Windows Forms/1401.html"));
        });

        Test("R1 a thread of three pages is stored whole, each page linking the next stored one", () =>
        {
            string folder = data + "Windows Forms/";
            Func<string, string> link = file => "<a href=\"file:///" + (folder + file).Replace(" ", "%20") + "\">Weiter</a>";
            Contains(link("1401-2.html"), File.ReadAllText(folder + "1401.html"));
            Contains(link("1401-3.html"), File.ReadAllText(folder + "1401-2.html"));
            Contains("Läuft, danke!", File.ReadAllText(folder + "1401-3.html"));
            // The last page has nothing after it, so it carries no Weiter link.
            Equal(false, File.ReadAllText(folder + "1401-3.html").Contains("Weiter"));
        });

        Test("R3 picking a topic lists its threads, also for a node ending in a space", () =>
        {
            // Setting SelectedNode fires the tree's handler, which fills the thread list.
            topics.SelectedNode = topics.Nodes[1].Nodes[0];
            Equal(2, threads.Items.Count);
            // The first column holds the thread title, and the first subitem holds its author.
            Equal("Strings vergleichen|Max", threads.Items[0].Text + "|" + threads.Items[0].SubItems[1].Text);
            topics.SelectedNode = topics.Nodes[1].Nodes[1];
            Equal("ListView sortieren", threads.Items[0].Text);
        });

        Test("R4 picking a thread marks it read and shows its stored page", () =>
        {
            topics.SelectedNode = topics.Nodes[1].Nodes[0];
            threads.Items[1].Selected = true;
            Equal(false, Logik.Daten.Verwalten.Beitrag_Laden("C#", 1).Gelsesen);
            // The browser's private _address and _page text boxes reveal which file it was given
            // and what that file contains.
            AxSHDocVw.AxWebBrowser browser = Get<AxSHDocVw.AxWebBrowser>(main, "axWebBrowser1");
            Equal(data + "C#/1201.html", Get<TextBox>(browser, "_address").Text);
            Contains("Und mit Einschränkung?", Get<TextBox>(browser, "_page").Text);
        });

        Test("R8 Antworten opens the reply editor for the open thread; its menus insert BBCode", () =>
        {
            string text = null;
            int number = 0;
            // The callback is queued before the click because Antworten_menClick shows the editor
            // modally. number and text are therefore only read after the click has returned.
            Answer<Neuerbeitrag_form>(editor =>
            {
                number = editor.Nummer;
                // Bold, quote and bold again yield "[B][QUOTE][/B]": the second bold click inserts
                // the closing tag.
                Click(editor, "Fett_menClick");
                Click(editor, "Zitat_menClick");
                Click(editor, "Fett_menClick");
                text = Get<TextBox>(editor, "Text_txt").Text;
                editor.Close();
            });
            Click(main, "Antworten_menClick");
            Equal(1201, number);
            Equal("[B][QUOTE][/B]", text);
        });

        Test("R8 the Link, E-Mail and Liste dialogs add their tags, and the editor answers again after each", () =>
        {
            string text = null;
            string enabled = "";
            // Each entry is typed into the dialog's text box and confirmed with OK. For the list
            // dialog, the number type comes first, then the items, then an empty entry before the
            // closing tag.
            Action<Form, string[]> enter = (dialog, entries) =>
            {
                foreach (string entry in entries)
                {
                    Get<TextBox>(dialog, "Text_txt").Text = entry;
                    Click(dialog, "OK_butClick");
                }
            };
            Answer<Neuerbeitrag_form>(editor =>
            {
                // Each nested Answer is queued just before its menu click, so the dialog's own
                // modal loop fires it. The editor's Enabled state is recorded after each dialog,
                // and True is expected three times.
                Answer<Link_form>(link => enter(link, new[] { "Doku", "http://example.org" }));
                Click(editor, "Link_menClick");
                enabled += editor.Enabled;
                Answer<EMail_form>(mail => enter(mail, new[] { "Doku", "mia@example.org" }));
                Click(editor, "EMail_menClick");
                enabled += editor.Enabled;
                Answer<Liste_form>(list => enter(list, new[] { "1", "eins", "zwei", "" }));
                Click(editor, "Liste_menClick");
                enabled += editor.Enabled;
                text = Get<TextBox>(editor, "Text_txt").Text;
                // Cancelling closes the editor, which ends its modal loop and lets the outer click
                // return.
                Click(editor, "Abbrechen_butClick");
            });
            Click(main, "Antworten_menClick");
            Equal("TrueTrueTrue", enabled);
            Equal("[URL=http://example.org]Doku[/URL][EMAIL=mia@example.org]Doku[/EMAIL][list=1]" + Environment.NewLine + "[*]eins" + Environment.NewLine + "[*]zwei" + Environment.NewLine + "[/list]", text);
        });

        Test("R8 OK hands the open thread's addreply address to xdg-open, and the reader goes on", () =>
        {
            // A script named xdg-open that appends its arguments to a log is made executable and
            // put first on PATH, so the opened address can be read back instead of launching a
            // browser.
            string dir = Environment.GetEnvironmentVariable("HOME") + "/xdg";
            Directory.CreateDirectory(dir);
            File.WriteAllText(dir + "/xdg-open", "#!/bin/sh\necho \"$@\" >> " + dir + "/log\n");
            Process.Start("chmod", "+x " + dir + "/xdg-open").WaitForExit();
            Environment.SetEnvironmentVariable("PATH", dir + ":" + Environment.GetEnvironmentVariable("PATH"));
            Exception failure = null;
            bool open = false;
            Answer<Neuerbeitrag_form>(editor =>
            {
                // The exception is kept and rethrown after the modal click has returned, so it
                // fails the test only once the editor is closed.
                try { Click(editor, "OK_butClick"); } catch (Exception e) { failure = e; }
                // The script runs as its own process, so the test waits up to 50 × 100 ms = 5 s
                // for its log to appear.
                for (int i = 0; i < 50 && !File.Exists(dir + "/log"); i++)
                    Thread.Sleep(100);
                // A still visible editor after OK shows that OK does not close it.
                open = editor.Visible;
                editor.Close();
            });
            Click(main, "Antworten_menClick");
            if (failure != null)
                throw failure;
            // echo ends its output with a newline, and the thread id is the one opened in the
            // earlier thread test.
            Equal("http://www.torlenix.de/wbb2/addreply.php?threadid=1201\n", File.ReadAllText(dir + "/log"));
            Equal(true, open && !main.IsDisposed);
        });

        Test("R6 R7 Info opens as a dialog, Beenden closes the main window", () =>
        {
            bool shown = false;
            // MenuItem5Click shows the Info form modally, and the callback records that it really
            // appeared.
            Answer<Info_form>(info => { shown = true; info.Close(); });
            Click(main, "MenuItem5Click");
            Equal(true, shown);
            // Closing disposes the main window, so this has to stay the last test that uses it.
            Click(main, "MenuItem2Click");
            Equal(true, main.IsDisposed);
        });
    }
}
