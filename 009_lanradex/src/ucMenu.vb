' Builds a menu of up to three levels from data. AddItem keys each cMenuItem into rootmenu or into
' a parent's submenu Collection, and Draw lays out the visible items as rows in Panel1, indenting
' each open level. A click on an item's control comes back through menuitemclickhandler, which
' toggles that item's submenu, redraws and raises MenuItemClick. Controls of removed items wait in
' disposelist and are disposed only at the next Draw or Destroy, after Panel1 has been cleared.
' Changes made by AddItem, SetOpenedItem or the removal methods show only after Draw is called.
Imports ixleza
Public Class ucMenu
    Public Event MenuItemClick(ByVal itemname As String)

    ''' <summary>
    ''' Image indexes (into Images) of the items made from data: a group, a view (the monitor
    ''' image), a popup root.
    ''' </summary>
    Public Enum ItemTypeEnum As Short
        ITEM = 4
        SUBITEM = 16
        POPUP = 21
    End Enum

    ''' <summary>
    ''' One node of the tree. level is 0 for root items, 1 under a root and 2 under a level-1 item,
    ''' and submenu holds its children keyed by item name.
    ''' </summary>
    Public Class cMenuItem
        Public parentitem As ucMenu.cMenuItem
        Public control As New ucMenuItem
        Public submenu As New Collection
        Public submenuopen As Boolean
        Public level As Integer
    End Class

    ''' <summary>
    ''' Top-level items keyed by name. Like every submenu, it is a 1-based VB Collection, so looking
    ''' up a missing key throws ArgumentException.
    ''' </summary>
    Public rootmenu As New Collection

    Private Const LINESPACER As Integer = 4
    Private Const SUBMENUSPACER As Integer = 16
    Private Const ROOT As String = "root"

    Private imagesproperty() As Bitmap
    ''' <summary>
    ''' Holds controls taken out of the tree that may still sit on Panel1 until the next clear.
    ''' </summary>
    Private disposelist As New System.Collections.Generic.List(Of Control)

    Public Property Images() As Bitmap()
        Get
            Images = imagesproperty
        End Get
        Set(ByVal value As Bitmap())
            imagesproperty = value
        End Set
    End Property

    Public Sub AddItem(ByVal rootname As String, _
                       ByVal itemname As String, _
                       ByVal itemimage As Short, _
                       ByVal itemtext As String, Optional ByVal afteritem As String = Nothing)

        Dim menuitem As New ucMenu.cMenuItem
        Dim parentitem As ucMenu.cMenuItem
        Dim mparent As cMenuItem

        ' Each new control copies the sizes and label position of holder, so every row shares one
        ' template layout.
        menuitem.control.Size = holder.Size
        menuitem.control.IcImageBox1.Size = holder.IcImageBox1.Size
        menuitem.control.LinkLabel1.Location = holder.LinkLabel1.Location
        menuitem.control.LinkLabel1.Size = holder.LinkLabel1.Size
        ' itemimage is an index into Images, so Images must be set and must hold that index before
        ' AddItem is called.
        menuitem.control.LoadItem(menuitem, itemname, imagesproperty(itemimage), itemtext)

        AddHandler menuitem.control.ItemClick, AddressOf menuitemclickhandler
        ' A level-0 item is inserted after the key afteritem when one is given. An unknown
        ' afteritem or a repeated itemname makes Collection.Add throw.
        If rootname = ROOT Then
            menuitem.parentitem = Nothing
            menuitem.level = 0
            If afteritem Is Nothing Then
                rootmenu.Add(menuitem, itemname)
            Else
                rootmenu.Add(menuitem, itemname, , afteritem)
            End If

        Else
            Dim nonexistent As Boolean
            ' If rootname is a root key, the new item becomes a level-1 child. Otherwise the
            ' lookup throws, the exception is caught here, and the name is searched for among the
            ' level-1 items.
            Try
                parentitem = rootmenu.Item(rootname)
            Catch ex As System.ArgumentException
                parentitem = Nothing
                nonexistent = True
            End Try
            If Not nonexistent Then
                menuitem.parentitem = parentitem
                menuitem.level = 1
                parentitem.submenu.Add(menuitem, itemname)
            Else
                ' Scans root items in order and adds the item as level 2 under the first submenu
                ' holding rootname. If no submenu holds it, the item is added nowhere.
                For c As Integer = 1 To rootmenu.Count
                    mparent = CType(rootmenu.Item(c), ucMenu.cMenuItem)
                    Try
                        parentitem = mparent.submenu.Item(rootname)
                    Catch ex As ArgumentException

                        Continue For
                    End Try
                    menuitem.parentitem = parentitem
                    menuitem.level = 2
                    parentitem.submenu.Add(menuitem, itemname)
                    Exit For
                Next
            End If
        End If

    End Sub

    Public Function RootItemExists(ByVal itemname As String) As Boolean
        Return rootmenu.Contains(itemname)
    End Function

    Public Sub RemoveRootItem(ByVal itemname As String)
        If Not rootmenu.Contains(itemname) Then
            Return
        End If

        ' Clears the children first so their controls are queued too. The root control stays on
        ' Panel1 until Draw or Destroy clears the panel and disposes it.
        ClearRootItem(itemname)
        Dim rootitem As ucMenu.cMenuItem = rootmenu.Item(itemname)
        RemoveHandler rootitem.control.ItemClick, AddressOf menuitemclickhandler
        disposelist.Add(rootitem.control)

        rootmenu.Remove(itemname)

    End Sub

    Public Sub ClearRootItem(ByVal itemname As String)
        Dim rootitem As ucMenu.cMenuItem
        Dim submenuitem As ucMenu.cMenuItem
        Dim submenuitem2 As ucMenu.cMenuItem
        Dim c2 As Integer

        If Not rootmenu.Contains(itemname) Then
            Return
        End If

        rootitem = rootmenu.Item(itemname)
        ' The count is read once, and Item(1) is taken on each pass because every Remove(1) shifts
        ' the rest down. For three children, the loop runs three times, each time on the current
        ' first child.
        For c As Integer = 0 To rootitem.submenu.Count - 1
            submenuitem = rootitem.submenu.Item(1)
            For c2 = 0 To submenuitem.submenu.Count - 1
                submenuitem2 = submenuitem.submenu.Item(1)
                RemoveHandler submenuitem2.control.ItemClick, AddressOf menuitemclickhandler
                disposelist.Add(submenuitem2.control)
                submenuitem.submenu.Remove(1)
            Next
            RemoveHandler submenuitem.control.ItemClick, AddressOf menuitemclickhandler
            disposelist.Add(submenuitem.control)
            rootitem.submenu.Remove(1)
        Next

    End Sub

    Public Sub ClearRootItem(ByVal index As Integer)
        Dim rootitem As ucMenu.cMenuItem
        Dim submenuitem As ucMenu.cMenuItem
        Dim submenuitem2 As ucMenu.cMenuItem
        Dim c2 As Integer

        rootitem = rootmenu.Item(index)
        For c As Integer = 0 To rootitem.submenu.Count - 1
            submenuitem = rootitem.submenu.Item(1)
            For c2 = 0 To submenuitem.submenu.Count - 1
                submenuitem2 = submenuitem.submenu.Item(1)
                RemoveHandler submenuitem2.control.ItemClick, AddressOf menuitemclickhandler
                disposelist.Add(submenuitem2.control)
                submenuitem.submenu.Remove(1)
            Next
            RemoveHandler submenuitem.control.ItemClick, AddressOf menuitemclickhandler
            disposelist.Add(submenuitem.control)
            rootitem.submenu.Remove(1)
        Next

    End Sub

    Public Sub Destroy()
        Dim submenuitem As ucMenu.cMenuItem

        ' The first loop clears children by position 1..Count, leaving the roots in place. The
        ' second loop then removes the roots one at a time from the front.
        For c As Integer = 0 To rootmenu.Count - 1
            ClearRootItem(c + 1)
        Next
        For c As Integer = 0 To rootmenu.Count - 1
            submenuitem = rootmenu.Item(1)
            RemoveHandler submenuitem.control.ItemClick, AddressOf menuitemclickhandler
            disposelist.Add(submenuitem.control)
            rootmenu.Remove(1)
        Next
        ' Every control leaves Panel1 before disposecontrols runs, so none is disposed while still
        ' shown.
        Panel1.HideControls()
        Panel1.Controls.Clear()
        Panel1.ShowControls()
        disposecontrols()

    End Sub

    ''' <summary>
    ''' Returns the name of the first level-1 item under this root whose submenu is open. It returns
    ''' an empty string if the root is unknown or none is open.
    ''' </summary>
    Public Function GetOpenedItem(ByVal itemname As String) As String
        Dim rootitem As ucMenu.cMenuItem
        Dim submenuitem As ucMenu.cMenuItem

        If Not rootmenu.Contains(itemname) Then
            Return String.Empty
        End If

        rootitem = rootmenu.Item(itemname)
        For c As Integer = 0 To rootitem.submenu.Count - 1
            submenuitem = rootitem.submenu.Item(c + 1)
            If submenuitem.submenuopen Then
                Return submenuitem.control.itemname
            End If

        Next
        Return String.Empty

    End Function

    ''' <summary>
    ''' Opens only a level-1 item that has children. It neither closes its siblings nor redraws, so
    ''' a later Draw is needed to show the change.
    ''' </summary>
    Public Sub SetOpenedItem(ByVal rootitemname As String, ByVal itemname As String)
        Dim rootitem As ucMenu.cMenuItem
        Dim submenuitem As ucMenu.cMenuItem

        If Not rootmenu.Contains(rootitemname) Then
            Exit Sub
        End If

        rootitem = rootmenu.Item(rootitemname)
        If rootitem.submenu.Contains(itemname) Then
            submenuitem = rootitem.submenu.Item(itemname)
            If submenuitem.submenu.Count > 0 Then
                submenuitem.submenuopen = True
            End If
        End If

    End Sub

    Public Sub Draw()
        Dim mpoint As Point
        Dim ylocation As Integer
        Dim xlocation As Integer
        Dim c, c1, c2 As Integer
        Dim rootitem As ucMenu.cMenuItem
        Dim submenuitem As ucMenu.cMenuItem
        Dim submenuitem1 As ucMenu.cMenuItem
        Dim controlheight As Integer

        mpoint = Panel1.AutoScrollPosition()
        ' Sets the row pitch. For example, a 20-pixel holder with a factor of 1 puts rows at y =
        ' 0, 24, 48.
        controlheight = holder.Height + (LINESPACER * ats.monitordpiyfactor)
        Panel1.HideControls()
        Panel1.Controls.Clear()
        Panel1.ShowControls()
        disposecontrols()
        ylocation = 0
        xlocation = 0
        For c = 0 To rootmenu.Count - 1
            rootitem = rootmenu.Item(c + 1)
            rootitem.control.Location = New Point(xlocation, ylocation)
            Panel1.Controls.Add(rootitem.control)
            rootitem.control.Visible = True
            ylocation += controlheight
            ' A level-2 row appears only when both its root and its level-1 parent are open.
            ' Closed branches keep their submenuopen flags and reappear once the parent opens
            ' again.
            If rootitem.submenuopen Then
                xlocation += SUBMENUSPACER * ats.monitordpixfactor
                For c1 = 0 To rootitem.submenu.Count - 1
                    submenuitem = rootitem.submenu.Item(c1 + 1)
                    submenuitem.control.Location = New Point(xlocation, ylocation)
                    Panel1.Controls.Add(submenuitem.control)
                    submenuitem.control.Visible = True
                    ylocation += controlheight

                    If submenuitem.submenuopen Then
                        xlocation += SUBMENUSPACER * ats.monitordpixfactor
                        For c2 = 0 To submenuitem.submenu.Count - 1
                            submenuitem1 = submenuitem.submenu.Item(c2 + 1)
                            submenuitem1.control.Location = New Point(xlocation, ylocation)
                            Panel1.Controls.Add(submenuitem1.control)
                            submenuitem1.control.Visible = True
                            ylocation += controlheight

                        Next c2
                        ' Each indent added for a level is removed after its children, so the next
                        ' sibling returns to its parent's x.
                        xlocation -= SUBMENUSPACER * ats.monitordpixfactor
                    End If
                Next c1
                xlocation -= SUBMENUSPACER * ats.monitordpixfactor
            End If
        Next
        ' AutoScrollPosition reads back as negative offsets but is set with positive ones, so the
        ' saved point is negated. For example, a read of (0, -120) is set back as (0, 120).
        Panel1.AutoScrollPosition = New Point(0 - mpoint.X, 0 - mpoint.Y)

    End Sub

    Private Sub menuitemclickhandler(ByVal menuitem As ucMenu.cMenuItem, ByVal itemname As String)
        Dim siblingitem As ucMenu.cMenuItem
        Dim c As Integer

        ' Only items with children toggle and redraw. Leaves just raise the event.
        If menuitem.submenu.Count > 0 Then
            menuitem.submenuopen = Not menuitem.submenuopen
            ' Opening a level-1 item closes its siblings, so a click leaves only one branch open
            ' under that root. Root and level-2 items never close their siblings.
            If menuitem.level = 1 And menuitem.submenuopen Then
                For c = 0 To menuitem.parentitem.submenu.Count - 1
                    siblingitem = menuitem.parentitem.submenu.Item(c + 1)
                    If Not siblingitem Is menuitem Then
                        siblingitem.submenuopen = False
                    End If
                Next
            End If
            Draw()
        End If
        ' Raised for every click, after any redraw.
        RaiseEvent MenuItemClick(itemname)
    End Sub

    Private Sub disposecontrols()
        Dim c As Integer

        ' Disposes each queued control, then empties the list so no control is disposed twice.
        For c = 0 To disposelist.Count - 1
            disposelist.Item(c).Dispose()
        Next
        disposelist.Clear()
    End Sub

End Class
