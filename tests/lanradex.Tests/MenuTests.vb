Imports lanradex
Imports Xunit

Public Class MenuTests

    ''' <summary>
    ''' Row returns the LinkLabel1 inside the ucMenuItem with the given itemname, because clicks are
    ''' taken by that link.
    ''' </summary>
    Private Shared Function Row(ByVal menu As ucMenu, ByVal itemname As String) As Control
        Return Find(All(Of ucMenuItem)(menu).First(Function(item) item.itemname = itemname), "LinkLabel1")
    End Function

    ''' <summary>
    ''' Placed lists the item names of the ucMenuItems inside Panel1 in control order, which the
    ''' assertions treat as the shown order.
    ''' </summary>
    Private Shared Function Placed(ByVal menu As ucMenu) As String()
        Return All(Of ucMenuItem)(Find(menu, "Panel1")).Select(Function(item) item.itemname).ToArray()
    End Function

    <Fact>
    Public Sub OpensThreeLevelsAndRaisesMenuItemClick()
        ' The menu gets 25 references to one blank 16×16 bitmap.
        Using menu As New ucMenu With {.Images = Enumerable.Repeat(New Bitmap(16, 16), 25).ToArray()}, f = Shown(menu)
            Dim clicked As New List(Of String)
            AddHandler menu.MenuItemClick, Sub(name) clicked.Add(name)
            menu.AddItem("root", "mlive", 2, "Live")
            menu.AddItem("mlive", "mgroup1", ucMenu.ItemTypeEnum.ITEM, "Group 1")
            menu.AddItem("mgroup1", "mview1", ucMenu.ItemTypeEnum.SUBITEM, "View 1")
            menu.AddItem("mlive", "mgroup2", ucMenu.ItemTypeEnum.ITEM, "Group 2")
            menu.AddItem("mgroup2", "mview2", ucMenu.ItemTypeEnum.SUBITEM, "View 2")
            menu.AddItem("root", "mexit", 0, "Exit")
            menu.Draw()
            ' After Draw only the two root items are placed. Children appear when their parent is
            ' clicked.
            Assert.Equal({"mlive", "mexit"}, Placed(menu))

            Click(Row(menu, "mlive"))
            ' Opening mlive inserts its two groups right after it and ahead of mexit.
            Assert.Equal({"mlive", "mgroup1", "mgroup2", "mexit"}, Placed(menu))
            Click(Row(menu, "mgroup1"))
            Assert.Equal({"mlive", "mgroup1", "mview1", "mgroup2", "mexit"}, Placed(menu))
            ' Opening a group closes the open one beside it.
            Click(Row(menu, "mgroup2"))
            Assert.Equal({"mlive", "mgroup1", "mgroup2", "mview2", "mexit"}, Placed(menu))
            ' GetOpenedItem returns the child of mlive that is currently open.
            Assert.Equal("mgroup2", menu.GetOpenedItem("mlive"))
            Click(Row(menu, "mview2"))
            ' Every click is raised, groups included, not only the final view.
            Assert.Equal({"mlive", "mgroup1", "mgroup2", "mview2"}, clicked)
        End Using
    End Sub

End Class
