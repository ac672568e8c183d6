// Stand-in for System.Data.OleDb over Microsoft Access's Jet engine, which Mono does not have.
// It keeps the classes and members the suite calls and hands the SQL to SQLite (Mono.Data.Sqlite),
// rewritten where Access spells a thing differently: top N, & joins, ? by position, DateValue,
// DatePart, DateDiff, dates quoted into the text, aliases that begin with a digit.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace JetOleDb
{
    public class OleDbConnection : IDisposable
    {
        internal SqliteConnection Sqlite;
        private readonly string _file;

        static OleDbConnection()
        {
            SqliteFunction.RegisterFunction(typeof(DateValueFunction));
            SqliteFunction.RegisterFunction(typeof(DatePartFunction));
            SqliteFunction.RegisterFunction(typeof(DateDiffFunction));
        }

        public OleDbConnection(string connectionString)
        {
            _file = DataSource(connectionString);
        }

        public ConnectionState State
        {
            get { return Sqlite == null ? ConnectionState.Closed : Sqlite.State; }
        }

        /// <summary>
        /// The real OleDbConnection reports a missing file as an OleDbException; this stub throws
        /// FileNotFoundException.
        /// </summary>
        public void Open()
        {
            // Jet opens only an existing file; SQLite would create one.
            if (!File.Exists(_file)) throw new FileNotFoundException("找不到文件 '" + _file + "'。", _file);
            Sqlite = new SqliteConnection("Data Source=" + _file);
            Sqlite.Open();
        }

        public void Close()
        {
            if (Sqlite == null) return;
            Sqlite.Dispose();
            Sqlite = null;
        }

        public void Dispose()
        {
            Close();
        }

        /// <summary>The file named in a Jet connection string, with \ turned into /.</summary>
        internal static string DataSource(string connectionString)
        {
            var builder = new DbConnectionStringBuilder { ConnectionString = connectionString };
            return ((string)builder["Data Source"]).Replace('\\', '/');
        }
    }

    public class OleDbParameterCollection
    {
        internal readonly List<object> Values = new List<object>();

        /// <summary>Like Jet, binds by position: the name is not used.</summary>
        public void AddWithValue(string parameterName, object value)
        {
            Values.Add(value);
        }
    }

    public class OleDbCommand : IDisposable
    {
        public string CommandText { get; set; }
        /// <summary>
        /// CommandType is stored but never read, so CommandText always runs as SQL text, whereas
        /// the real command would call a stored procedure for CommandType.StoredProcedure.
        /// </summary>
        public CommandType CommandType { get; set; }
        public OleDbConnection Connection { get; set; }
        public OleDbParameterCollection Parameters { get; private set; }

        public OleDbCommand()
        {
            Parameters = new OleDbParameterCollection();
        }

        public int ExecuteNonQuery()
        {
            using (var command = ToSqlite()) return command.ExecuteNonQuery();
        }

        /// <summary>The rows are read at once, so further commands may run while this reader is open.</summary>
        public OleDbDataReader ExecuteReader()
        {
            using (var command = ToSqlite())
            using (var reader = command.ExecuteReader())
                return new OleDbDataReader(reader);
        }

        public void Dispose()
        {
        }

        private SqliteCommand ToSqlite()
        {
            // On a closed connection Sqlite is null, so this fails with NullReferenceException,
            // where the real command throws InvalidOperationException.
            var command = Connection.Sqlite.CreateCommand();
            command.CommandText = AccessSql.Translate(CommandText);
            for (int i = 0; i < Parameters.Values.Count; i++)
            {
                object value = Parameters.Values[i];
                if (value is DateTime) value = AccessSql.ToText((DateTime)value);
                command.Parameters.Add(new SqliteParameter("@p" + i, value));
            }
            return command;
        }
    }

    public class OleDbDataReader
    {
        internal readonly List<string> Names = new List<string>();
        internal readonly List<object[]> Rows = new List<object[]>();
        private int _row = -1;

        internal OleDbDataReader(SqliteDataReader reader)
        {
            for (int i = 0; i < reader.FieldCount; i++) Names.Add(reader.GetName(i));
            while (reader.Read())
            {
                var row = new object[reader.FieldCount];
                for (int i = 0; i < row.Length; i++) row[i] = AccessSql.FromSqlite(reader.GetValue(i));
                Rows.Add(row);
            }
        }

        public bool Read()
        {
            return ++_row < Rows.Count;
        }

        public object this[int index]
        {
            // Before the first Read, _row is -1 and the list throws ArgumentOutOfRangeException,
            // where the real reader throws InvalidOperationException.
            get { return Rows[_row][index]; }
        }

        /// <summary>Like Jet, a column's name is matched ignoring case.</summary>
        public object this[string name]
        {
            get
            {
                int index = Names.FindIndex(n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase));
                if (index < 0) throw new IndexOutOfRangeException(name);
                return this[index];
            }
        }

        public void Close()
        {
        }
    }

    public class OleDbDataAdapter
    {
        public OleDbCommand SelectCommand { get; set; }

        /// <summary>
        /// The real Fill opens a closed connection itself and closes it afterwards; here the
        /// connection must already be open.
        /// </summary>
        public int Fill(DataSet dataSet)
        {
            OleDbDataReader reader = SelectCommand.ExecuteReader();
            var table = new DataTable("Table");
            for (int i = 0; i < reader.Names.Count; i++)
            {
                // A column takes the type of its first value that is not null.
                Type type = typeof(string);
                foreach (object[] row in reader.Rows)
                    if (!(row[i] is DBNull)) { type = row[i].GetType(); break; }
                table.Columns.Add(reader.Names[i], type);
            }
            foreach (object[] row in reader.Rows) table.Rows.Add(row);
            dataSet.Tables.Add(table);
            return reader.Rows.Count;
        }
    }

    /// <summary>Rewrites Access SQL for SQLite and carries dates as text SQLite orders by time.</summary>
    internal static class AccessSql
    {
        private const string TextFormat = "yyyy-MM-dd HH:mm:ss";
        private static readonly Regex Top = new Regex(@"^\s*select\s+top\s+(\d+)\s", RegexOptions.IgnoreCase);
        private static readonly Regex DigitAlias = new Regex(@"\bas\s+(\d\w*)", RegexOptions.IgnoreCase);
        private static readonly Regex StoredDate = new Regex(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$");

        public static string Translate(string sql)
        {
            string limit = "";
            Match top = Top.Match(sql);
            if (top.Success)
            {
                limit = " limit " + top.Groups[1].Value;
                sql = "select " + sql.Substring(top.Length);
            }
            var result = new StringBuilder();
            int parameter = 0;
            // Quoted literals alternate with the rest; only the rest is SQL to rewrite.
            string[] pieces = sql.Split('\'');
            for (int i = 0; i < pieces.Length; i++)
            {
                string piece = pieces[i];
                if (i % 2 == 1)
                {
                    DateTime date;
                    if (Regex.IsMatch(piece, @"\d[/:-]") && DateTime.TryParse(piece, CultureInfo.CurrentCulture, DateTimeStyles.None, out date))
                        piece = ToText(date);
                    result.Append('\'').Append(piece).Append('\'');
                    continue;
                }
                piece = DigitAlias.Replace(piece.Replace("&", "||"), "as \"$1\"");
                foreach (char c in piece)
                {
                    if (c == '?') result.Append("@p").Append(parameter++);
                    else result.Append(c);
                }
            }
            return result.Append(limit).ToString();
        }

        public static string ToText(DateTime date)
        {
            return date.ToString(TextFormat, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Any text in exactly this pattern comes back as a DateTime, even from a text column,
        /// where Jet would return the string.
        /// </summary>
        public static object FromSqlite(object value)
        {
            string text = value as string;
            if (text != null && StoredDate.IsMatch(text))
                return DateTime.ParseExact(text, TextFormat, CultureInfo.InvariantCulture);
            return value;
        }

        /// <summary>A date, or text that reads as one: first as stored, then in the current culture.</summary>
        public static DateTime ToDate(object value)
        {
            if (value is DateTime) return (DateTime)value;
            object stored = FromSqlite(value);
            if (stored is DateTime) return (DateTime)stored;
            return DateTime.Parse(Convert.ToString(value, CultureInfo.CurrentCulture), CultureInfo.CurrentCulture);
        }
    }

    [SqliteFunction(Name = "DateValue", Arguments = 1, FuncType = FunctionType.Scalar)]
    internal class DateValueFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull) return DBNull.Value;
            return AccessSql.ToText(AccessSql.ToDate(args[0]).Date);
        }
    }

    [SqliteFunction(Name = "DatePart", Arguments = 2, FuncType = FunctionType.Scalar)]
    internal class DatePartFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[1] is DBNull) return DBNull.Value;
            // Access accepts many intervals here; this stub handles only "h", and DateDiff below
            // only "d".
            if ((string)args[0] != "h") throw new NotSupportedException("DatePart('" + args[0] + "')");
            return (long)AccessSql.ToDate(args[1]).Hour;
        }
    }

    [SqliteFunction(Name = "DateDiff", Arguments = 3, FuncType = FunctionType.Scalar)]
    internal class DateDiffFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[1] is DBNull || args[2] is DBNull) return DBNull.Value;
            if ((string)args[0] != "d") throw new NotSupportedException("DateDiff('" + args[0] + "')");
            return (long)(AccessSql.ToDate(args[2]).Date - AccessSql.ToDate(args[1]).Date).TotalDays;
        }
    }
}
