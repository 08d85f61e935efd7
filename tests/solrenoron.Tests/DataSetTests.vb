Imports solrenoron
Imports Xunit

Public Class DataSetTests

    ' The server's XML, read by the client as fObserver does (a fresh data set, ReadXml), gives the
    ' same typed rows; a column left out stays null, and Select() gives typed row arrays.
    <Fact>
    Public Sub ServerDataSetRoundTripsThroughXml()
        Dim sent As New cServerDataSet
        For id As Short = 1 To 2
            Dim device = sent.DEVICES.NewDEVICESRow()
            device.id = id
            device.name = "cam " & id
            device.address = "127.0.0.1"
            device.port = 1
            device.ptz = 0
            device.geocoorx = 12.5
            device.timesync = 1
            sent.DEVICES.AddDEVICESRow(device)
        Next
        Dim rule = sent.RECORDINGRULES.NewRECORDINGRULESRow()
        rule.id = 7
        rule.schedule0 = "AB"
        sent.RECORDINGRULES.AddRECORDINGRULESRow(rule)
        Dim source = sent.TIMESOURCE.NewTIMESOURCERow()
        source.id = 3
        source.basedate = New Date(2024, 2, 29, 13, 30, 0)
        sent.TIMESOURCE.AddTIMESOURCERow(source)

        Dim xml As String = sent.GetXml()
        Assert.StartsWith("<cServerDataSet>", xml)
        Dim received As New cServerDataSet
        received.ReadXml(New IO.StringReader(xml))

        Assert.Equal(2, received.DEVICES.Count)
        Dim devices = DirectCast(received.DEVICES.Select("id=2"), cServerDataSet.DEVICESRow())
        Assert.Single(devices)
        Assert.Equal("cam 2", devices(0).name)
        Assert.Equal(CShort(1), devices(0).port)
        Assert.Equal(12.5, devices(0).geocoorx)
        Assert.Equal(CShort(1), devices(0).timesync)
        Assert.True(devices(0).IsencryptNull())
        Assert.False(devices(0).IstimesyncNull())
        Assert.Throws(Of StrongTypingException)(Function() devices(0).encrypt)
        Assert.Equal("AB", received.RECORDINGRULES(0).schedule0)
        Assert.True(received.RECORDINGRULES(0).IsprealarmrateNull())
        Assert.Equal(New Date(2024, 2, 29, 13, 30, 0), received.TIMESOURCE(0).basedate)

        ' An empty result is still a typed array, which callers cast and test with UBound.
        Dim none = DirectCast(received.DEVICES.Select("audiodeviceid=5"), cServerDataSet.DEVICESRow())
        Assert.Equal(-1, UBound(none))
        received.DEVICES.RemoveDEVICESRow(devices(0))
        Assert.Equal(1, received.DEVICES.Count)
    End Sub

    ' The administrator data set goes the same way, also when stored and read again: the client
    ' empties every table and reads the XML into the data set it already holds.
    <Fact>
    Public Sub AdministratorDataSetRereadsIntoEmptiedTables()
        Dim admin As New cAdministratorDataSet
        Dim server = admin.SERVERS.NewSERVERSRow()
        server.id = 1
        server.name = "recorder"
        server.lanaddress = "127.0.0.1"
        admin.SERVERS.AddSERVERSRow(server)
        Dim user = admin.USERS.NewUSERSRow()
        user.id = 4
        user.internalid = 9
        user.username = "operator"
        user.rights = "1101"
        admin.USERS.AddUSERSRow(user)

        Dim xml As String = admin.GetXml()
        For Each table As DataTable In admin.Tables
            table.Clear()
        Next
        admin.ReadXml(New IO.StringReader(xml))

        Assert.Equal("recorder", admin.SERVERS.Item(0).name)
        Dim users() As cAdministratorDataSet.USERSRow = admin.USERS.Select("id=4 AND internalid=9")
        Assert.Equal("1101", users(0).rights)
        Assert.True(users(0).IsrecordlimitNull())
        Assert.Equal(1, admin.USERS.Count)
    End Sub

End Class
