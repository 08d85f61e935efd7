Partial Public Module ats

    ''' <summary>The message box of MsgBox2: an icon, the text and the buttons of a MsgBoxStyle.</summary>
    Public Class fMsg
        Inherits telmevia.fSkin

        ''' <summary>The icons of a message (ucMsgTextBox.Style takes the same values).</summary>
        Public Enum msgstyle
            none = 0
            information = 1
            warning = 2
            errormessage = 3
        End Enum

        ''' <summary>
        ''' Set in the constructor to the escape result; button_Click overwrites it with the button
        ''' actually pressed.
        ''' </summary>
        Private resultvalue As MsgBoxResult
        Friend WithEvents IcImageBox1 As icImageBox
        Friend WithEvents Label1 As Label
        Friend WithEvents Panel1 As FlowLayoutPanel
        ''' <summary>
        ''' Holds the buttons in the order of results, so defaultindex indexes both lists.
        ''' </summary>
        Friend Buttons As New List(Of Button)

        ''' <summary>The button pressed; when the box is closed otherwise, its escape result (Cancel, No, Abort or OK).</summary>
        Public ReadOnly Property Result As MsgBoxResult
            Get
                Return resultvalue
            End Get
        End Property

        Public Sub New(ByVal text As String, ByVal style As MsgBoxStyle, ByVal title As String, ByVal defaultresult As MsgBoxResult)
            InitializeComponent()
            Me.Text = title
            Label1.Text = text

            Dim results() As MsgBoxResult
            ' The low three bits pick the button set: YesNo (4) gives Yes and No, and OkOnly and
            ' any unlisted value give OK alone.
            Select Case CInt(style) And 7
                Case MsgBoxStyle.OkCancel : results = {MsgBoxResult.Ok, MsgBoxResult.Cancel}
                Case MsgBoxStyle.AbortRetryIgnore : results = {MsgBoxResult.Abort, MsgBoxResult.Retry, MsgBoxResult.Ignore}
                Case MsgBoxStyle.YesNoCancel : results = {MsgBoxResult.Yes, MsgBoxResult.No, MsgBoxResult.Cancel}
                Case MsgBoxStyle.YesNo : results = {MsgBoxResult.Yes, MsgBoxResult.No}
                Case MsgBoxStyle.RetryCancel : results = {MsgBoxResult.Retry, MsgBoxResult.Cancel}
                Case Else : results = {MsgBoxResult.Ok}
            End Select

            ' Bits &H10 to &H70 pick the icon (Critical 16, Question 32, Exclamation 48,
            ' Information 64); any other value leaves the box without an icon.
            Select Case CInt(style) And &H70
                Case MsgBoxStyle.Critical : IcImageBox1.Image = SystemIcons.Error.ToBitmap()
                Case MsgBoxStyle.Question : IcImageBox1.Image = SystemIcons.Question.ToBitmap()
                Case MsgBoxStyle.Exclamation : IcImageBox1.Image = SystemIcons.Warning.ToBitmap()
                Case MsgBoxStyle.Information : IcImageBox1.Image = SystemIcons.Information.ToBitmap()
            End Select

            ' Cancel is preferred, then No, else the first button: YesNo escapes as No and
            ' AbortRetryIgnore as Abort.
            If Array.IndexOf(results, MsgBoxResult.Cancel) >= 0 Then
                resultvalue = MsgBoxResult.Cancel
            ElseIf Array.IndexOf(results, MsgBoxResult.No) >= 0 Then
                resultvalue = MsgBoxResult.No
            Else
                resultvalue = results(0)
            End If

            ' The default button: the one given, else DefaultButton2/3 of the style, else the first.
            Dim defaultindex As Integer = Array.IndexOf(results, defaultresult)
            ' If defaultresult is not among the buttons, the style bits decide, and DefaultButton3
            ' wins over DefaultButton2. An index past the last button falls back to 0: YesNo with
            ' DefaultButton3 gives 2, which is reset to 0.
            If defaultindex < 0 Then
                defaultindex = 0
                If (style And MsgBoxStyle.DefaultButton2) <> 0 Then defaultindex = 1
                If (style And MsgBoxStyle.DefaultButton3) <> 0 Then defaultindex = 2
                If defaultindex >= results.Length Then defaultindex = 0
            End If

            For Each value In results
                ' Tag carries the result that button_Click reads back. MinimumSize keeps short
                ' captions at least 80 by 26.
                Dim button As New telmevia.sButton With {.Text = ButtonText(value), .Tag = value, .AutoSize = True, .MinimumSize = New Size(80, 26)}
                AddHandler button.Click, AddressOf button_Click
                Buttons.Add(button)
            Next
            layoutdialog()
            afterinitialize()
            ' Both Enter and the first focus go to the default button.
            AcceptButton = Buttons(defaultindex)
            ActiveControl = Buttons(defaultindex)
        End Sub

        ' The button captions: texts 1-7 of class fMsg in the language in use, else English.
        Friend Shared Function ButtonText(ByVal value As MsgBoxResult) As String
            ' MsgBoxResult values run from Ok = 1 to No = 7, so they serve as the text ids. An
            ' empty text falls back to "OK" or to the enum name, for example "Retry".
            Dim text As String = GetText("fMsg", CInt(value))
            If text <> "" Then Return text
            If value = MsgBoxResult.Ok Then Return "OK"
            Return value.ToString()
        End Function

        Private Sub button_Click(sender As Object, e As EventArgs)
            resultvalue = CType(DirectCast(sender, Button).Tag, MsgBoxResult)
            ' Every button gives DialogResult OK, so callers must read Result to learn which
            ' button was pressed.
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub InitializeComponent()
            IcImageBox1 = New icImageBox With {.Location = New Point(16, 16), .Size = New Size(32, 32), .ImageMode = icImageBox.ImageModeEnum.ImageCenter}
            Label1 = New Label With {.Location = New Point(64, 16), .AutoSize = True, .MaximumSize = New Size(420, 0)}
            Panel1 = New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 44, .Padding = New Padding(8)}
            SuspendLayout()
            FormBorderStyle2 = telmevia.fSkin.FormStyle.FIXED
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            AutoScaleMode = AutoScaleMode.None
            Controls.Add(IcImageBox1)
            Controls.Add(Label1)
            Controls.Add(Panel1)
            ResumeLayout(False)
        End Sub

        ' Sizes the box to its text and buttons, before it is placed over its owner.
        Private Sub layoutdialog()
            ' The buttons are laid out right to left, so they are added last first.
            For index As Integer = Buttons.Count - 1 To 0 Step -1
                ' With RightToLeft flow, adding the last result first puts results(0) leftmost.
                Panel1.Controls.Add(Buttons(index))
            Next
            ' The text is measured wrapped at 420 pixels wide, then fixed at that size so the
            ' layout no longer changes.
            Dim textsize As Size = Label1.GetPreferredSize(New Size(420, 0))
            Label1.AutoSize = False
            Label1.Size = textsize
            ' Each button counts at least 80 pixels plus an 8-pixel gap, and the row adds 24.
            ' Three 80-pixel buttons give 3 × 88 + 24 = 288.
            Dim buttonswidth As Integer = Buttons.Sum(Function(b) Math.Max(b.GetPreferredSize(Size.Empty).Width, 80) + 8) + 24
            Dim width As Integer = Math.Max(Label1.Left + textsize.Width + 24, buttonswidth)
            ' With a 20-pixel-high text: max(16 + 20, 48) + 16 + 44 = 108.
            Dim height As Integer = Math.Max(Label1.Top + textsize.Height, IcImageBox1.Bottom) + 16 + Panel1.Height
            ' The box is never narrower than 240 pixels, even for a short text and one button.
            ClientSize = New Size(Math.Max(width, 240), height)
        End Sub

    End Class

End Module
