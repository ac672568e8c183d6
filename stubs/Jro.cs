// Stand-in for JRO.JetEngine, Jet's COM object that compacts a database: reached the same way,
// with CreateObject("JRO.JetEngine"), it writes a compacted copy of a JetOleDb (SQLite) file.
using System;
using System.IO;
using System.Runtime.InteropServices;
using Mono.Data.Sqlite;

namespace JRO
{
    [ProgId("JRO.JetEngine")]
    public class JetEngine
    {
        /// <summary>Like Jet, leaves the source as it is and refuses a destination that exists.</summary>
        public void CompactDatabase(string sourceConnection, string destConnection)
        {
            string source = JetOleDb.OleDbConnection.DataSource(sourceConnection);
            string dest = JetOleDb.OleDbConnection.DataSource(destConnection);
            if (!File.Exists(source)) throw new FileNotFoundException(source);
            if (File.Exists(dest)) throw new IOException("数据库已存在。");
            using (var connection = new SqliteConnection("Data Source=" + source))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = "vacuum into @dest";
                    command.Parameters.Add(new SqliteParameter("@dest", dest));
                    command.ExecuteNonQuery();
                }
            }
        }
    }
}
