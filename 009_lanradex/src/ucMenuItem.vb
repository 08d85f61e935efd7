''' <summary>
''' Shows one menu row as an image and a link label. It remembers the cMenuItem and name passed to
''' LoadItem, and raises ItemClick with both when the label is clicked.
''' </summary>
Public Class ucMenuItem
    Public Event ItemClick(ByVal menuitem As ucMenu.cMenuItem, ByVal itemname As String)

    Public itemname As String
    Private menuitem As ucMenu.cMenuItem

    Public Sub LoadItem(ByVal item As ucMenu.cMenuItem, _
                        ByVal name As String, _
                        ByVal image As Image, _
                        ByVal text As String)

        ' Stays hidden until ucMenu.Draw places the control and makes it visible.
        Me.Visible = False
        menuitem = item
        itemname = name
        IcImageBox1.Image = image
        LinkLabel1.Text = text

    End Sub

    Private Sub LinkLabel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.MouseEnter
        LinkLabel1.LinkColor = Color.White
    End Sub

    Private Sub LinkLabel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.MouseLeave
        LinkLabel1.LinkColor = Color.WhiteSmoke
    End Sub

    Private Sub LinkLabel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click
        RaiseEvent ItemClick(menuitem, itemname)
    End Sub

    Private Sub LinkLabel1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.SizeChanged
        ' Keeps the control's width ending at the label's right edge, so longer text widens the
        ' row.
        Me.Width = LinkLabel1.Left + LinkLabel1.Width
    End Sub

End Class
