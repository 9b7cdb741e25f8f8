// Stand-in for Word or Outlook as a program (stubs/OfficeHost): OfficeHost word <add-in assembly>.
using System;
using System.Reflection;
using System.Windows.Forms;

namespace Miridor.Stubs.OfficeHost
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 2 || args[0] != "word")
            {
                Console.Error.WriteLine("usage: OfficeHost word <add-in assembly>");
                return 2;
            }
            Application.EnableVisualStyles();
            var host = new Host(new Microsoft.Office.Interop.Word.Application(), "Miridor.Addins.Word", new Microsoft.Office.Tools.Word.ApplicationFactory(), Assembly.LoadFrom(args[1]));
            Application.Run(new HostForm(host));
            return 0;
        }
    }
}
