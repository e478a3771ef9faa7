/*
 * Holds a database connection description (product, server, credentials, data source) and, for
 * SQLite, turns it into an Entity Framework connection string and brings the schema up to date.
 * AlterTables reads statements from an embedded AlterDatabase.xml resource and runs each one not
 * yet listed in the DB_executedStatements table. Each statement it runs is recorded through
 * AddExecutedStatement, so it is not repeated on later runs against the same database file. The
 * product constants are the same strings DbCtrl offers and stores as dbProduct.
 */
using System;
using System.Data.Common;
using System.Data.Entity;
using System.Data.EntityClient;
using System.IO;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Linq;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Xsl;
using System.Reflection;

namespace DbData
{
    /// <summary>
    /// Subclasses supply the connection string, schema update and statement recording for one
    /// provider; the base keeps the shared settings and string helpers.
    /// </summary>
    public abstract class dbInfo
    {
        /// <summary>
        /// These match the entries DbCtrl writes as dbProduct, so a stored product can be compared
        /// with them directly.
        /// </summary>
        public const string Unknown = "Unknown";
        public const string Sqlite = "SQLite";
        public const string MicrosoftSQLServer = "Microsoft sql server";
        public const string MicrosoftSQLExpress = "Microsoft sql server (Express)";
        public const string Mysqlclient = "MySqlClient";
        protected const string _providerName = "System.Data.EntityClient";
        /// <summary>
        /// AlterTables prefixes this name with the entry assembly's namespace to form the manifest
        /// resource name.
        /// </summary>
        public const string ALTERDBFILE = "AlterDatabase.xml";
        public const string BUILDDBFILE = "BuildDatabase.xml";
        protected string _product;
        protected string _server;
        protected string _databaseName;
        protected string _user;
        protected string _password;
        protected string _dataSource;
        protected string _provider;
        protected string _entityModelName;
        protected bool _useWindowsCredentials;
        /// <summary>
        /// Array.Exists takes a one-argument predicate, so Exists stores its search value here
        /// before the search for EnumExists to compare against.
        /// </summary>
        protected static string _enumString;

        public abstract string BuildEntityConnectionString(string entityModelName);
        public abstract void AlterTables(Assembly a, DbConnection conn);
        protected abstract void AddExecutedStatement(string statement, DbConnection conn);

        public string Product
        {
            get { return _product; }
            set { _product = value; }
        }
        public string Server
        {
            get { return _server; }
            set { _server = value; }
        }
        public string DatabaseName
        {
            get { return _databaseName; }
            set { _databaseName = value; }
        }
        public string User
        {
            get { return _user; }
            set { _user = value; }
        }
        public string Password
        {
            get { return _password; }
            set { _password = value; }
        }
        public string DataSource
        {
            get { return _dataSource; }
            set { _dataSource = value; }
        }
        public string EntityModelName
        {
            get { return _entityModelName; }
            set { _entityModelName = value; }
        }
        public bool UseWindowsCredentials
        {
            get { return _useWindowsCredentials; }
            set { _useWindowsCredentials = value; }
        }
        /// <summary>
        /// Returns true when any element equals s by ordinal string equality. Example: Exists(new[]
        /// {"a", "b"}, "b") stores "b" and matches the second element; an empty array gives false.
        /// </summary>
        public static bool Exists(String[] sa, String s)
        {
            _enumString = s;
            return Array.Exists(sa, EnumExists);
        }

        private static bool EnumExists(String s)
        {
            if (s == _enumString)
                return true;
            else
                return false;
        }
        public static string Quote(string str)
        {
            return ("\"" + str + "\"");

        }

        public static string Braces(string str)
        {
            return ("(" + str + ")");

        }
    }

    public class dbSqliteInfo : dbInfo
    {
        /// <summary>
        /// Only product and provider are fixed here; DataSource must be set before a connection
        /// string is built.
        /// </summary>
        public dbSqliteInfo()
        {
            _product = dbInfo.Sqlite;
            _provider = "System.Data.SQLite";
        }
        public override string BuildEntityConnectionString(string entityModelName)
        {
            string connString = string.Empty;

            SQLiteConnectionStringBuilder s = new SQLiteConnectionStringBuilder();
            s.DataSource = this._dataSource;
            string providerString =  s.ToString();


            var entityBuilder = new System.Data.EntityClient.EntityConnectionStringBuilder()
            {

                Provider = this._provider,
                ProviderConnectionString = providerString,
                Metadata = @"res://*/" + entityModelName + ".csdl" +
                            @"|res://*/" + entityModelName + ".ssdl" +
                            @"|res://*/" + entityModelName + ".msl"

            };
            connString = entityBuilder.ToString();

            return (connString);
        
        }

        /// <summary>
        /// sqlite_master also lists indexes, views and triggers, so any schema object with this
        /// name counts as existing.
        /// </summary>
        private Boolean TableExists(SQLiteConnection theDatabase, string tableName)
        {
            using (SQLiteCommand myCommand = new SQLiteCommand(theDatabase))
            {
                myCommand.CommandText = @"SELECT name FROM sqlite_master WHERE name=@name";
                myCommand.Parameters.AddWithValue("@name", tableName);
                using (SQLiteDataReader myReader = myCommand.ExecuteReader())
                {
                    if (myReader.HasRows)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Requires an open SQLiteConnection and an assembly with an entry point whose declaring
        /// type's namespace prefixes the resource name; for example, namespace App gives
        /// App.AlterDatabase.xml.
        /// </summary>
        public override void AlterTables(Assembly a, DbConnection conn)
        {
            SQLiteConnection sqliteConnection = (SQLiteConnection)conn;
            SQLiteCommand sqlCom = sqliteConnection.CreateCommand();    // command object (on the current sql connection)

            // A failed create is ignored here; if the table is still missing, the following select
            // throws to the caller.
            if (!TableExists(sqliteConnection, "DB_executedStatements"))
            {
                string stmt = @"CREATE TABLE DB_executedStatements(id integer primary key autoincrement, statement text)";
                sqlCom.CommandText  = stmt;
                try
                {
                    sqlCom.ExecuteNonQuery();
                }
                catch (Exception)
                {
                    
                }
            }
            // Loaded once before the loop, so the list holds statements recorded by earlier runs,
            // not those recorded during this call.
            string statement2 = "Select * from DB_executedStatements";
            sqlCom.CommandText = statement2;
            IList<string> statements = new List<String>();
            using (DbDataReader sqlreader = sqlCom.ExecuteReader())
            {
                while (sqlreader.Read())
                {
                    statements.Add((string)sqlreader["statement"]);
                }
            }
            sqlCom.Dispose();

            // statements to open db xml stream reader
            string ns = a.EntryPoint.DeclaringType.Namespace;
            String file = ns + "." + dbInfo.ALTERDBFILE;
            using (Stream mystream = a.GetManifestResourceStream(file))
            using (XmlTextReader dbXmlStream = new XmlTextReader(mystream))
            while (!dbXmlStream.EOF)
            {
                // Every element named statement is used regardless of nesting, and its text must
                // match a recorded statement exactly, so even changed whitespace makes it run
                // again.
                if (dbXmlStream.Name.Equals("statement"))
                {
                    string statement = dbXmlStream.ReadElementContentAsString();
                    if (!dbInfo.Exists(statements.ToArray(), statement))
                    {
                        sqlCom = sqliteConnection.CreateCommand();
                        sqlCom.CommandText = statement;
                        try
                        {
                            sqlCom.ExecuteNonQuery();
                            AddExecutedStatement(statement, sqliteConnection);
                        }
                        catch (Exception e)
                        {

                            // An object that already exists or a table that is gone means the
                            // change is treated as applied, so it is recorded and not retried; any
                            // other error is only logged and the statement is tried again on the
                            // next run.
                            if (e.Message.Contains("already exist") || e.Message.Contains("no such table"))
                            {
                                AddExecutedStatement(statement, sqliteConnection);
 
                            }
                            Foundation.logger.AddLine(Foundation.logger.MessageType.Unknown, ("Exception in DbInfo.cs/AlterTables: " + e.Message + "\\r\\n" + e.StackTrace));
                        }
                        sqlCom.Dispose();
                    }
                }
                else
                {
                    dbXmlStream.Read();
                }
            }
        }

        /// <summary>
        /// The statement text is passed as a parameter, so quotes in the SQL need no escaping. A
        /// failed insert is logged and swallowed, which leaves the statement unrecorded, so
        /// AlterTables runs it again next time.
        /// </summary>
        protected override void AddExecutedStatement(string statement, DbConnection conn)
        {
            string sqlcmd = @"insert into DB_executedStatements(statement) values" + dbInfo.Braces("@statement");
 
            SQLiteConnection sqliteConnection = (SQLiteConnection)conn;
            SQLiteCommand sqlCom = sqliteConnection.CreateCommand();    // command object (on the current sql connection)
            sqlCom.CommandText = sqlcmd;
            sqlCom.Parameters.AddWithValue("@statement", statement);
            try
            {
                sqlCom.ExecuteNonQuery();
            }
            catch (Exception e)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Unknown, ("Exception in DbInfo.cs/AddExecutedStatement: " + e.Message + "\\r\\n" + e.StackTrace));
            }
            sqlCom.Dispose();
        }
    }
}
