/*
 * Stand-in for the VistaDB embedded database provider, which no registry serves. It has only the
 * members that IxviRio and the program use, and hands the SQL on to SQLite through
 * Mono.Data.Sqlite, so a database file here is an SQLite file. SQLite's errors come back as
 * VistaDBException.
 */
namespace VistaDB
{
    using System;
    using System.Data;
    using System.Globalization;
    using System.IO;
    using Mono.Data.Sqlite;

    public class VistaDBException : Exception
    {
        public VistaDBException(string message, Exception inner) : base(message, inner)
        {
        }
    }

    public class VistaDBConnection
    {
        internal readonly SqliteConnection Connection;

        /// <summary>
        /// Reads "DataSource=path". The path's Windows backslashes are turned into this system's
        /// separator, since SQLite opens the file itself.
        /// </summary>
        public VistaDBConnection(string connectionString)
        {
            Connection = new SqliteConnection("Data Source=" + LocalPath(connectionString.Substring(connectionString.IndexOf('=') + 1).Trim()));
        }

        internal static string LocalPath(string path)
        {
            return path.Replace('\\', Path.DirectorySeparatorChar);
        }

        public void Open()
        {
            Run(() => Connection.Open());
        }

        public void Close()
        {
            Connection.Close();
        }

        internal static T Run<T>(Func<T> work)
        {
            try
            {
                return work();
            }
            catch (SqliteException e)
            {
                throw new VistaDBException(e.Message, e);
            }
        }

        internal static void Run(Action work)
        {
            Run(() => { work(); return 0; });
        }
    }

    /// <summary>
    /// VistaDB keeps a date column typed and orders it by date; SQLite keeps the program's
    /// "MM/dd/yyyy HH:mm:ss" text, so a column declared COLLATE DATETEXT (DateAdded in the shipped
    /// database) orders by the date that text names, read as the program writes it, in the current
    /// culture. Text that names no date orders first. Mono.Data.Sqlite finds the collation by its
    /// attribute in the loaded assemblies when it opens its first connection.
    /// </summary>
    [SqliteFunction(Name = "DATETEXT", FuncType = FunctionType.Collation)]
    public class DateTextCollation : SqliteFunction
    {
        public override int Compare(string param1, string param2)
        {
            return Parse(param1).CompareTo(Parse(param2));
        }

        private static DateTime Parse(string text)
        {
            DateTime date;
            DateTime.TryParseExact(text, "MM/dd/yyyy HH:mm:ss", CultureInfo.CurrentCulture, DateTimeStyles.None, out date);
            return date;
        }
    }

    public class VistaDBCommand
    {
        internal readonly SqliteCommand Command;

        public VistaDBCommand(string commandText, VistaDBConnection connection)
        {
            Command = new SqliteCommand(commandText, connection.Connection);
        }

        public int ExecuteNonQuery()
        {
            return VistaDBConnection.Run(() => Command.ExecuteNonQuery());
        }

        public object ExecuteScalar()
        {
            return VistaDBConnection.Run(() => Command.ExecuteScalar());
        }

        public VistaDBDataReader ExecuteReader()
        {
            return new VistaDBDataReader(VistaDBConnection.Run(() => Command.ExecuteReader()));
        }
    }

    public class VistaDBDataReader
    {
        private readonly SqliteDataReader reader;

        internal VistaDBDataReader(SqliteDataReader reader)
        {
            this.reader = reader;
        }

        public bool Read()
        {
            return VistaDBConnection.Run(() => reader.Read());
        }

        public string GetString(int ordinal)
        {
            return Convert.ToString(reader.GetValue(ordinal));
        }

        public void Close()
        {
            reader.Close();
        }
    }

    public class VistaDBDataAdapter : IDisposable
    {
        public VistaDBCommand SelectCommand { get; set; }

        /// <summary>
        /// Fills the table with at most maxRecords rows, starting at the zero-based startRecord.
        /// </summary>
        public int Fill(DataSet dataSet, int startRecord, int maxRecords, string srcTable)
        {
            using (SqliteDataAdapter adapter = new SqliteDataAdapter(SelectCommand.Command))
            {
                return VistaDBConnection.Run(() => adapter.Fill(dataSet, startRecord, maxRecords, srcTable));
            }
        }

        public void Dispose()
        {
        }
    }

    public class VistaDBDatabase
    {
        public string DatabaseName { get; set; }

        /// <summary>
        /// Compacts the database file.
        /// </summary>
        public void PackDatabase()
        {
            using (SqliteConnection connection = new SqliteConnection("Data Source=" + VistaDBConnection.LocalPath(DatabaseName)))
            {
                connection.Open();
                using (SqliteCommand vacuum = new SqliteCommand("VACUUM", connection))
                {
                    VistaDBConnection.Run(() => vacuum.ExecuteNonQuery());
                }
            }
        }
    }
}
