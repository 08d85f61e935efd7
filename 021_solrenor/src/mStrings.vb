''' <summary>
''' Packs a string array into one line and back: AJoin escapes each item and joins with the
''' separator chosen by level (0 is a space, 1 is a pipe), and ASplit reverses it character by
''' character. Escaping doubles every "/" and prefixes each separator with "/", so items can hold
''' both; for example AJoin(1, "a|b", "c/") gives "a/|b|c//", which ASplit(1, ...) turns back into
''' "a|b" and "c/". An empty array is written as a lone "/" and read back as an empty array, and
''' AReplace is the ordinal replacement AJoin relies on.
''' </summary>
Public Module mStrings

    'Constants
    Private Const ESCAPESTRING As String = "/"
    Private Const INCREASEBY As Integer = 50

    'Static Variables
    Private limiters() As String = {" ", "|"}

    'Join
    Public Function AJoin(ByVal level As Integer, ByVal ParamArray svalues() As String) As String

        'Variables
        Dim limiter As String = limiters(level)
        Dim item As String
        Dim result As System.Text.StringBuilder

        ' UBound of an empty ParamArray is -1, so count is 0, no builder is made, the loop is
        ' skipped and the lone escape is returned.
        Dim count As Integer = UBound(svalues) + 1
        If count > 0 Then
            result = New System.Text.StringBuilder(count * 32)
        Else
            result = Nothing
        End If

        For loopindex As Integer = 0 To (count - 1)
            If loopindex > 0 Then
                result = result.Append(limiter)
            End If

            ' Nothing items are written as empty text, so ASplit returns them as empty strings.
            If svalues(loopindex) IsNot Nothing Then
                item = svalues(loopindex)
            Else
                item = ""
            End If

            ' Escapes are doubled before separators are escaped; in the other order the "/" added
            ' before a separator would be doubled too.
            item = AReplace(item, ESCAPESTRING, (ESCAPESTRING + ESCAPESTRING), False, False)
            item = AReplace(item, limiter, (ESCAPESTRING + limiter), False, False)

            result = result.Append(item)
        Next

        If count = 0 Then
            Return ESCAPESTRING
        Else
            Return (result.ToString)
        End If

    End Function

    'Split
    Public Function ASplit(ByVal level As Integer, ByVal svalue As String) As String()

        'Variables
        Dim current As String
        Dim escape As Boolean
        Dim index As Integer
        ' Builders are allocated 50 at a time, grown by 50 when a separator passes the last slot,
        ' then trimmed to index + 1 after the scan.
        Dim result() As System.Text.StringBuilder = New System.Text.StringBuilder(INCREASEBY - 1) {}
        Dim limiter As String = limiters(level)

        'Null Case
        If svalue = ESCAPESTRING Then
            Return (New String() {})
        End If

        For loopindex As Integer = 0 To (INCREASEBY - 1)
            result(loopindex) = New System.Text.StringBuilder(32)
        Next

        For loopindex As Integer = 0 To (svalue.Length - 1)
            current = svalue(loopindex)

            ' A character after "/" is kept literally, even a separator or another "/"; a "/" at
            ' the very end marks nothing and is dropped.
            If escape Then
                'Handle Escaped Strings
                result(index) = result(index).Append(current)
                escape = False

            ElseIf current = limiter Then
                'Add String to Result Array
                index += 1
                If index > UBound(result) Then
                    ReDim Preserve result(UBound(result) + INCREASEBY)
                End If
                result(index) = New System.Text.StringBuilder("", 32)

            ElseIf current = ESCAPESTRING Then
                'Turn on the next character as escaped
                escape = True

            Else
                'Normal Characters
                result(index) = result(index).Append(current)

            End If
        Next

        'Truncate Result Array
        ReDim Preserve result(index)

        'Empty String Case / Top Of String Empty
        If svalue = "" Then
            ' An empty input returns one empty string, unlike "/", which returns no items.
            result(index) = New System.Text.StringBuilder("")
        End If
        If result(0) Is Nothing Then
            result(0) = New System.Text.StringBuilder("")
        End If

        'Return Array
        Dim svalues(index) As String
        For loopindex As Integer = 0 To index
            svalues(loopindex) = result(loopindex).ToString
        Next

        Return svalues

    End Function

    'Replace
    Public Function AReplace(ByVal source As String, ByVal oldstring As String, ByVal newstring As String, Optional ByVal onlyonce As Boolean = False, Optional ByVal ignorecase As Boolean = False) As String

        'Variables
        Dim position As Integer
        Dim lastposition As Integer
        Dim length As Integer = oldstring.Length

        Dim result As String = ""
        Dim preceding As String

        'Keep replacing old strings
        If ignorecase Then position = source.IndexOf(oldstring, lastposition, StringComparison.OrdinalIgnoreCase) Else position = source.IndexOf(oldstring, lastposition, StringComparison.Ordinal)
        ' Searching resumes after each replaced match, so inserted text is never rescanned:
        ' replacing "/" with "//" in "a/b" gives "a//b"; with onlyonce only the first match is
        ' replaced.
        Do Until position = -1
            preceding = source.Substring(lastposition, (position - lastposition))
            result = result & preceding & newstring
            lastposition = position + length
            If ignorecase Then position = source.IndexOf(oldstring, lastposition, StringComparison.OrdinalIgnoreCase) Else position = source.IndexOf(oldstring, lastposition, StringComparison.Ordinal)
            If onlyonce Then Exit Do
        Loop
        result &= source.Substring(lastposition)

        'Return new string
        Return result

    End Function

End Module
