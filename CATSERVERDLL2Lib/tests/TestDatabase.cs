using System;
using System.Data.Odbc;
using System.IO;
using System.Linq;

/// <summary>
/// What the C# test projects share (linked into each): a MariaDB database of a test project's own, created afresh through
/// the CATDB DSN from the shipped schema (CATSERVERDLL2Lib/catdb.sql).
/// </summary>
internal static class TestDatabase
{
    public static void Create(string db)
    {
        string dir = AppDomain.CurrentDomain.BaseDirectory;
        while (!File.Exists(Path.Combine(dir, "CATSERVERDLL2Lib", "catdb.sql"))) dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
        string schema = string.Join("\n", File.ReadAllLines(Path.Combine(dir, "CATSERVERDLL2Lib", "catdb.sql")).Where(l => !l.TrimStart().StartsWith("--")));
        using (var cn = new OdbcConnection("DSN=CATDB"))
        {
            cn.Open();
            foreach (string stmt in ("DROP DATABASE IF EXISTS " + db + ";CREATE DATABASE " + db + ";USE " + db + ";" + schema).Split(';'))
                if (stmt.Trim().Length > 0)
                    using (var cmd = new OdbcCommand(stmt, cn)) cmd.ExecuteNonQuery();
        }
    }
}
