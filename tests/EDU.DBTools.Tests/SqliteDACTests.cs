/*
 * Runs SqliteDAC against a fresh temporary database file and checks what persisted by counting
 * rows of table t over a separate connection. The tests cover rows-affected counts for plain
 * statements, a committed transaction, and a failing statement inside a transaction.
 */
using System;
using System.Data.SQLite;
using System.IO;
using EDU.DBTools;
using Xunit;

public class SqliteDACTests : IDisposable
{
    /// <summary>
    /// xUnit creates a new class instance per test, so each test gets its own database file.
    /// </summary>
    private readonly string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".s3db");

    public void Dispose()
    {
        // Pooled connections can keep the file open, which would make the delete below fail.
        SQLiteConnection.ClearAllPools();
        File.Delete(file);
    }

    private long Count()
    {
        using (var conn = new SQLiteConnection("Data Source=" + file))
        {
            conn.Open();
            // SQLite returns count(*) as a 64-bit integer, hence the cast to long.
            return (long)new SQLiteCommand("SELECT count(*) FROM t", conn).ExecuteScalar();
        }
    }

    [Fact]
    public void PlainStatementsReturnRowsAffectedAndStay()
    {
        var dac = new SqliteDAC(file);
        dac.ExecuteNoQuery("CREATE TABLE t (v INTEGER)");
        Assert.Equal(1, dac.ExecuteNoQuery("INSERT INTO t DEFAULT VALUES"));
        Assert.Equal(1, dac.ExecuteNoQuery("INSERT INTO t DEFAULT VALUES"));
        // The select copies the two existing rows, so 2 rows are affected and the table then holds
        // 4.
        Assert.Equal(2, dac.ExecuteNoQuery("INSERT INTO t SELECT v FROM t"));
        Assert.Equal(4, Count());
    }

    [Fact]
    public void CommittedTransactionKeepsItsStatements()
    {
        var dac = new SqliteDAC(file);
        dac.ExecuteNoQuery("CREATE TABLE t (v INTEGER)");
        dac.BeginTransaction();
        Assert.Equal(1, dac.ExecuteNoQuery("INSERT INTO t DEFAULT VALUES", dac.Transaction));
        Assert.Equal(1, dac.ExecuteNoQuery("INSERT INTO t DEFAULT VALUES", dac.Transaction));
        dac.Commit();
        Assert.Equal(2, Count());
    }

    [Fact]
    public void FailingStatementRollsBackWholeTransaction()
    {
        var dac = new SqliteDAC(file);
        dac.ExecuteNoQuery("CREATE TABLE t (v INTEGER)");
        dac.BeginTransaction();
        dac.ExecuteNoQuery("INSERT INTO t DEFAULT VALUES", dac.Transaction);
        Assert.Throws<SQLiteException>(() => dac.ExecuteNoQuery("INSERT INTO missing DEFAULT VALUES", dac.Transaction));
        dac.Commit();
        // Commit still ran, yet even the insert made before the failure is gone.
        Assert.Equal(0, Count());
    }
}
