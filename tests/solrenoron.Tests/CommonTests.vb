Imports solrenoron
Imports Xunit

Public Class CommonTests

    <Fact>
    Public Sub VersionsOrderPartByPart()
        Dim v415 = cVersion.FromString("4.1.5")
        ' Parts compare as numbers: 4.0.9 < 4.1.5, and 4.1.10 > 4.1.5 because 10 > 5, where a
        ' plain string comparison would put it before.
        Assert.Equal(-1, cVersion.FromString("4.0.9").CompareTo(v415))
        Assert.Equal(1, cVersion.FromString("4.1.10").CompareTo(v415))
        Assert.Equal(0, v415.CompareTo(New cVersion(4, 1, 5)))
        ' A fourth part makes the version greater than the same three parts alone, and ToString
        ' keeps it.
        Assert.Equal(1, cVersion.FromString("4.1.5.12").CompareTo(v415))
        Assert.Equal("4.1.5.12", cVersion.FromString("4.1.5.12").ToString())
        ' Fewer than three parts, or a part that is not a number, gives Nothing instead of a
        ' version.
        Assert.Null(cVersion.FromString("4.1"))
        Assert.Null(cVersion.FromString("4.x.0"))
    End Sub

    <Fact>
    Public Sub CryptRoundTrip()
        Dim secret = "pässword ' 1"
        Dim stored = cCrypt.EncryptString(secret)
        Assert.NotEqual(secret, stored)
        Assert.Equal(secret, cCrypt.DecryptString(stored))
        Assert.Equal("", cCrypt.DecryptString(cCrypt.EncryptString("")))
        ' Input that EncryptString did not produce decrypts to "" instead of throwing.
        Assert.Equal("", cCrypt.DecryptString("not stored by EncryptString"))
    End Sub

End Class
