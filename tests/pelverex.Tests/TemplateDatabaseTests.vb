Imports pelverex
Imports Xunit

' The client's template database (002_observer/src/iobserver.sql), built through the wrapper that
' the client reads it with.
Public Class TemplateDatabaseTests

    <Fact>
    Public Sub ObserverTemplateHoldsTheTablesAndRowsThatTheClientReads()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "iobserver" & Guid.NewGuid.ToString("N") & ".db")
        ' The script is read from the test assembly's output folder, so the build must copy it
        ' there.
        Dim script = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(TemplateDatabaseTests).Assembly.Location), "iobserver.sql"))
        Dim db As New cASQLData
        Assert.True(db.Open(path))
        ' The whole script goes through a single RunOnce call, which has to accept all of its
        ' statements and report True.
        Assert.True(db.RunOnce(script))
        Assert.True(db.Close())

        Assert.True(db.Open(path))
        Dim tables As New List(Of String)
        ' sqlite_master lists every table, and ordering by name makes the comparison independent
        ' of creation order.
        Dim rs = db.RunResult("SELECT name FROM sqlite_master WHERE type='table' ORDER BY name")
        While rs.Read()
            tables.Add(rs.Item(0))
        End While
        ' All 23 tables in alphabetical order, so an extra or missing table fails the test.
        Assert.Equal(New String() {"ADMINDATA", "ADMINSYSTEM", "AUTOMODEACTIONS", "JOYBUTTONS", "LIVEGROUPS", "LIVEVIEWDEVICES", "LIVEVIEWS", "LOCAL", "LOGIN", "LPSYSTEMS", "MAPLAYERS", "MAPLEVELS", "MAPRENDERVALUES", "MEDIASCENES", "SNAPSHOTS", "SYSTEM", "TEXTS", "VIDEOWALLAUTOMODEACTIONS", "VIDEOWALLAUTOMODES", "VIDEOWALLVIEWDEVICES", "VIDEOWALLVIEWS", "WORKSPACE", "WORKSPACEITEM"}, tables.ToArray())

        ' checkdbdata accepts 4.2.0 only; Main asks for language and monitors while FIRSTLAUNCH is 0.
        Assert.Equal("4.2.0|0|127.0.0.1", String.Join("|", value(db, "SYSTEM", "VERSION"), value(db, "SYSTEM", "FIRSTLAUNCH"), value(db, "SYSTEM", "ADMINISTRATOR")))
        Assert.Equal("0|1|__EMPTY__", String.Join("|", value(db, "LOCAL", "LANGUAGE"), value(db, "LOCAL", "MONITORS"), value(db, "LOCAL", "AUTOLOGIN")))
        ' EDITION must exist but hold an empty string, because the helper fails when the row is
        ' missing.
        Assert.Equal("", value(db, "ADMINSYSTEM", "EDITION"))
        ' Main counts the languages as the TEXTS columns after class and id.
        Assert.Equal(5, db.RunResult("SELECT * FROM TEXTS LIMIT 1").ColumnCount - 2)
        rs = db.RunResult("SELECT english, slovak FROM TEXTS WHERE class='fMonitors' AND id=6")
        Assert.True(rs.Read())
        Assert.Contains("1024", rs.Item(0))
        ' For this row the slovak text is the same as the english one.
        Assert.Equal(rs.Item(0), rs.Item(1))
        Assert.True(db.Close())
        IO.File.Delete(path)
    End Sub

    ''' <summary>
    ''' Reads the value column of the row whose variable matches, taking only the first row. The
    ''' assertion message table.variable names the missing row when there is none.
    ''' </summary>
    Private Function value(ByVal db As cASQLData, ByVal table As String, ByVal variable As String) As String
        Dim rs = db.RunResult("SELECT value FROM " & table & " WHERE variable='" & variable & "'")
        Assert.True(rs.Read(), table & "." & variable)
        Return rs.Item(0)
    End Function

End Class
