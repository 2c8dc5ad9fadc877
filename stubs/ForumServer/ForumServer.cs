/*
 * Stand-in for the forum server www.torlenix.de (which can't be had). The reader reaches it as its
 * HTTP proxy (http_proxy=http://127.0.0.1:8090/), so the host names in its code stay. Every answer
 * is built from the data folder: one <feed id>.txt per forum, whose first line is the forum's
 * name, followed by threads, each opened by a line "== <thread id> | <title> | <author>" and
 * holding one post a line as "<author>: <text>". It serves
 *   /wbb2/rdffeed.php?id=N                the forum's newest threads as an RSS feed,
 *   /wbb2/archive/<id>/thread.html        a thread's first page, /wbb2/archive/<id>/<n>/thread.html
 *                                         the following ones (PostsPerPage posts a page),
 *   /wbb2/archive/archive.css             the archive's style sheet (data/archive.css).
 * Usage: ForumServer.exe [port, 8090] [data folder, beside the program]
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Security;
using System.Text;
using System.Text.RegularExpressions;

namespace ForumServer
{
    public static class Program
    {
        const int PostsPerPage = 3;
        static string _sData;

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8090;
            _sData = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ForumData");
            TcpListener listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("Forum server stand-in on http://127.0.0.1:" + port + "/ with data from " + _sData);
            while (true)
            {
                using (TcpClient client = listener.AcceptTcpClient())
                {
                    NetworkStream stream = client.GetStream();
                    StreamReader reader = new StreamReader(stream, Encoding.ASCII);
                    string requestLine = reader.ReadLine() ?? "";
                    while (!string.IsNullOrEmpty(reader.ReadLine())) { }
                    string status = "200 OK";
                    string body;
                    try
                    {
                        body = Answer(requestLine.Split(' ')[1]);
                    }
                    catch (Exception e)
                    {
                        status = "404 Not Found";
                        body = e.Message;
                    }
                    Console.WriteLine(requestLine + " -> " + status);
                    byte[] data = Encoding.UTF8.GetBytes(body);
                    byte[] head = Encoding.ASCII.GetBytes("HTTP/1.0 " + status + "\r\nContent-Type: text/html; charset=utf-8\r\nContent-Length: " + data.Length + "\r\nConnection: close\r\n\r\n");
                    stream.Write(head, 0, head.Length);
                    stream.Write(data, 0, data.Length);
                }
            }
        }

        // The address may come whole (as to a proxy) or as a path.
        public static string Answer(string AUrl)
        {
            string path = AUrl.StartsWith("http://") ? new Uri(AUrl).PathAndQuery : AUrl;
            Match m;
            if ((m = Regex.Match(path, @"^/wbb2/rdffeed\.php\?id=(\d+)$")).Success)
                return Feed(m.Groups[1].Value);
            if ((m = Regex.Match(path, @"^/wbb2/archive/(\d+)/(?:(\d+)/)?thread\.html$")).Success)
                return Page(m.Groups[1].Value, m.Groups[2].Success ? int.Parse(m.Groups[2].Value) : 1);
            if (path == "/wbb2/archive/archive.css")
                return File.ReadAllText(Path.Combine(_sData, "archive.css"));
            throw new FileNotFoundException("Nicht gefunden: " + path);
        }

        class Thread
        {
            public string Id, Title, Author, Forum;
            public List<string> Posts = new List<string>();
        }

        static List<Thread> Threads(string AFeedId)
        {
            string[] lines = File.ReadAllLines(Path.Combine(_sData, AFeedId + ".txt"));
            List<Thread> threads = new List<Thread>();
            foreach (string line in lines)
            {
                if (line.StartsWith("== "))
                {
                    string[] parts = line.Substring(3).Split('|');
                    threads.Add(new Thread { Id = parts[0].Trim(), Title = parts[1].Trim(), Author = parts[2].Trim(), Forum = lines[0] });
                }
                else if (threads.Count > 0 && line.Trim().Length > 0)
                    threads[threads.Count - 1].Posts.Add(line.Trim());
            }
            return threads;
        }

        // The channel's head fills the first ten lines, which the reader passes over; each item
        // then has its title ("<title>:<author>") and link on lines of their own.
        static string Feed(string AFeedId)
        {
            List<Thread> threads = Threads(AFeedId);
            StringBuilder sb = new StringBuilder();
            sb.Append("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<rss version=\"0.92\">\n<channel>\n");
            sb.Append("\t<title>Torlenix - " + SecurityElement.Escape(threads.Count > 0 ? threads[0].Forum : AFeedId) + "</title>\n");
            sb.Append("\t<link>http://www.torlenix.de/wbb2/board.php?boardid=" + AFeedId + "</link>\n");
            sb.Append("\t<description>Die neuesten Themen</description>\n\t<language>de</language>\n");
            sb.Append("\t<generator>Forum</generator>\n\t<ttl>60</ttl>\n\t<docs>http://backend.userland.com/rss092</docs>\n");
            for (int i = threads.Count - 1; i >= 0 && i >= threads.Count - 15; i--)
            {
                Thread t = threads[i];
                sb.Append("\t<item>\n\t\t<title>" + SecurityElement.Escape(t.Title) + ":" + SecurityElement.Escape(t.Author) + "</title>\n");
                sb.Append("\t\t<link>http://www.torlenix.de/wbb2/thread.php?threadid=" + t.Id + "</link>\n");
                sb.Append("\t\t<description>" + SecurityElement.Escape(t.Posts.Count > 0 ? t.Posts[0] : "") + "</description>\n\t</item>\n");
            }
            return sb.Append("</channel>\n</rss>\n").ToString();
        }

        static string Page(string AThreadId, int APage)
        {
            foreach (string file in Directory.GetFiles(_sData, "*.txt"))
                foreach (Thread t in Threads(Path.GetFileNameWithoutExtension(file)))
                {
                    if (t.Id != AThreadId || (APage - 1) * PostsPerPage >= Math.Max(t.Posts.Count, 1))
                        continue;
                    StringBuilder sb = new StringBuilder();
                    sb.Append("<html>\n<head>\n<title>" + SecurityElement.Escape(t.Title) + "</title>\n");
                    sb.Append("<link rel=\"stylesheet\" href=\"archive/archive.css\" />\n");
                    sb.Append("<script type=\"text/javascript\">\nvar seite = " + APage + ";\n</script>\n</head>\n<body>\n");
                    sb.Append("<h1>" + SecurityElement.Escape(t.Forum) + " - " + SecurityElement.Escape(t.Title) + " (Seite " + APage + ")</h1>\n");
                    for (int i = (APage - 1) * PostsPerPage; i < t.Posts.Count && i < APage * PostsPerPage; i++)
                    {
                        int colon = t.Posts[i].IndexOf(':');
                        sb.Append("<div class=\"post\"><b>" + SecurityElement.Escape(t.Posts[i].Substring(0, Math.Max(colon, 0))) + "</b>\n");
                        sb.Append("<p>" + SecurityElement.Escape(t.Posts[i].Substring(colon + 1).Trim()) + "</p></div>\n");
                    }
                    if (APage * PostsPerPage < t.Posts.Count)
                        sb.Append("<a href=\"archive/" + t.Id + "/" + (APage + 1) + "/thread.html\">Weiter</a>\n");
                    return sb.Append("</body>\n</html>\n").ToString();
                }
            throw new FileNotFoundException("Kein Thema " + AThreadId + " mit Seite " + APage);
        }
    }
}
