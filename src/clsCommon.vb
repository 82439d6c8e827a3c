''' <summary>
''' Shared helpers: quoting of column names before they enter SQL text, a reversible scrambling pair
''' (MakeAngoOn and MakeAngoOff) that clsDbData applies to stored passwords, Shift_JIS text saving,
''' and a guess of a byte array's text encoding. KUGIRI is the same separator text that clsDbData
''' splits and joins on.
''' </summary>
Public Class clsCommon
    Public Const KUGIRI As String = "<#KUGIRI#>"

    Public Const QUOTE_STR As String = "(（-№－"
    Public Const QUOTE_START_STR As String = "１２３４５６７８９０1234567890"
    ''' <summary>
    ''' All double quotes are removed first. The result is then wrapped in quotes if it contains any
    ''' QUOTE_STR character anywhere, or starts with a QUOTE_START_STR digit. For example, 1COL
    ''' becomes "1COL", A-B becomes "A-B", and ABC stays ABC. An already quoted name is decided
    ''' afresh rather than quoted twice.
    ''' </summary>
    Public Shared Function AddQuoteString(ByRef i_strData As String) As String
        Dim i As Integer
        Dim strTemp As String = i_strData
        strTemp = strTemp.Replace("""", "")
        Dim bUon As Boolean = False

        For i = 0 To QUOTE_STR.Length - 1
            If strTemp.IndexOf(QUOTE_STR.Substring(i, 1)) >= 0 Then
                strTemp = """" + strTemp + """"
                bUon = True
                Exit For
            End If
        Next
        ' The leading-digit test runs only when the first test did not already add quotes, so
        ' quotes are never added twice.
        If Not bUon Then
            For i = 0 To QUOTE_START_STR.Length - 1
                If strTemp.IndexOf(QUOTE_START_STR.Substring(i, 1)) = 0 Then
                    strTemp = """" + strTemp + """"
                    bUon = True
                    Exit For
                End If
            Next
        End If
        AddQuoteString = strTemp
    End Function


    ''' <summary>
    ''' Output is five random key characters from strAngoBuf, then one length character (code =
    ''' length + &amp;H20), then the scrambled characters, then random padding from the same table.
    ''' </summary>
    Public Shared Function MakeAngoOn(ByRef i_strMoji As String) As String
        Dim strAngoBuf As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz!#$%&'()ｱｲｳｴｵｶｷｸｹｺｻｼｽｾｿﾀﾁﾂﾃﾄﾅﾆﾇﾈﾉﾊﾋﾌﾍﾎﾏﾐﾑﾒﾓﾔﾕﾖﾗﾘﾙﾚﾛﾜｦﾝ{}@<>?_"
        Dim TEKISU(5) As String
        Dim iTekisu As Integer
        Dim iMojiNum As Integer
        Dim strRondomText As String = ""
        Dim strAnsu As String = ""
        Dim strNowMoji As String
        Dim bAns As Boolean
        Dim iAnsu() As Integer

        ' Seeds Rnd from the system timer so each call picks a different key and padding.
        Randomize()

        MakeAngoOn = ""

        Do

            ' Any exception in an attempt is dropped, and the loop starts a new attempt with a
            ' fresh key.
            Try
                For iTekisu = 0 To 4
                    ' Rnd() * (Length − 1) is rounded to an integer index from 0 to Length − 1.
                    TEKISU(iTekisu) = strAngoBuf.Substring(Rnd() * (strAngoBuf.Length - 1), 1)
                Next
                strRondomText = Chr(i_strMoji.Length + &H20)
                ' The upper bound is the input length plus a random 1 to 11. For example, length 4
                ' with Rnd() = 0.3 gives bound 8, nine slots, and four padding characters from the
                ' loop below.
                ReDim iAnsu(i_strMoji.Length + Rnd() * 10 + 1)
                strAnsu = ""

                bAns = True
                For iMojiNum = 1 To i_strMoji.Length
                    ' Subtraction binds tighter than Xor, so this is (code − &H20) Xor key code.
                    ' The key index is iMojiNum Mod 5, so the first character uses TEKISU(1).
                    iAnsu(iMojiNum - 1) = Asc(i_strMoji.Substring(iMojiNum - 1, 1)) - &H20 Xor Asc(TEKISU(iMojiNum Mod 5))
                    strNowMoji = Chr(iAnsu(iMojiNum - 1) + &H20)
                    ' A result outside strAngoBuf discards the whole attempt, key included, so
                    ' every scrambled character comes from that table.
                    If strAngoBuf.IndexOf(strNowMoji) = -1 Then
                        bAns = False
                        Exit For
                    End If
                    strAnsu += strNowMoji
                Next
                If Not bAns Then
                    Continue Do
                End If
                For iMojiNum = i_strMoji.Length + 1 To iAnsu.Length - 1
                    strAnsu = strAnsu + strAngoBuf.Substring(Rnd() * (strAngoBuf.Length - 1), 1)
                Next
                Exit Do
            Catch exp As Exception
            End Try
        Loop

        For iTekisu = 0 To 4
            MakeAngoOn += TEKISU(iTekisu)
        Next
        MakeAngoOn += strRondomText
        MakeAngoOn += strAnsu
    End Function

    ''' <summary>
    ''' Reverses MakeAngoOn. The first five characters are the key, and the sixth gives the length n
    ''' as its code − &amp;H20. Positions 6 to n + 5 are XORed back with key (position − 5) Mod 5,
    ''' the same index MakeAngoOn used, and trailing padding is ignored. For example, a sixth
    ''' character of &amp;H23 reads positions 6 to 8.
    ''' </summary>
    Public Shared Function MakeAngoOff(ByRef i_strMoji As String) As String
        Dim iMojiNum As Integer
        Dim TEKISU(5) As String
        Dim iTekisu As Integer
        Dim iMojiNumOff As Integer
        Dim strAnsu As String

        MakeAngoOff = ""

        strAnsu = ""
        Try
            For iTekisu = 0 To 4
                TEKISU(iTekisu) = i_strMoji.Substring(iTekisu, 1)
            Next
            For iMojiNum = 6 To (Asc(i_strMoji.Substring(5, 1)) - &H20) + 5
                iMojiNumOff = Asc(i_strMoji.Substring(iMojiNum, 1)) - &H20 Xor Asc(TEKISU((iMojiNum - 5) Mod 5))
                strAnsu += Chr(iMojiNumOff + &H20)
            Next
        Catch exp As Exception
            ' Any failure, such as input shorter than its length character says, yields an empty
            ' string rather than an exception.
            strAnsu = ""
        End Try
        MakeAngoOff = strAnsu
    End Function

    ''' <summary>
    ''' Writes a text box's text as the program writes its other files: Shift_JIS, with CRLF line
    ''' ends, as RichTextBox.SaveFile writes plain text on Windows.
    ''' </summary>
    Public Shared Sub SaveText(ByVal i_strFile As String, ByVal i_strText As String)
        ' CRLF is first reduced to LF and then every LF widened, so mixed endings all become CRLF
        ' without doubling. For example, a CRLF b LF c becomes a CRLF b CRLF c; a lone CR is left
        ' as it is.
        System.IO.File.WriteAllText(i_strFile, i_strText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf), System.Text.Encoding.GetEncoding("shift_jis"))
    End Sub

    ''' <summary>
    ''' Tests run in a fixed order and the first match decides: control bytes, pure ASCII,
    ''' ISO-2022-JP escapes, then counts of byte sequences valid in Shift_JIS, EUC-JP and UTF-8.
    ''' Nothing is returned for binary-looking data or when no count is strictly largest.
    ''' </summary>
    Public Shared Function GetCode(bytes As Byte()) As System.Text.Encoding
        Dim len As Integer = bytes.Length
        Dim b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte
        Dim isBinary As Boolean = False
        Dim i As Integer

        For i = 0 To len - 1
            b1 = bytes(i)
            If b1 <= &H6 OrElse _
               b1 = &H7F OrElse _
               b1 = &HFF Then
                isBinary = True
                ' A zero followed by a byte up to &H7F is taken as UTF-16 little-endian and
                ' returns at once. For example, in 41 00 42 00 the zero at index 1 is followed by
                ' &H42.
                If b1 = &H0 AndAlso i < len - 1 AndAlso bytes(i + 1) <= &H7F Then
                    Return System.Text.Encoding.Unicode
                End If
            End If
        Next
        ' Any other flagged byte marks the data as binary.
        If isBinary Then
            Return Nothing
        End If

        Dim isAscii As Boolean = True
        For i = 0 To len - 1
            b1 = bytes(i)
            If b1 = &H1B OrElse &H80 <= b1 Then
                isAscii = False
                Exit For
            End If
        Next
        ' An empty array passes both loops untouched and is reported as ASCII.
        If isAscii Then
            Return System.Text.Encoding.ASCII
        End If

        For i = 0 To len - 3
            b1 = bytes(i)
            b2 = bytes(i + 1)
            b3 = bytes(i + 2)
            ' &H1B is ESC. Each sequence tested is an ISO-2022-JP escape, and all of them map to
            ' code page 50220.
            If b1 = &H1B Then
                If b2 = &H24 AndAlso b3 = &H40 Then
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = &H24 AndAlso b3 = &H42 Then
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 AndAlso (b3 = &H42 OrElse b3 = &H4A) Then
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = &H28 AndAlso b3 = &H49 Then
                    Return System.Text.Encoding.GetEncoding(50220)
                Else
                    If i < len - 3 Then
                        b4 = bytes(i + 3)
                        If b2 = &H24 AndAlso b3 = &H28 AndAlso b4 = &H44 Then
                            Return System.Text.Encoding.GetEncoding(50220)
                        ElseIf i < len - 5 AndAlso b2 = &H26 AndAlso b3 = &H40 AndAlso b4 = &H1B AndAlso bytes(i + 4) = &H24 AndAlso bytes(i + 5) = &H42 Then
                            Return System.Text.Encoding.GetEncoding(50220)
                        End If
                    End If
                End If
            End If
        Next

        Dim sjisBytes As Integer = 0
        Dim eucBytes As Integer = 0
        Dim utf8Bytes As Integer = 0

        For i = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If ((&H81 <= b1 AndAlso b1 <= &H9F) OrElse (&HE0 <= b1 AndAlso b1 <= &HFC)) AndAlso _
               ((&H40 <= b2 AndAlso b2 <= &H7E) OrElse (&H80 <= b2 AndAlso b2 <= &HFC)) Then
                sjisBytes += 2
                ' Changing i inside a For body is allowed in VB; it skips the trail byte so it is
                ' not tested again as a lead byte.
                i += 1
            End If
        Next
        For i = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If (&HA1 <= b1 AndAlso b1 <= &HFE AndAlso &HA1 <= b2 AndAlso b2 <= &HFE) OrElse _
               (b1 = &H8E AndAlso &HA1 <= b2 AndAlso b2 <= &HDF) Then
                eucBytes += 2
                i += 1
            ElseIf i < len - 2 Then
                b3 = bytes(i + 2)
                If b1 = &H8F AndAlso _
                   (&HA1 <= b2 AndAlso b2 <= &HFE) AndAlso _
                   (&HA1 <= b3 AndAlso b3 <= &HFE) Then
                    eucBytes += 3
                    i += 2
                End If
            End If
        Next
        For i = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If (&HC0 <= b1 AndAlso b1 <= &HDF) AndAlso _
               (&H80 <= b2 AndAlso b2 <= &HBF) Then
                utf8Bytes += 2
                i += 1
            ElseIf i < len - 2 Then
                b3 = bytes(i + 2)
                If (&HE0 <= b1 AndAlso b1 <= &HEF) AndAlso _
                   (&H80 <= b2 AndAlso b2 <= &HBF) AndAlso _
                   (&H80 <= b3 AndAlso b3 <= &HBF) Then
                    utf8Bytes += 3
                    i += 2
                End If
            End If
        Next

        ' For example, E3 81 82 scores sjisBytes 2, eucBytes 0 and utf8Bytes 3, so UTF-8 wins; A4
        ' A2 scores only in EUC-JP (code page 51932). Shift_JIS is code page 932.
        If eucBytes > sjisBytes AndAlso eucBytes > utf8Bytes Then
            Return System.Text.Encoding.GetEncoding(51932)
        ElseIf sjisBytes > eucBytes AndAlso sjisBytes > utf8Bytes Then
            Return System.Text.Encoding.GetEncoding(932)
        ElseIf utf8Bytes > eucBytes AndAlso utf8Bytes > sjisBytes Then
            Return System.Text.Encoding.UTF8
        End If

        ' Reached on a tie for the largest count, including when all three counts are zero.
        Return Nothing
    End Function

End Class
