using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Miridor.Stubs.OfficeHost;
using Xunit;
using OutlookInterop = Microsoft.Office.Interop.Outlook;

namespace Miridor.Addins.OutlookV2.Tests
{
    /// <summary>
    /// Outlook with the add-in, started once for all the tests as the host program starts it, for
    /// the user of this machine (JSMITH in the store), with the web API stand-in that the registry
    /// of this machine names.
    /// </summary>
    public sealed class OutlookHost : IDisposable
    {
        public const string GedKey = @"HKEY_CURRENT_USER\SOFTWARE\Top System\GED";
        public readonly OutlookInterop.Application Outlook = new OutlookInterop.Application();
        public readonly Host Host;
        public readonly HostForm Window;

        public OutlookHost()
        {
            Execute("delete from Collabo where col_Code = 'JSMITH'");
            Execute("insert into Collabo (col_Code, col_Name) values ('JSMITH', 'John Smith')");
            Execute("replace into GedUser (us_Name, col_Code, sys_Year, col_Lg, refMail) values (@p0, 'JSMITH', '2026', 'FR', 'REF:')", Environment.UserName);
            Host = new Host(Outlook, "Miridor.Addins.OutlookV2", new Microsoft.Office.Tools.Outlook.Factory(), typeof(ThisAddIn).Assembly);
            Window = new HostForm(Host, new OutlookView(Outlook));
            Window.Show();
            Pump();
        }

        public ThisAddIn AddIn => (ThisAddIn)Host.AddIn;

        public void Dispose() => Window.Close();

        /// <summary>Runs a statement on the Miridor database as its administrator, with its values as @p0, @p1 ...</summary>
        public static void Execute(string sql, params object[] values) => Run(sql, values, command => command.ExecuteNonQuery());

        /// <summary>The first column of what a query gives, as Execute runs it.</summary>
        public static List<string> Column(string sql, params object[] values) => Run(sql, values, command =>
        {
            var column = new List<string>();
            using (var reader = command.ExecuteReader()) while (reader.Read()) column.Add(reader.GetString(0));
            return column;
        });

        private static T Run<T>(string sql, object[] values, Func<SqlCommand, T> action)
        {
            using (var connection = new SqlConnection("Server=localhost;Database=MIRIDOR;User Id=sa;Password=Miridor-sa-1"))
            {
                connection.Open();
                var command = new SqlCommand(sql, connection);
                for (int i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
                return action(command);
            }
        }


        public static string NewKey() => "T" + Guid.NewGuid().ToString("N").Substring(0, 12);

        public static readonly string StoreRoot = Path.Combine(Path.GetTempPath(), "miridor-store");

        /// <summary>A case of its own with a client, in 002's store: its folders Courrier, Sortant (the default for mails out) and Entrant.</summary>
        public static string NewCase()
        {
            string code = NewKey();
            Execute("replace into CabinetParam (sys_dep, cabp_section, cabp_code, lg_code, cabp_value) values ('000', 'Intradoc', 'PathRoot', 'NA', @p0), " +
                "('000', 'Intradoc', 'Path_Msg_oo', 'NA', 'Courrier\\Sortant')", StoreRoot);
            Execute("delete from idt where idt_Code in ('T_COUR', 'T_OUT', 'T_IN', 'T_ANX')");
            Execute("insert into idt (idt_Code, idt_Relation, idt_Lib) values ('T_COUR', null, 'Courrier'), ('T_OUT', 'T_COUR', 'Sortant'), ('T_IN', 'T_COUR', 'Entrant')");
            Execute("insert into Affaire (aff_Code, aff_Name) values (@p0, @p1)", code, "Case " + code);
            Execute("insert into Contact (co_Code, co_Full) values (@p0, @p1)", "C" + code, "Client of " + code);
            Execute("insert into AffaireClient (aff_Code, co_Code) values (@p0, @p1)", code, "C" + code);
            return code;
        }

        /// <summary>A mail of the inbox, with attachments of the given names.</summary>
        public OutlookInterop.MailItem NewMail(string subject, params string[] attachments)
        {
            var inbox = (OutlookInterop.Folder)Outlook.Session.GetDefaultFolder(OutlookInterop.OlDefaultFolders.olFolderInbox);
            var mail = (OutlookInterop.MailItem)inbox.Items.Add(OutlookInterop.OlItemType.olMailItem);
            mail.Subject = subject;
            mail.Body = "Bonjour,";
            mail.Sender = new OutlookInterop.AddressEntry { Name = "Jane Client", Address = "jane@example.org" };
            foreach (string name in attachments)
            {
                string file = Path.Combine(Path.GetTempPath(), NewKey(), name);
                Directory.CreateDirectory(Path.GetDirectoryName(file));
                File.WriteAllText(file, "content of " + name);
                mail.Attachments.Add(file);
            }
            return mail;
        }


        public static void Pump()
        {
            for (int i = 0; i < 5; i++) Application.DoEvents();
        }

        /// <summary>The control of that name below root.</summary>
        public static T Find<T>(Control root, string name) where T : Control => (T)root.Controls.Find(name, true).Single();

        /// <summary>Calls one of a control's protected On... methods, as the control does for a user's action.</summary>
        public static void Raise(Control control, string method, EventArgs e)
        {
            control.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { e.GetType() }, null).Invoke(control, new object[] { e });
            Pump();
        }

        /// <summary>Runs answer on the first open form of type T as soon as it shows, while the code under test waits in its ShowDialog.</summary>
        public static void WhenShown<T>(Action<T> answer) where T : Form
        {
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                var form = Application.OpenForms.OfType<T>().LastOrDefault();
                if (form == null) return;
                timer.Stop();
                answer(form);
            };
            timer.Start();
        }
    }

    [CollectionDefinition("Outlook")]
    public class OutlookCollection : ICollectionFixture<OutlookHost> { }
}
