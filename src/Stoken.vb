''' <summary>
''' Tokens are stored 1-based from index 1, and slot 0 is unused. The fixed arrays allow at most 49
''' delimiters, which gives 50 tokens.
''' </summary>
Public Class Stoken
    ' Used for the XML stuff...
    Dim str1 As String
    Dim total As Integer
    ' This class creates an array of tokens from a string passed to it.

    ' The setting is hardcoded here as 50 both limits the amount of
    ' tokens but it shouldn't be too terribly hard to set up a way to
    ' increment the size of the array as it is resized to load as many tokens
    ' as the string provides.
    Dim tokens(50) As String

    ''' <summary>
    ''' Example: "a,b,c" with "," finds delimiters at 2 and 4 and yields "a", "b", "c". An empty
    ''' string yields 0 tokens.
    ''' </summary>
    Public Function load(ByVal str As String, ByVal strdiv1 As String)
        Dim x As Integer = 1
        Dim i As Integer = 0
        str1 = str
        Dim y As Integer()
        Dim div As String = strdiv1
        ' y holds the 1-based start of each delimiter found, and the first 0 ends the list. At
        ' most 50 fit before the terminating 0 is lost.
        ReDim y(50)
        For x = 0 To 49 ' from 0 to the elements.
            y(x) = 0
        Next
        x = 1
        ' Mid is 1-based and returns a shorter or empty string past the end instead of failing.
        Dim chkchr As String = Mid(str1, x, div.Length)
        Dim temp As String
        Do While x <= str1.Length
            If chkchr = div Then
                y(i) = x
                i += 1
                ' This skips the rest of a multi-character delimiter so overlapping matches are
                ' not counted.
                x += div.Length - 1
            End If

            x += 1
            chkchr = Mid(str1, x, div.Length)

        Loop
        ' At this point Y = all tokens in string position within the string.
        total = 0

        x = 1
        i = 1

        ' Text before the first delimiter counts only when it is non-empty, so a leading delimiter
        ' adds no empty token.
        If y(0) > 1 Then
            ' Add the beginning token someone may have gotten clever and placed a node first.
            tokens(i) = Mid(str1, 1, y(0) - 1)
            i += 1
            total += 1
        End If

        Do While y(x) <> 0 ' if y at x = 0 then we've gone as far as we can.
            ' This takes the text between two consecutive delimiters. Adjacent delimiters give an
            ' empty token.
            temp = Mid(str1, y(x - 1) + div.Length, y(x) - y(x - 1) - div.Length)
            tokens(i) = temp
            i += 1
            total += 1
            x += 1

        Loop

        ' Trailing text is added only when the string does not end with the delimiter. The
        ' oversized length in Mid just stops at the string's end.
        If y(x - 1) <> 0 And y(x - 1) + div.Length - 1 <> str1.Length Then
            tokens(i) = Mid(str1, y(x - 1) + div.Length, str1.Length)
            total += 1
        End If

        ' With no delimiter found, the whole string is the single token.
        If y(0) = 0 And str1 <> "" Then
            tokens(1) = str1
            total += 1
        End If


    End Function
    Public Function GetTotal() As Integer
        Return total
    End Function
    ''' <summary>
    ''' Removes every space inside tokens 1 to total. For example "a b " becomes "ab".
    ''' </summary>
    Public Function ShaveTokens()
        Dim x As Integer = 1
        Dim y As Integer = 1
        Do While x <= total	' total is the amount of tokens.
            y = 1
            Do While y <= tokens(x).Length
                If (Mid(tokens(x), y, 1) = " ") Then
                    tokens(x) = Left(tokens(x), y - 1) + Mid(tokens(x), y + 1)
                    ' Information will be removed one character for every space
                    ' found within the tokens.  y = y - 1 to check for
                    ' more spaces from this starting point.
                    y -= 1

                End If
                ' After a removal y was stepped back, so this re-checks the character that moved
                ' into the same position.
                y += 1
            Loop
            x += 1
        Loop
    End Function
    ''' <summary>
    ''' x is 1-based. Indexes above GetTotal return whatever an earlier load left, or Nothing.
    ''' </summary>
    Public Function GetToken(ByVal x As Integer) As String
        ' Maybe put in a changable basis for the array later but it would become tricky.
        Return tokens(x)
    End Function

End Class
