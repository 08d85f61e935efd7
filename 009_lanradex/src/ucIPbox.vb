''' <summary>
''' Edits an IPv4 address as four separate octet text boxes. The key-press handler predicts the text
''' that will result and rejects anything except digits and backspace, or a result over 255 or over
''' three digits. When a key completes three digits it flags the box via Tag, and the TextChanged
''' handler then moves focus to the next box; the fourth box is not wired to that handler, so focus
''' stays there. GetAddress assembles the dotted string from all four boxes with leading zeros
''' removed, SetAddress splits one back into the boxes, and TextBox5-7 pass their focus on to the
''' first three octet boxes.
''' </summary>
Public Class ucIPBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Public"

    ''' <summary>
    ''' True only when all four boxes are blank; a partly filled address counts as not empty.
    ''' </summary>
    Public Function IsEmpty() As Boolean

        If TextBox1.Text <> String.Empty OrElse _
           TextBox2.Text <> String.Empty OrElse _
           TextBox3.Text <> String.Empty OrElse _
           TextBox4.Text <> String.Empty Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function GetAddress(ByVal autofocus As Boolean) As String

        If TextBox1.Text = String.Empty Then

            If autofocus Then
                TextBox1.Focus()
            End If

            Return String.Empty

        End If

        If TextBox2.Text = String.Empty Then

            If autofocus Then
                TextBox2.Focus()
            End If

            Return String.Empty

        End If

        If TextBox3.Text = String.Empty Then

            If autofocus Then
                TextBox3.Focus()
            End If

            Return String.Empty

        End If

        If TextBox4.Text = String.Empty Then

            If autofocus Then
                TextBox4.Focus()
            End If

            Return String.Empty

        End If

        Return (cutzeroes(TextBox1.Text) & "." & _
                cutzeroes(TextBox2.Text) & "." & _
                cutzeroes(TextBox3.Text) & "." & _
                cutzeroes(TextBox4.Text))

    End Function

    Public Sub SetAddress(ByVal address As String)

        ' Exactly three dots give UBound 3; "10.0.0" gives UBound 2 and clears every box. The
        ' parts are copied unchecked, bypassing the key filter.
        Dim groups As String() = address.Split("."c)

        If UBound(groups) <> 3 Then
            TextBox1.Text = String.Empty
            TextBox2.Text = String.Empty
            TextBox3.Text = String.Empty
            TextBox4.Text = String.Empty
        Else
            TextBox1.Text = groups(0)
            TextBox2.Text = groups(1)
            TextBox3.Text = groups(2)
            TextBox4.Text = groups(3)
        End If

    End Sub

    ''' <summary>
    ''' Maps indexes 0-3 to the boxes, throws for any other index, and returns 0 for a blank box.
    ''' </summary>
    Public Function GetByte(ByVal index As Integer) As Byte

        Dim box As TextBox

        Select Case index
            Case 0
                box = TextBox1
            Case 1
                box = TextBox2
            Case 2
                box = TextBox3
            Case 3
                box = TextBox4
            Case Else
                Throw New ArgumentOutOfRangeException
        End Select

        If box.Text = String.Empty Then
            Return 0
        Else
            Return CByte(box.Text)
        End If

    End Function

#End Region

#Region "Private"

    ''' <summary>
    ''' KeyPress fires before the text changes, so the handler rebuilds the would-be text by
    ''' removing the selection and inserting the typed key.
    ''' </summary>
    Private Sub keypresshandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
    TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress

        Select Case e.KeyChar

            'numeric keys
            Case "0"c To "9"c : ' dozwolone

            Case vbBack : ' dozwolone

            Case Else : e.Handled = True
                Exit Sub

        End Select

        'fix the maximum value

        Dim box As TextBox = CType(sender, TextBox)

        Dim selectionindex As Integer
        Dim selectionlength As Integer
        Dim newtext As String
        Dim newvalue As Integer

        selectionindex = box.SelectionStart
        selectionlength = box.SelectionLength
        newtext = box.Text

        If selectionlength > 0 Then
            newtext = box.Text.Remove(selectionindex, selectionlength)
        End If

        If e.KeyChar <> vbBack Then

            newtext = newtext.Insert(selectionindex, e.KeyChar)

            newvalue = CInt(newtext)

            ' For example, "25" with the caret at the end plus "6" gives 256, which is rejected;
            ' "0255" passes the value test but fails the length test.
            If newvalue > 255 Or newtext.Length > 3 Then
                e.Handled = True
                Exit Sub
            End If

        Else

            ' A backspace with a selection was already handled by the Remove above; without one,
            ' it deletes the character before the caret.
            If selectionindex > 0 And selectionlength = 0 Then

                newtext = newtext.Remove(selectionindex - 1, 1)

            End If

        End If

        ' set textbox.tag =1 if the max number of digits are reached

        box.Tag = IIf(newtext.Length = 3 AndAlso e.KeyChar <> vbBack, 1, 0)

    End Sub

    ''' <summary>
    ''' Selecting the whole box on focus lets typed digits replace the octet, which pairs with the
    ''' auto-advance to the next box.
    ''' </summary>
    Private Sub textgotfocushandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    TextBox1.GotFocus, TextBox2.GotFocus, TextBox3.GotFocus, TextBox4.GotFocus

        Dim box As TextBox = CType(sender, TextBox)

        box.SelectAll()

    End Sub

    Private Sub textchangedhandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged

        Dim box As TextBox = CType(sender, TextBox)

        ' Tag is 1 only when the last accepted key was a digit that made three characters;
        ' clearing it first stops a later text change from advancing focus again.
        If box.Tag = 1 Then

            box.Tag = 0

            If box Is TextBox1 Then
                TextBox2.Focus()
            ElseIf box Is TextBox2 Then
                TextBox3.Focus()
            ElseIf box Is TextBox3 Then
                TextBox4.Focus()
            End If

        End If

    End Sub

    Private Sub TextBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus

        TextBox1.Focus()

    End Sub

    Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus

        TextBox2.Focus()

    End Sub

    Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus

        TextBox3.Focus()

    End Sub

    ''' <summary>
    ''' Strips leading zeros, but keeps one zero for all-zero input: "007" becomes "7", and "000" or
    ''' "0" becomes "0".
    ''' </summary>
    Private Function cutzeroes(ByVal s As String) As String

        Dim trimmed As String = s.TrimStart("0"c)

        If trimmed = String.Empty Then
            trimmed = "0"
        End If

        Return trimmed

    End Function

#End Region

End Class
