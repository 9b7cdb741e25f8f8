// Stand-in for Word or Outlook as a program (stubs/OfficeHost): OfficeHost word <add-in assembly>, or
// OfficeHost outlook <add-in assembly> [<store folder>] (see Outlook's Application.Load).
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace Miridor.Stubs.OfficeHost
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 2 || (args[0] != "word" && args[0] != "outlook"))
            {
                Console.Error.WriteLine("usage: OfficeHost word <add-in assembly> | OfficeHost outlook <add-in assembly> [<store folder>]");
                return 2;
            }
            Application.EnableVisualStyles();
            // Office loads an add-in with its own folder as base: the assemblies it needs are found there.
            string folder = Path.GetDirectoryName(Path.GetFullPath(args[1]));
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                string file = Path.Combine(folder, new AssemblyName(e.Name).Name + ".dll");
                return File.Exists(file) ? Assembly.LoadFrom(file) : null;
            };
            // An exception that escapes an add-in's form or pane is reported, and the program goes on.
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException);
            Application.ThreadException += (s, e) => MessageBox.Show(e.Exception.ToString(), "Unhandled exception", MessageBoxButtons.OK, MessageBoxIcon.Error);
            var addIn = Assembly.LoadFrom(args[1]);
            if (args[0] == "word")
            {
                var host = new Host(new Microsoft.Office.Interop.Word.Application(), addIn.GetName().Name, new Microsoft.Office.Tools.Word.ApplicationFactory(), addIn);
                Application.Run(new HostForm(host));
            }
            else
            {
                var outlook = new Microsoft.Office.Interop.Outlook.Application();
                if (args.Length > 2) outlook.Load(args[2]);
                var host = new Host(outlook, addIn.GetName().Name, new Microsoft.Office.Tools.Outlook.Factory(), addIn);
                Application.Run(new HostForm(host, new OutlookView(outlook)));
            }
            return 0;
        }
    }
}
