' Text column for the DataGrid that draws its cell text as usual, then marks the cell with a small
' coloured square in its top-right corner. The square's colour is chosen by a status number read
' from the StatusColumn column of the same row.
Imports ixleza
Public Class icDataGridStatusTextBoxColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn
    Private statuscolumnproperty As Integer
    Private statusbrushes() As Brush

    Public Property StatusColumn() As Integer
        Get
            Return Me.statuscolumnproperty
        End Get
        Set(ByVal Value As Integer)
            Me.statuscolumnproperty = Value
        End Set
    End Property

    Public Sub SetColors(ByVal ParamArray brushes() As Brush)
        Me.statusbrushes = brushes
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
        Dim statusrectangle As Rectangle
        Dim index As Integer

        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
        Dim statusvalue As Object = Me.DataGridTableStyle.DataGrid(rowNum, Me.statuscolumnproperty)
        ' A null or 0 status draws no mark, and status n uses the nth brush passed to SetColors,
        ' so at least that many brushes are needed.
        If IsDBNull(statusvalue) Then index = 0 Else index = CInt(statusvalue)
        If index > 0 Then
            ' 5 pixels scaled by the galvefen factors, e.g. 10 by 10 at factor 2, placed 1 pixel
            ' in from the cell's right and top edges.
            statusrectangle.Width = CInt(5 * galvefen.monitordpixfactor)
            statusrectangle.Height = CInt(5 * galvefen.monitordpiyfactor)
            statusrectangle.X = bounds.Right - statusrectangle.Width - 1
            statusrectangle.Y = bounds.Top + 1
            If Me.statusbrushes Is Nothing = False Then
                g.FillRectangle(Me.statusbrushes(index - 1), statusrectangle)
            End If
        End If
    End Sub
End Class
