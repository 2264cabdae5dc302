' Repairs a malformed SQLite database picked through a file dialog by rebuilding it from a text
' dump. The chosen file is copied to a timestamped name and deleted. The copy's password is
' cleared so the sqlite3 tool in the same folder can dump it to SQL, and the dump is replayed into
' a new file. Both files then get the password set again. The open-file button must fill the path
' box first, because the repair exits on an empty path.
Imports System.Data.SQLite

Namespace dbtools
Public Class frmDBTools
    Private Sub btnFixMalform_Click(sender As System.Object, e As System.EventArgs) Handles btnFixMalform.Click
        If (txtFile.Text = "") Then
            Exit Sub
        End If
        Dim dir As String
        ' The timestamp names both the copy and the dump, so repeated runs don't overwrite earlier
        ' files.
        Dim timeStamp As String = Date.Now.ToString("yyyy_MM_dd_HH_mm_ss")

        dir = System.IO.Path.GetDirectoryName(txtFile.Text)
        dir = dir + "\"
        Dim connStr As String = "Data Source=" + dir + "welsalix_offline_" & timeStamp & ".s3db;Pooling=true;Password=DB_PASSWORD_PLACEHOLDER;"
        Dim conn As New SQLiteConnection(connStr)
        Dim procRun As String
        System.IO.File.Copy(txtFile.Text, dir & "welsalix_offline_" & timeStamp & ".s3db", True)
        Try
            System.IO.File.Delete(txtFile.Text)
        Catch ex As Exception
            MsgBox(ex.Message())
            Exit Sub
        End Try
        ' Clearing the password first lets the external sqlite3.exe open the copy without a key.
        conn.Open()
        conn.ChangePassword("")
        conn.Close()

        'sqlite3.exe alldbdumpbatt.s3db .dump > dump.sql
        'sqlite3.exe -init dump.sql newdb.s3db .quit
        procRun = """" & dir & "sqlite3.exe"" """ & dir & "welsalix_offline_" & timeStamp & ".s3db"" .dump > """ & dir & timeStamp & ".sql"""
        ' Shell waits for cmd to finish, so the dump exists before the replay below reads it.
        Shell("cmd.exe /s /c """ & procRun & """", AppWinStyle.NormalFocus, True)
        ' Replays the dump into welsalix_offline.s3db in the same folder; if a file with that name
        ' already exists, it does not start empty.
        Shell("cmd.exe /s /c """"" & dir & "sqlite3.exe"" -init """ & dir & timeStamp & ".sql"" """ & dir & "welsalix_offline.s3db"" .quit""", AppWinStyle.NormalFocus, True)

        conn.ConnectionString = "Data Source=" + dir + "welsalix_offline_" & timeStamp & ".s3db;Pooling=true;"
        conn.Open()
        conn.ChangePassword("DB_PASSWORD_PLACEHOLDER")
        conn.Close()
        Dim newConnStr As String = "Data Source=" + dir + "welsalix_offline.s3db;Pooling=true;"
        Dim newConn As New SQLiteConnection(newConnStr)

        newConn.Open()
        newConn.ChangePassword("DB_PASSWORD_PLACEHOLDER")
        newConn.Close()
    End Sub

    Private Sub frmDBTools_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOpenFile_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenFile.Click
        openfileDlg.FileName = "*.s3db"
        openfileDlg.Filter = "s3db (*.s3db)|*.s3db"
        ' Only a confirmed choice updates the path; cancelling keeps the previous one.
        If (openfileDlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtFile.Text = openfileDlg.FileName
        End If
    End Sub
End Class
End Namespace
