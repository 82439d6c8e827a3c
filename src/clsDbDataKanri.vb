''' <summary>
''' Keeps settings saved between runs: the current connection NowDB, earlier connections in DBList,
''' two sets of window positions and sizes, a starting folder and five text colours. Save writes
''' them to a Shift_JIS text file as a version line, the folder, a colour line, a position line,
''' then one line per connection with NowDB first. Load reads that order back, sending the first
''' connection line to NowDB and the rest to DBList. Colour and position lines are
''' "&lt;#KUGIRI#&gt;"-joined fields that the Make/Get pairs build and read by index. MakeDBList and
''' MatchData share the UserID@Schema key.
''' </summary>
Public Class clsDbDataKanri
    Public DBList As New ArrayList
    ''' <summary>
    ''' Not a member of DBList, so MakeDBList and MatchData never return it; Save writes it as the
    ''' first connection line.
    ''' </summary>
    Public NowDB As New clsDbData

    Public Left As Integer
    Public Top As Integer
    Public Width As Integer = 813
    Public Height As Integer = 626
    Public FWidth As Integer = 111
    Public FHeight As Integer = 249

    ''' <summary>
    ''' Fields 6 to 10 of the position line; this set has no counterpart of FWidth, so the line has
    ''' 11 fields in all, the first six being Left to FHeight.
    ''' </summary>
    Public LeftP As Integer = 0
    Public TopP As Integer = 0
    Public WidthP As Integer = 850
    Public HeightP As Integer = 586
    Public FHeightP As Integer = 138


    Public InitialDirectory As String = ""

    Public ScreenColor As Color = Color.White
    Public NormalColor As Color = Color.Black
    Public MeireiColor As Color = Color.Blue
    Public CommentColor As Color = Color.Green
    Public ErrorColor As Color = Color.Red

    Sub New()
        '保持ファイル用
        NowDB.UserID = ""
        NowDB.Password = ""
        NowDB.Schema = ""
    End Sub

    ''' <summary>
    '''ファイルの読抜き
    ''' </summary>
    ''' <param name="i_strFile">読み込み対象ファイル</param>
    ''' <remarks></remarks>
    Public Sub Load(ByRef i_strFile As String)

        ' A missing file returns before DBList is cleared, so every value, DBList and NowDB
        ' included, stays as it was.
        If System.IO.File.Exists(i_strFile) = False Then
            Exit Sub
        End If

        Dim Reader As System.IO.StreamReader = Nothing

        Try
            ' Clearing first keeps a reload from appending to the old list; NowDB is not reset, so
            ' a file with no connection lines leaves the previous NowDB in place.
            DBList.Clear()
            Dim strReadBuff As String

            Reader = New System.IO.StreamReader(i_strFile, System.Text.Encoding.GetEncoding("shift_jis"))

            strReadBuff = Reader.ReadLine 'バージョン 読み捨て

            'イニシャルディレクトリ
            strReadBuff = Reader.ReadLine
            InitialDirectory = strReadBuff

            '色指定
            strReadBuff = Reader.ReadLine
            ' An unparseable colour or a non-numeric position keeps the values from there on as
            ' they were, and the connection lines are still read.
            Try
                GetColor(strReadBuff)
            Catch ex As Exception
            End Try

            '位置
            strReadBuff = Reader.ReadLine
            Try
                GetPosition(strReadBuff)
            Catch ex As Exception
            End Try


            Dim cnt As Integer = 0

            '履歴読込み
            While (Reader.Peek() > -1)
                strReadBuff = Reader.ReadLine '1行読込み

                If cnt = 0 Then
                    NowDB.LoadData(strReadBuff)
                    cnt = cnt + 1
                Else
                    Dim objDB As New clsDbData
                    objDB.LoadData(strReadBuff)

                    DBList.Add(objDB)
                End If

            End While

        Catch ex As Exception

        Finally
            ' Runs whether or not reading failed; an exception part way ends the read and leaves
            ' the values read before it in place.
            If Reader IsNot Nothing Then
                Reader.Close()
                Reader.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    '''ファイルの保存
    ''' </summary>
    ''' <param name="i_strFile">保存先ファイル</param>
    ''' <remarks></remarks>
    Public Sub Save(ByRef i_strFile As String)
        Dim Writer As System.IO.StreamWriter = Nothing

        Try
            ' False truncates an existing file instead of appending; Shift_JIS matches Load so
            ' Japanese text reads back the same.
            Writer = New System.IO.StreamWriter(i_strFile, False, System.Text.Encoding.GetEncoding("shift_jis"))

            Dim strWriteBuff As String

            ' Load discards this first line, so the version is recorded but never checked.
            strWriteBuff = System.Windows.Forms.Application.ProductVersion() 'バージョン設定
            Writer.WriteLine(strWriteBuff)

            'イニシャルディレクトリ
            strWriteBuff = InitialDirectory
            Writer.WriteLine(strWriteBuff)

            '色指定
            strWriteBuff = MakeColor()
            Writer.WriteLine(strWriteBuff)

            '位置
            strWriteBuff = MakePosition()
            Writer.WriteLine(strWriteBuff)

            ' 現在のDB保存
            strWriteBuff = NowDB.SaveData
            ' NowDB must come before the list, because Load assigns the first connection line to
            ' NowDB.
            Writer.WriteLine(strWriteBuff)

            '保存
            For Each objDB As clsDbData In DBList
                strWriteBuff = objDB.SaveData
                Writer.WriteLine(strWriteBuff)
            Next
        Catch ex As Exception
        Finally
            ' The file was already truncated when opened, so an exception while writing leaves
            ' only the lines written before it.
            If Writer IsNot Nothing Then
                Writer.Close()
                Writer.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    '''キー文字のList
    ''' </summary>
    ''' <remarks></remarks>
    Public Function MakeDBList() As ArrayList
        ' One string per DBList entry in list order, e.g. UserID "APP" and Schema "DB1" give
        ' "APP@DB1"; NowDB is not included.
        Dim listDBList As New ArrayList
        Dim strKey As String

        For Each objDB As clsDbData In DBList
            strKey = objDB.UserID & "@" & objDB.Schema
            listDBList.Add(strKey)
        Next

        Return listDBList
    End Function

    ''' <summary>
    '''データに一致するものを取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Function MatchData(ByRef i_strKey As String) As clsDbData
        ' Returns the first entry in list order whose key matches, or Nothing; with two entries of
        ' the same UserID and Schema the earlier one is found. A "@" inside UserID can make
        ' different pairs give one key, as "A@B" with "C" and "A" with "B@C".
        For Each objDB As clsDbData In DBList
            If objDB.UserID & "@" & objDB.Schema = i_strKey Then
                Return objDB
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    '''座標情報の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakePosition() As String
        Dim strData As String = Me.Left & "<#KUGIRI#>"
        strData = strData & Me.Top & "<#KUGIRI#>"
        strData = strData & Me.Width & "<#KUGIRI#>"
        strData = strData & Me.Height & "<#KUGIRI#>"
        strData = strData & Me.FWidth & "<#KUGIRI#>"
        strData = strData & Me.FHeight & "<#KUGIRI#>"

        strData = strData & Me.LeftP & "<#KUGIRI#>"
        strData = strData & Me.TopP & "<#KUGIRI#>"
        strData = strData & Me.WidthP & "<#KUGIRI#>"
        strData = strData & Me.HeightP & "<#KUGIRI#>"
        strData = strData & Me.FHeightP


        Return strData
    End Function

    ''' <summary>
    ''' 位置情報の取得
    ''' </summary>
    ''' <param name="i_strData"></param>
    ''' <remarks></remarks>
    Public Sub GetPosition(ByRef i_strData As String)
        ' Fields are assigned by index, 0 to Left through 10 to FHeightP; extra fields are ignored
        ' and a shorter line leaves the later fields unchanged. CInt rounds a decimal half to
        ' even, so "12.5" gives 12.
        Dim strPosition() As String = Split(i_strData, "<#KUGIRI#>")

        Dim cnt As Integer = 0

        For Each strData As String In strPosition

            Select Case cnt
                Case 0
                    Me.Left = CInt(strData)
                Case 1
                    Me.Top = CInt(strData)
                Case 2
                    Me.Width = CInt(strData)
                Case 3
                    Me.Height = CInt(strData)
                Case 4
                    Me.FWidth = CInt(strData)
                Case 5
                    Me.FHeight = CInt(strData)
                Case 6
                    Me.LeftP = CInt(strData)
                Case 7
                    Me.TopP = CInt(strData)
                Case 8
                    Me.WidthP = CInt(strData)
                Case 9
                    Me.HeightP = CInt(strData)
                Case 10
                    Me.FHeightP = CInt(strData)
            End Select

            cnt = cnt + 1
        Next

    End Sub


    ''' <summary>
    '''文字色情報の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeColor() As String
        ' ColorConverter writes a known colour by name, such as "White", and others as component
        ' numbers; each colour is followed by the delimiter, so the line splits into six pieces,
        ' the last one empty.
        Dim colorConverter As New ColorConverter()
        Dim strData As String

        strData = colorConverter.ConvertToString(Me.ScreenColor) & "<#KUGIRI#>"
        strData = strData & colorConverter.ConvertToString(Me.NormalColor) & "<#KUGIRI#>"
        strData = strData & colorConverter.ConvertToString(Me.MeireiColor) & "<#KUGIRI#>"
        strData = strData & colorConverter.ConvertToString(Me.CommentColor) & "<#KUGIRI#>"
        strData = strData & colorConverter.ConvertToString(Me.ErrorColor) & "<#KUGIRI#>"

        Return strData
    End Function

    ''' <summary>
    '''文字色の取得
    ''' </summary>
    ''' <param name="i_strData"></param>
    ''' <remarks></remarks>
    Public Sub GetColor(ByRef i_strData As String)
        ' The empty sixth piece from MakeColor falls outside the Select Case and is ignored; fewer
        ' than five pieces leave the later colours unchanged.
        Dim strColor() As String = Split(i_strData, "<#KUGIRI#>")

        Dim cnt As Integer = 0
        Dim colorConverter As New ColorConverter()

        For Each strData As String In strColor

            Select Case cnt
                Case 0
                    Me.ScreenColor = CType(colorConverter.ConvertFromString(strData), System.Drawing.Color)
                Case 1
                    Me.NormalColor = CType(colorConverter.ConvertFromString(strData), System.Drawing.Color)
                Case 2
                    Me.MeireiColor = CType(colorConverter.ConvertFromString(strData), System.Drawing.Color)
                Case 3
                    Me.CommentColor = CType(colorConverter.ConvertFromString(strData), System.Drawing.Color)
                Case 4
                    Me.ErrorColor = CType(colorConverter.ConvertFromString(strData), System.Drawing.Color)
            End Select

            cnt = cnt + 1
        Next

    End Sub

End Class
