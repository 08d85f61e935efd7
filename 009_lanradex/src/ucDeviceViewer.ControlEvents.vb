' Handles mouse and click input on the viewer's image boxes and panels, and declares its delegate
' types and display mode enum. Most handlers first check servercontext, doing nothing while it is
' -1. IcImageBox1 and IcImageBox2 switch offset between 100 and 0, closing and reopening the
' section so it is rebuilt, and swap which of the two boxes is visible.
Imports solrenoron.ats
Imports ixleza
Imports ixleza.observerMap

Partial Public Class ucDeviceViewer
    Inherits System.Windows.Forms.UserControl

#Region "Events"
    Public Delegate Sub DeviceFillEventHandler(ByVal index As Integer)
    Public Delegate Sub DeviceSelectedEventHandler(ByVal index As Integer)

    Public Delegate Sub DragDroppedEventHandler(ByVal screenpoint As Point)
    Public Delegate Sub DragMovedEventHandler(ByVal screenpoint As Point)
    Public Delegate Sub DragStartedEventHandler(ByVal devicelist As List(Of Short))

    Public Delegate Sub ServerChangedEventHandler()
    Public Delegate Sub ServerListEventHandler()

#End Region

#Region "Enums"
    Public Enum DisplayModeEnum
        LARGE = 0
        COMPACT = 1
    End Enum
#End Region

#Region "Fields/Properties"

#End Region

#Region "Control Events"
    Private Sub IcImageBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox3.MouseDown
        If servercontext = -1 Then Return
        Dim nextcontext As Short
        nextcontext = getnextservercontext(-1)

        ' getnextservercontext is called with -1, and a negative result means there is nothing to
        ' switch to, so OpenServer is skipped.
        If nextcontext > -1 Then OpenServer(nextcontext, False, False)

    End Sub

    Private Sub IcImageBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox7.Click
        RaiseEvent ServerList()
    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        resetextendedselection()
    End Sub

    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        resetextendedselection()
    End Sub

    Private Sub IcImageBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox1.Click
        If servercontext = -1 Then Return
        ' Returning when offset is already 100 avoids closing and reopening the section with no
        ' change.
        If offset = 100 Then Return
        offset = 100
        ' The section is closed before it is reopened so opensectioncore rebuilds it with the new
        ' offset.
        closesectioncore()
        opensectioncore()
        ' Only one of the two boxes is shown at a time, so the user can pick only the offset not
        ' in use.
        IcImageBox2.Visible = True
        IcImageBox1.Visible = False
    End Sub

    Private Sub IcImageBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox2.Click
        If servercontext = -1 Then Return
        ' This mirrors IcImageBox1_Click: an offset already at 0 needs no reload.
        If offset = 0 Then Return
        offset = 0
        closesectioncore()
        opensectioncore()
        IcImageBox2.Visible = False
        IcImageBox1.Visible = True
    End Sub


#End Region
End Class
