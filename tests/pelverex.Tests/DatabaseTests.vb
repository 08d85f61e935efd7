Imports pelverex
Imports Xunit

Public Class DatabaseTests

    <Fact>
    Public Sub StoresTextNumbersAndBlobsAcrossReopen()
        ' A fresh file name in the temp folder for each run keeps tests from sharing a database;
        ' the file is deleted at the end.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "pelverex" & Guid.NewGuid.ToString("N") & ".db")
        Dim db As New cASQLData
        Assert.True(db.Open(path))
        Assert.True(db.RunOnce("CREATE TABLE T (name TEXT, value INTEGER, amount REAL, data BLOB)"))
        ' Slot 1 holds the insert for reuse, and its four ? marks take the values passed after the
        ' slot number to RunOnce.
        Assert.True(db.PrepareQuery(1, "INSERT INTO T VALUES (?, ?, ?, ?)"))
        db.EnsureAtomicStart()
        ' The apostrophe, the double quotes and the 0 and 255 bytes must all come back unchanged
        ' after the reopen below.
        Assert.True(db.RunOnce(1, "it's ""quoted""", 42, 1.5, New Byte() {0, 1, 2, 255}))
        db.EnsureAtomicStop()
        ' A failing statement reports False instead of throwing, and the connection is still open
        ' for Close.
        Assert.False(db.RunOnce("INSERT INTO MISSING VALUES (1)"))
        Assert.True(db.Close())

        ' Reopening reads from the file, so the row written between the atomic start and stop must
        ' have been kept.
        Assert.True(db.Open(path))
        Dim rs = db.RunResult("SELECT name, value, amount FROM T")
        Assert.Equal(1, rs.RowCount)
        Assert.True(rs.Read())
        Assert.Equal("it's ""quoted""", rs.Item(0))
        ' Item returns text, so the INTEGER column reads back as "42".
        Assert.Equal("42", rs.Item(1))
        ' Invariant culture keeps the decimal point from depending on the machine's locale.
        Assert.Equal(1.5, Double.Parse(rs.Item(2), Globalization.CultureInfo.InvariantCulture))
        Dim blob() As Byte = Nothing
        Assert.True(db.PrepareQuery(2, "SELECT data FROM T WHERE value = ?"))
        ' The callback gets each row, bytedata of column 0 carries the blob, and 42 fills the ? of
        ' slot 2.
        db.RunResult2(2, 0, 0, Sub(row) blob = row(0).bytedata, 42)
        Assert.Equal(New Byte() {0, 1, 2, 255}, blob)
        Assert.True(db.Close())
        IO.File.Delete(path)
    End Sub

    <Fact>
    Public Sub CallbackThatThrowsLeavesDatabaseUsable()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "pelverex" & Guid.NewGuid.ToString("N") & ".db")
        Dim db As New cASQLData
        Assert.True(db.Open(path))
        Assert.True(db.RunOnce("CREATE TABLE T (value INTEGER)"))
        Assert.True(db.RunOnce("INSERT INTO T VALUES (7)"))
        Assert.Throws(Of InvalidOperationException)(Function() db.RunResult("SELECT value FROM T", 0, 0, Sub(row) Throw New InvalidOperationException()))
        ' the lock and the one-off statement are let go, so the next query runs
        Dim nextquery = Threading.Tasks.Task.Run(Function() db.RunResult("SELECT value FROM T"))
        Assert.True(nextquery.Wait(5000))
        Assert.Equal(1, nextquery.Result.RowCount)
        Assert.True(db.Close())
        IO.File.Delete(path)
    End Sub

End Class
