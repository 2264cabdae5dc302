''' <summary>
''' Tests the database tools form's malformed-database fix against a throwaway encrypted SQLite file
''' kept in a per-instance temp folder. The constructor creates the folder, and Dispose clears
''' connection pools before deleting it, so no pooled connection still holds a file open. Each test
''' drives the form by control name and clicks the fix button. The encrypted case runs that click on
''' a background thread with a 30-second join, so a stalled shell fails the test instead of hanging
''' it. Afterwards it checks the rebuilt file, one extra encrypted copy and one .sql dump.
''' </summary>
Public Class FixDatabaseTests
    Implements IDisposable

    Private Const Password As String = "DB_PASSWORD_PLACEHOLDER"
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly dbFile As String = Path.Combine(folder, "welsalix_offline.s3db")

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SQLiteConnection.ClearAllPools()
        Directory.Delete(folder, True)
    End Sub

    Private Shared Function Rows(file As String, connPassword As String) As Long
        Using conn As New SQLiteConnection("Data Source=" & file & ";Password=" & connPassword)
            conn.Open()
            Return CLng(New SQLiteCommand("SELECT count(*) FROM t", conn).ExecuteScalar())
        End Using
    End Function

    Private Sub ClickFix(path As String)
        Using form As New dbtools.frmDBTools()
            form.Show()
            form.Controls("txtFile").Text = path
            CType(form.Controls("btnFixMalform"), Button).PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub FixRebuildsEncryptedDatabaseAndKeepsEncryptedCopyAndDump()
        Using conn As New SQLiteConnection("Data Source=" & dbFile & ";Password=" & Password)
            conn.Open()
            Dim create As New SQLiteCommand("CREATE TABLE t (v TEXT)", conn)
            create.ExecuteNonQuery()
            For Each value In {"first", "second"}
                Dim insert As New SQLiteCommand("INSERT INTO t VALUES (@v)", conn)
                insert.Parameters.AddWithValue("@v", value)
                insert.ExecuteNonQuery()
            Next
        End Using
        ' Drops the pooled connection so the fix does not run against a file this test still
        ' holds.
        SQLiteConnection.ClearAllPools()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sqlite3.exe"), Path.Combine(folder, "sqlite3.exe"))

        ' The replay's shell must end on its own: no one types into its console.
        Dim fix As New Threading.Thread(Sub() ClickFix(dbFile)) With {.IsBackground = True}
        fix.Start()
        Assert.True(fix.Join(TimeSpan.FromSeconds(30)), "Fix Database Corrupt is still waiting")
        SQLiteConnection.ClearAllPools()

        Assert.Equal(2, Rows(dbFile, Password))
        Assert.Throws(Of SQLiteException)(Function() Rows(dbFile, ""))
        ' Single fails unless exactly one copy exists; the original name does not match because
        ' the pattern needs an underscore after offline.
        Dim copy = Directory.GetFiles(folder, "welsalix_offline_*.s3db").Single()
        Assert.Equal(2, Rows(copy, Password))
        Assert.Throws(Of SQLiteException)(Function() Rows(copy, ""))
        Assert.Single(Directory.GetFiles(folder, "*.sql"))
    End Sub

    <Fact>
    Public Sub FixWithEmptyBoxWritesNothing()
        ClickFix("")
        ' An empty path must leave the folder with no entries, not even a copy or a dump.
        Assert.Empty(Directory.GetFileSystemEntries(folder))
    End Sub
End Class
