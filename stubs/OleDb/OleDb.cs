// Stand-in for OLE DB with SQL Server's provider (SQLOLEDB) and the clinical system's SQL Server
// database, which can't be had here: Mono has no OleDb. It holds the members that pcProcessor's
// SQL.vb calls, in a top-level namespace OleDb that SQL.vb's OleDb.OleDbConnection and
// OleDb.OleDbDataAdapter find first, and runs their SQL on SQLite through Mono.Data.Sqlite. The
// database is the SQLite file named by the connection string's Data Source; schema.sql makes its
// tables. Values bind by position, as OLE DB binds them, and T-SQL's CONVERT is an SQLite function
// for the forms the queries use.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace OleDb
{
    public class OleDbConnection
    {
        static OleDbConnection()
        {
            SqliteFunction.RegisterFunction(typeof(TSqlConvert));
        }

        internal SqliteConnection Database;

        public string ConnectionString { get; set; }

        internal void Open()
        {
            var settings = new DbConnectionStringBuilder { ConnectionString = ConnectionString };
            Database = new SqliteConnection("Data Source=" + settings["Data Source"] + ";FailIfMissing=True");
            Database.Open();
        }

        public void Close()
        {
            Database?.Dispose();
            Database = null;
        }
    }

    public class OleDbCommand
    {
        public OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();
    }

    /// <summary>The values of the command's ? placeholders, in order; their names are not used.</summary>
    public class OleDbParameterCollection
    {
        internal readonly List<object> Values = new List<object>();

        public int Count => Values.Count;

        public void AddWithValue(string parameterName, object value) => Values.Add(value);
    }

    public class OleDbDataAdapter
    {
        readonly string selectCommandText;
        readonly OleDbConnection selectConnection;

        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection)
        {
            this.selectCommandText = selectCommandText;
            this.selectConnection = selectConnection;
        }

        public OleDbCommand SelectCommand { get; } = new OleDbCommand();

        /// <summary>Opens the closed connection, fills the table and closes the connection again.</summary>
        public int Fill(DataSet dataSet, string srcTable)
        {
            selectConnection.Open();
            try
            {
                // T-SQL names CONVERT's type bare, as in CONVERT(DATETIME, ...); SQLite takes it as text.
                string sql = Regex.Replace(selectCommandText, @"CONVERT\(\s*(\w+)\s*,", "CONVERT('$1',", RegexOptions.IgnoreCase);
                using (var command = new SqliteCommand(sql, selectConnection.Database))
                {
                    foreach (object value in SelectCommand.Parameters.Values)
                        command.Parameters.Add(new SqliteParameter { Value = value });
                    return new SqliteDataAdapter(command).Fill(dataSet, srcTable);
                }
            }
            finally
            {
                selectConnection.Close();
            }
        }
    }

    /// <summary>
    /// T-SQL's CONVERT(type, value, style) for the queries' two forms: CONVERT(DATETIME, 'y-m-d h:m:s', 102)
    /// gives the date as SQLite keeps dates ("yyyy-MM-dd HH:mm:ss"), so it compares with the date
    /// columns; CONVERT(varchar, date, 101) gives its mm/dd/yyyy text. NULL stays NULL.
    /// </summary>
    [SqliteFunction(Name = "CONVERT", Arguments = 3, FuncType = FunctionType.Scalar)]
    class TSqlConvert : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[1] == null || args[1] is DBNull) return DBNull.Value;
            DateTime value = DateTime.Parse(Convert.ToString(args[1], CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
            bool toDate = string.Equals((string)args[0], "DATETIME", StringComparison.OrdinalIgnoreCase);
            return value.ToString(toDate ? "yyyy-MM-dd HH:mm:ss" : "MM/dd/yyyy", CultureInfo.InvariantCulture);
        }
    }
}
