Public Class PagerTests

    <Fact>
    Public Sub PagesFollowTotalItems()
        Dim pager As New ucPager With {.Size = New Size(132, 16), .ItemsPerPage = 12, .TotalItems = 25}
        Dim changes As Integer
        AddHandler pager.AfterChange, Sub() changes += 1
        Using Host(pager)
            ' The forward arrow at the right end: 25 items make 3 pages, and it stops there.
            For i As Integer = 1 To 3
                Click(pager, 124, 8)
            Next
            Assert.Equal(3, pager.Page(False))
            Assert.Equal(2, pager.Page(True))
            Assert.Equal(2, changes)
            ' Fewer items pull the page back to the new last one.
            pager.TotalItems = 13
            Assert.Equal(2, pager.Page(False))
            Click(pager, 8, 8)
            Assert.Equal(1, pager.Page(False))
            ' Setting the page raises AfterChange even when it stays.
            pager.Page(False) = 1
            Assert.Equal(4, changes)
        End Using
    End Sub

End Class
