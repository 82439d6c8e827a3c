Option Explicit On

Public Class clsRTF

    ''' <summary>
    ''' Turns RichTextBox RTF into a template. It keeps everything up to the first space after
    ''' \viewkind4, replaces the colour table with &lt;#COLORTBL#&gt;, and leaves &lt;#MAIN#&gt; for
    ''' the body. The data must contain \viewkind4.
    ''' </summary>
    Public Shared Function GetHeader(ByRef i_strData As String) As String
        Dim strRet As String = ""
        Dim intStart As Integer = -1
        Dim intEnd As Integer = -1
        Dim strColorTbl As String = ""

        intStart = InStr(1, i_strData, "\viewkind4")
        intEnd = InStr(intStart, i_strData, " ")
        Dim strHeader As String = i_strData.Substring(0, intEnd)

        intStart = InStr(1, strHeader, "{\colortbl")
        If intStart <> 0 Then
            intEnd = InStr(intStart, strHeader, "}")
            ' InStr is 1-based. With "{" at 1 and "}" at 12, Substring(0, 13) also takes the one
            ' character after the brace.
            strColorTbl = strHeader.Substring(intStart - 1, intEnd - intStart + 2)
            strHeader = strHeader.Replace(strColorTbl, "<#COLORTBL#>")
        Else
            ' With no table present, the placeholder goes on its own line just before \viewkind4.
            strHeader = strHeader.Replace("\viewkind4", "<#COLORTBL#>" & vbCrLf & "\viewkind4")
        End If

        strHeader &= "<#MAIN#> " & vbCrLf & "}"

        strRet = strHeader
        Return strRet
    End Function

    ''' <summary>
    ''' Each colour becomes "\redR\greenG\blueB;" with no leading empty entry, so the first colour
    ''' is index 0, the colour \cf0 switches back to.
    ''' </summary>
    Public Shared Function MakeColor(ByRef i_aryColor As ArrayList) As String
        Dim strRet As String = ""
        Dim sb As New System.Text.StringBuilder

        sb.Append("{\colortbl ")
        For Each tmpColor As Color In i_aryColor
            sb.Append("\red")
            sb.Append(tmpColor.R)
            sb.Append("\green")
            sb.Append(tmpColor.G)
            sb.Append("\blue")
            sb.Append(tmpColor.B)
            sb.Append(";")
        Next
        sb.Append("}")

        strRet = sb.ToString
        Return strRet
    End Function

    Public Shared Function changeFontColor(ByRef i_strData As String, ByRef i_strWord As String, ByVal i_colorPos As Integer) As String
        Dim strRet As String = ""
        Dim strPattern As String = "(\\cf0)|(\\cf1)|(\\cf2)|(\\cf3)"
        Dim strWord As String = System.Text.RegularExpressions.Regex.Replace(i_strWord, strPattern, "")
        ' Matches only between CR, LF, tab or space, and $1 puts the leading one back. The trailing
        ' one is only looked at, so in " a a " both a are recoloured.
        Dim strSearch As String = "(\r|\n|\t| )" & MakeRegString(i_strWord) & "(?=\r|\n|\t| )"
        Dim strData As String = i_strData

        ' The space after each colour word ends it, so a word starting with a digit keeps it.
        strWord = "$1\cf" & i_colorPos.ToString() & " " & strWord & "\cf0 "
        strRet = System.Text.RegularExpressions.Regex.Replace(strData, strSearch, strWord, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        Return strRet
    End Function

    Public Shared Function changeFontColorFix(ByRef i_strData As String, ByRef i_strWord As String, ByVal i_colorPos As Integer) As String
        Dim strRet As String = ""
        Dim strPattern As String = "(\\cf0)|(\\cf1)|(\\cf2)|(\\cf3)"
        Dim strWord As String = System.Text.RegularExpressions.Regex.Replace(i_strWord, strPattern, "")
        ' No delimiters are required here, so the word is also recoloured inside longer words, but
        ' not inside an RTF control word such as \par.
        Dim strSearch As String = "(?<!\\[a-zA-Z]*)" & MakeRegString(i_strWord)
        Dim strData As String = i_strData

        strWord = "\cf" & i_colorPos.ToString() & " " & strWord & "\cf0 "
        strRet = System.Text.RegularExpressions.Regex.Replace(strData, strSearch, strWord, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        Return strRet
    End Function

    Public Shared Function MakeRegString(ByRef i_strData As String) As String
        Dim strRet As String = ""

        ' Every character with a pattern meaning is escaped, so the word is matched as it is.
        strRet = System.Text.RegularExpressions.Regex.Escape(i_strData)

        Return strRet
    End Function

End Class
