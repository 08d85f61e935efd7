' Draws each list entry itself: a steel-blue fill with white text when selected, gray text when
' disabled, and the current ForeColor otherwise. Callers can silence selection-change
' notifications through SuspendEvents. The DrawItem handler creates its four brushes at the start
' of every call and disposes them at the end, so the color fields are read fresh on each draw.
Imports solrenoron.mMaster

Public Class sComboBox

    Private selectionbackcolor As Color
    Private selectionforecolor As Color
    Private disabledcolor As Color
    Private suspendeventsproperty As Boolean

    Private selectionbackbrush As SolidBrush
    Private selectionforebrush As SolidBrush
    Private disabledbrush As SolidBrush
    Private defaultforebrush As SolidBrush

    Public Sub New()
        InitializeComponent()
        selectionbackcolor = Color.SteelBlue
        selectionforecolor = Color.White
        disabledcolor = SystemColors.GrayText
        BackColor = Color.LightGray
        ForeColor = Color.DimGray
    End Sub

    ''' <summary>
    ''' While True, OnSelectedIndexChanged skips the base call, so selection changes, including ones
    ''' made in code, do not raise SelectedIndexChanged to handlers.
    ''' </summary>
    Public Property SuspendEvents() As Boolean
        Get
            SuspendEvents = suspendeventsproperty
        End Get
        Set(ByVal value As Boolean)
            suspendeventsproperty = value
        End Set
    End Property

#Region "disegno"

    Private Sub sComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles MyBase.DrawItem
        selectionbackbrush = New SolidBrush(selectionbackcolor)
        selectionforebrush = New SolidBrush(selectionforecolor)
        disabledbrush = New SolidBrush(disabledcolor)
        ' ForeColor is read at each draw, so a color assigned after construction shows on the next
        ' repaint.
        defaultforebrush = New SolidBrush(ForeColor)

        e.DrawBackground()

        Dim txt As String
        Dim sbr As SolidBrush

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(selectionbackbrush, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            sbr = selectionforebrush
        ElseIf (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
            sbr = disabledbrush
        Else
            sbr = defaultforebrush
        End If

        ' Index -1 means there is no item to draw, so only the background, and the selection fill
        ' if any, is painted.
        If e.Index > -1 Then
            txt = GetItemText(Items.Item(e.Index))
            e.Graphics.DrawString(txt, Me.Font, sbr, e.Bounds.X, e.Bounds.Y)
        End If

        selectionbackbrush.Dispose()
        selectionforebrush.Dispose()
        disabledbrush.Dispose()
        defaultforebrush.Dispose()

    End Sub

#End Region

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        'If not suspended, do default behavior

        If suspendeventsproperty = False Then
            MyBase.OnSelectedIndexChanged(e)
        End If
    End Sub

End Class
