using System;

static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        switch (args.Length > 0 ? args[0] : "")
        {
            case "xmlclient": XmlClient.Run(args); break;
            default: Console.WriteLine("examples: xmlclient"); break;
        }
    }
}
