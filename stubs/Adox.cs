// Stand-in for ADOX.Catalog, the COM object that creates an empty Jet database: reached the same
// way, with CreateObject("ADOX.Catalog"), it makes an empty SQLite file for JetOleDb to open.
using System;
using System.IO;
using System.Runtime.InteropServices;
using Mono.Data.Sqlite;

namespace ADOX
{
    [ProgId("ADOX.Catalog")]
    public class Catalog
    {
        public void Create(string connectionString)
        {
            string file = JetOleDb.OleDbConnection.DataSource(connectionString);
            if (File.Exists(file)) throw new IOException("数据库已存在。");
            using (var connection = new SqliteConnection("Data Source=" + file)) connection.Open();
        }
    }
}
