/*
 * Reads an INI-style text file into a list of database sections, picks the default section named
 * by a "DataBase=" line outside any section, and offers two checks of that default server: an ICMP
 * ping and a real SQL Server connection attempt. The constructor does all the parsing, so
 * DefaultDatabase and DefaultServerName are set, or left null, before either check is called. A
 * section opens at a line starting "[Database" and closes at the next such header, at a
 * "[Settings]" header or at end of file. Both checks return false when no default section was
 * resolved.
 */
using Miridor.Addins.OutlookV2;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Security.Principal;

namespace Miridor.Addins.OutlookV2
{
    /// <summary>
    /// Values of one "[Database...]" section; a key missing from the section leaves its property
    /// null, or false for IntegratedLogin.
    /// </summary>
    public class DatabaseConfig
    {
        public string SectionName { get; set; }
        public string ServerName { get; set; }
        public string Database { get; set; }
        public bool IntegratedLogin { get; set; }
        public string LogId { get; set; }
        public string LogPass { get; set; }
        public DatabaseConfig()
        {

        }
    }

    public class ConfigParser
    {
        /// <summary>
        /// Sections in file order; sections with the same name are all kept, and the default lookup
        /// takes the first match.
        /// </summary>
        public List<DatabaseConfig> Databases { get; private set; }

        public DatabaseConfig DefaultDatabase { get; private set; }
        /// <summary>
        /// Copied from DefaultDatabase.ServerName; stays null when no section matched, which makes
        /// both checks return false.
        /// </summary>
        public string DefaultServerName { get; private set; }

        public ConfigParser(string filePath)
        {
            Databases = new List<DatabaseConfig>();
            if (File.Exists(filePath))
            {
                ParseConfig(filePath);
            }
            else
            {
                throw new FileNotFoundException($"Le fichier de configuration '{filePath}' n'a pas été trouvé.");
            }
        }

        /// <summary>
        /// Lines inside an open section are read as key=value pairs, while lines outside a section
        /// are only tested for "DataBase=". For example, "[Settings]" followed by
        /// "DataBase=Database2" sets defaultDatabaseName to "Database2".
        /// </summary>
        private void ParseConfig(string filePath)
        {
            var lines = File.ReadAllLines(filePath);
            DatabaseConfig currentDatabase = null;
            string defaultDatabaseName = null;

            foreach (var line in lines)
            {
                if (string.IsNullOrWhiteSpace(line))
                {
                    continue;
                }

                // The prefix test is case-sensitive, so "[Database2]" starts a section but
                // "[database2]" does not. The previous section is saved first, and the name drops
                // the brackets: "[Database2]" gives "Database2".
                if (line.Trim().StartsWith("[Database"))
                {
                    if (currentDatabase != null)
                    {
                        Databases.Add(currentDatabase); // Ajoute la base précédente
                    }
                    currentDatabase = new DatabaseConfig
                    {
                        SectionName = line.Trim().Trim(new[] { '[', ']' })
                    };
                }
                else if (line.Trim().StartsWith("[Settings]"))
                {
                    // Setting currentDatabase to null sends the lines that follow to the
                    // "DataBase=" branch instead of the section's keys.
                    if (currentDatabase != null)
                    {
                        Databases.Add(currentDatabase); // Ajoute la dernière base
                        currentDatabase = null;
                    }
                }
                else if (currentDatabase != null)
                {
                    // The key ends at the first '=', so a value (a password) may hold '=' too.
                    var keyValue = line.Split(new[] { '=' }, 2);
                    // Lines with no '=' inside a section are skipped.
                    if (keyValue.Length == 2)
                    {
                        // Keys match case-insensitively, unknown keys are ignored, and a repeated
                        // key overwrites the earlier value.
                        switch (keyValue[0].Trim().ToLower())
                        {
                            case "servername":
                                currentDatabase.ServerName = keyValue[1].Trim();
                                break;
                            case "database":
                                currentDatabase.Database = keyValue[1].Trim();
                                break;
                            case "integratedlogin":
                                // Only the exact text "1" enables integrated login; "true" or
                                // "yes" leave it false.
                                currentDatabase.IntegratedLogin = keyValue[1].Trim() == "1";
                                break;
                            case "logid":
                                currentDatabase.LogId = keyValue[1].Trim();
                                break;
                            case "logpass":
                                currentDatabase.LogPass = keyValue[1].Trim();
                                break;
                        }
                    }
                }
                else if (line.Trim().StartsWith("DataBase="))
                {
                    // Splitting without a limit keeps only the text between the first and second
                    // '='. The match is case-sensitive, so "database=" outside a section is
                    // ignored.
                    defaultDatabaseName = line.Split('=')[1].Trim(); // Récupère le nom de la base par défaut
                }
            }

            // A section still open at end of file is saved here, which is what a file without a
            // "[Settings]" header relies on.
            if (currentDatabase != null)
            {
                Databases.Add(currentDatabase); // Ajoute la dernière base si non ajoutée
            }

            // Trouve la base par défaut à partir du nom de section
            DefaultDatabase = Databases.FirstOrDefault(db => db.SectionName.Equals(defaultDatabaseName ?? "", StringComparison.OrdinalIgnoreCase));

            // The lookup above ignores case and treats a missing name as empty, so
            // "DataBase=database2" selects section "[Database2]". When nothing matches, both
            // default properties stay null.
            if (DefaultDatabase != null)
            {
                DefaultServerName = DefaultDatabase.ServerName;
            }
            else
            {
                Console.WriteLine($"Attention : La base de données par défaut 'Database {defaultDatabaseName}' n'a pas été trouvée dans les sections.");
            }
        }

        /// <summary>
        /// Sends one ICMP echo with Ping's default timeout. A PingException, such as for a host
        /// name that does not resolve, gives false, and so does any reply status other than
        /// Success.
        /// </summary>
        public bool IsServerReachableByPing()
        {
            if (string.IsNullOrEmpty(DefaultServerName))
            {
                return false;
            }

            using (Ping ping = new Ping())
            {
                try
                {
                    PingReply reply = ping.Send(DefaultServerName);
                    return reply.Status == IPStatus.Success;
                }
                catch (PingException)
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Builds a SqlClient connection string from the default section and reports whether Open
        /// succeeds. A SqlException gives false, and the finally block disposes the connection on
        /// every path.
        /// </summary>
        public bool IsServerAvailable(int timeoutMs = 30000)
        {
            if (string.IsNullOrEmpty(DefaultServerName) || DefaultDatabase == null || string.IsNullOrEmpty(DefaultDatabase.Database))
            {
                return false; // Serveur ou base non définis
            }

            string connectionString;

            // With integrated login, the process's Windows identity is used and LogId and LogPass
            // are ignored.
            if (DefaultDatabase.IntegratedLogin)
            {
                // Connexion avec authentification intégrée (Windows Authentication)
                connectionString = $"Server={DefaultServerName};" +
                                   $"Database={DefaultDatabase.Database};" +
                                   $"Integrated Security=True;" +
                                   $"Connection Timeout=30";
            }
            else
            {
                // Identifiant dérivé de l'utilisateur actuel si LogId et LogPass ne sont pas définis
                string currentUser = Environment.UserName; // Nom de l'utilisateur actuel
                // An empty LogId falls back to "av" plus the Windows user name, so user "user1"
                // logs in as "avuser1". An empty LogPass falls back to a fixed password.
                string logId = !string.IsNullOrEmpty(DefaultDatabase.LogId) ? DefaultDatabase.LogId : "av" + currentUser;
                string logPass = !string.IsNullOrEmpty(DefaultDatabase.LogPass) ? DefaultDatabase.LogPass : "<DEFAULT_DB_PASSWORD>";

                connectionString = $"Server={DefaultServerName};" +
                                   $"Database={DefaultDatabase.Database};" +
                                   $"User Id={logId};" +
                                   $"Password={logPass};" +
                                   $"Connection Timeout=30";
            }

            System.Data.SqlClient.SqlConnection connection = null;

            try
            {
                connection = new System.Data.SqlClient.SqlConnection(connectionString);

                // Tenter d'ouvrir la connexion
                connection.Open();

                return true; // Connexion réussie
            }
            catch (System.Data.SqlClient.SqlException) // Exception SQL
            {
                return false; // Échec de connexion ou serveur inaccessible
            }
            finally
            {
                // Assurer la fermeture de la connexion
                if (connection != null)
                {
                    // Dispose closes the connection opened above, so a successful check leaves no
                    // open connection behind.
                    connection.Dispose();
                }
            }
        }

    }
}
