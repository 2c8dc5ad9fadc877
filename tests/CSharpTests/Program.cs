using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

// A small test runner: each test is a named action; the run prints every result and
// "N passed, M failed", and exits with 1 when one failed. The first start runs itself again
// with a scratch HOME (data folder, Mono's registry) and the servers' ports, so no user data is touched.
static partial class Tests
{
    static int _passed, _failed;
    static string _running;
    public static readonly string Bin = AppDomain.CurrentDomain.BaseDirectory;

    [STAThread]
    static int Main(string[] args)
    {
        if (Environment.GetEnvironmentVariable("CSHARPTESTS_HOME") == null)
        {
            string home = Path.Combine(Path.GetTempPath(), "CSharpTests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(home);
            ProcessStartInfo info = new ProcessStartInfo("mono", "\"" + Assembly.GetEntryAssembly().Location + "\"") { UseShellExecute = false };
            info.EnvironmentVariables["HOME"] = home;
            info.EnvironmentVariables["CSHARPTESTS_HOME"] = home;
            info.EnvironmentVariables["http_proxy"] = "http://127.0.0.1:18090/";
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            Process child = Process.Start(info);
            child.WaitForExit();
            return child.ExitCode;
        }
        Thread forum = new Thread(() => ForumServer.Program.Main(new[] { "18090", Path.Combine(Bin, "ForumData") })) { IsBackground = true };
        forum.Start();
        Thread xmlServer = new Thread(() => XMLServerStub.Program.Main(new[] { "18080", "18085", Environment.GetEnvironmentVariable("CSHARPTESTS_HOME") })) { IsBackground = true };
        xmlServer.Start();
        Thread.Sleep(1500);
        // A test that never returns (a dead modal loop) fails the run instead of stopping it.
        new Thread(() =>
        {
            Thread.Sleep(300000);
            Console.WriteLine("FAIL " + _running + ": did not end within 5 minutes of the run");
            Environment.Exit(1);
        }) { IsBackground = true }.Start();

        LibraryTests();
        XmlClientTests();
        ForumTests();

        Console.WriteLine(_passed + " passed, " + _failed + " failed");
        return _failed == 0 ? 0 : 1;
    }

    static void Test(string name, Action test)
    {
        _running = name;
        try
        {
            test();
            _passed++;
            Console.WriteLine("ok   " + name);
        }
        catch (Exception e)
        {
            _failed++;
            Console.WriteLine("FAIL " + name + ": " + e);
        }
    }

    static void Equal(object expected, object actual)
    {
        if (!Equals(expected, actual))
            throw new Exception("expected <" + expected + "> but was <" + actual + ">");
    }

    static void Contains(string expected, string actual)
    {
        if (actual == null || !actual.Contains(expected))
            throw new Exception("expected <" + expected + "> in <" + actual + ">");
    }

    static void Throws<T>(Action action) where T : Exception
    {
        try { action(); }
        catch (T) { return; }
        throw new Exception("expected " + typeof(T).Name);
    }

    // Private members of the forms, as their handlers reach them.
    static T Get<T>(object o, string field)
    {
        return (T)o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
    }

    static void Click(object o, string handler)
    {
        o.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, new object[] { o, EventArgs.Empty });
    }

    // Answers the next modal dialog of type T (its ShowDialog runs the message loop that fires the timer).
    static void Answer<T>(Action<T> answer) where T : Form
    {
        System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
        timer.Tick += delegate
        {
            foreach (Form form in new ArrayList(Application.OpenForms))
                if (form is T && form.Visible)
                {
                    timer.Stop();
                    answer((T)form);
                    return;
                }
        };
        timer.Start();
    }
}
