Imports Xunit

' The client's local database, made from the template script (002_observer/src/iobserver.sql) as the
' program makes it, and set as ats.observerdata while a test runs.
Public Class LocalDatabase
    Implements IDisposable

    Public ReadOnly path As String = IO.Path.Combine(IO.Path.GetTempPath(), "observer" & Guid.NewGuid.ToString("N") & ".db")
    Public ReadOnly data As New pelverex.cASQLData

    Public Sub New()
        Dim script = IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(LocalDatabase).Assembly.Location), "iobserver.sql"))
        Assert.True(data.Open(path))
        Assert.True(data.RunOnce(script))
        ats.observerdata = data
        ' As the program's start does: the skin scales by the screen's DPI factors.
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ats.observerdata = Nothing
        data.Close()
        IO.File.Delete(path)
    End Sub

End Class
