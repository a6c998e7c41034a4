Imports System.Data.SQLite

''' <summary>
''' The "App" collection gives every class in it one shared AppFixture, so these checks run against
''' the single started application and never in parallel with the other tool tests.
''' </summary>
<Collection("App")>
Public Class StartTests
    Private ReadOnly _app As AppFixture

    Public Sub New(app As AppFixture)
        _app = app
    End Sub

    <Fact>
    Public Sub FirstStartMakesPasswordProtectedDatabaseWithEveryTable()
        Assert.True(_app.Opened)
        Assert.False(gLicense.IsExpiredVersion)
        Dim dbPath As String = mData.CurrentDatabase
        Assert.EndsWith("basicInventory_Data.sdb", dbPath)
        Assert.True(IO.File.Exists(dbPath), dbPath)

        Dim tables As ArrayList = gData.ReadTableNames(mData.CurrentConnectionString)
        ' Both table lists are pipe-delimited, so joining them with one more pipe lets a single
        ' Split yield every expected table name.
        For Each tbl In (gApp.TABLES_CUSTOM & "|" & gBase.TABLES_SYSTEM).Split("|"c)
            Assert.Contains(tbl, tables.Cast(Of String))
        Next

        Using conn As New SQLiteConnection(mData.CurrentConnectionString)
            conn.Open()
            ' Matching the sqlite_master count shows that ReadTableNames reports exactly the
            ' tables in the file, with none left out.
            Assert.Equal(tables.Count, CInt(New SQLiteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table'", conn).ExecuteScalar()))
        End Using
        ' This connection string has no password, so opening succeeds but the first read throws,
        ' which shows the file is encrypted.
        Using conn As New SQLiteConnection("Data Source=" & dbPath)
            conn.Open()
            Assert.ThrowsAny(Of SQLiteException)(Function() New SQLiteCommand("SELECT COUNT(*) FROM sqlite_master", conn).ExecuteScalar())
        End Using
    End Sub
End Class
