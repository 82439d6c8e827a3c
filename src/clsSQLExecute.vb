' Runs one SQL query on a new thread and delivers the result in one of two ways: with Mode other
' than 2 as tab-separated text in ResultData, or with Mode 2 as batches of row lists through the
' callback delegates. ExecuteSQL opens its own connection through clsDB inside a transaction that
' is always rolled back. ExecuteSQL_Plus instead uses m_objDB, m_objCon and m_objTran, which must
' be set beforehand. Callers poll EndFlg and ErrorFlg, while status and error texts go to the
' clsKouhoKanri object. A tab-separated Column string can replace the reader's column names.
Option Explicit On

Public Class clsSQLExecute
    ''' <summary>
    ''' 2 selects row lists and callbacks; any other value builds the text result.
    ''' </summary>
    Public Mode As Integer = 0

    Private SQL As String
    Private Column As String
    Private User As String
    Private Password As String
    Private Schema As String
    Private DBType As Integer

    Private KouhoKanri As clsKouhoKanri = Nothing

    Public ResultData As String = ""
    Public ResultGrid As ArrayList = Nothing
    Public ResultAllGrid As ArrayList = Nothing
    Public ErrorFlg As Boolean = False
    Public EndFlg As Boolean = False
    Public FirstNum As Integer = 100
    ''' <summary>
    ''' Batch size: when the row counter reaches a multiple of it, the rows gathered so far are sent
    ''' before that row is added. With 3000, the first batch holds rows 1 to 2999 and later batches
    ''' 3000 rows each.
    ''' </summary>
    Public ResultNum As Integer = 3000

    ''' <summary>
    ''' Used only by ExecuteSQL_Plus; ExecuteSQL opens and closes its own connection.
    ''' </summary>
    Public m_objDB As clsDB = Nothing
    Public m_objCon As System.Data.Common.DbConnection = Nothing
    Public m_objTran As System.Data.Common.DbTransaction = Nothing

    ''' <summary>
    ''' All callbacks run on the worker thread, not on the thread that called ExecuteSQL.
    ''' </summary>
    Public OnColumn As OnSQLCompleteT = Nothing
    Public OnSQLComplete As OnSQLCompleteT = Nothing
    Public OnSQLAllComplete As OnSQLCompleteT = Nothing
    Public OnComplete As OnSQLAllCompleteT = Nothing

    ''' <summary>
    ''' Callers check blCancelFlg after the call and stop when it comes back True.
    ''' </summary>
    Protected Sub getColumn(ByRef i_aryColumn As ArrayList, ByRef i_blCancelFlg As Boolean)
        '処理完了通知
        If OnColumn IsNot Nothing Then
            OnColumn.Invoke(i_aryColumn, i_blCancelFlg)
        End If

    End Sub

    Protected Sub sqlAllComplete(ByRef i_aryCompleteData As ArrayList, ByRef i_blCancelFlg As Boolean)
        '処理完了通知
        If OnSQLAllComplete IsNot Nothing Then
            OnSQLAllComplete.Invoke(i_aryCompleteData, i_blCancelFlg)
        End If

    End Sub

    Protected Sub sqlComplete(ByRef i_aryCompleteData As ArrayList, ByRef i_blCancelFlg As Boolean)
        '処理完了通知
        If OnSQLComplete IsNot Nothing Then
            OnSQLComplete.Invoke(i_aryCompleteData, i_blCancelFlg)
        End If

    End Sub
    ''' <summary>
    ''' Invoked once per run in Mode 2, after the last batch.
    ''' </summary>
    Protected Sub complete()
        '処理完了通知
        If OnComplete IsNot Nothing Then
            OnComplete.Invoke()
        End If

    End Sub

    ''' <summary>
    ''' Only stores the credentials; nothing connects until a query runs.
    ''' </summary>
    Public Sub New(ByRef i_objDBData As clsDbData, ByRef i_objKouhoKanri As clsKouhoKanri)
        User = i_objDBData.UserID
        Password = i_objDBData.Password
        Schema = i_objDBData.Schema
        DBType = i_objDBData.DBType
        KouhoKanri = i_objKouhoKanri

    End Sub

    ''' <summary>
    ''' DBType defaults to 1; the value 2 is treated as SQL Server when the reader is closed.
    ''' </summary>
    Public Sub New(ByRef i_strUser As String, ByRef i_strPass As String, ByRef i_strDB As String, ByRef i_objKouhoKanri As clsKouhoKanri, Optional ByVal i_intDBType As Integer = 1)
        User = i_strUser
        Password = i_strPass
        Schema = i_strDB
        DBType = i_intDBType
        KouhoKanri = i_objKouhoKanri

    End Sub

    ''' <summary>
    ''' Starts the worker and returns at once; callers learn of completion from EndFlg or, in Mode
    ''' 2, from OnComplete.
    ''' </summary>
    Public Sub ExecuteSQL(ByRef i_strSQL As String, ByRef i_strColumn As String)
        SQL = i_strSQL
        Column = i_strColumn
        ' Cleared here as well, so a caller polling EndFlg at once does not see the last run's.
        EndFlg = False
        ErrorFlg = False

        Dim thExecute As New System.Threading.Thread(AddressOf ExecuteSQL)

        thExecute.Start()

    End Sub

    ''' <summary>
    ''' Thread entry point: parses column names, runs the reader, streams rows, then releases
    ''' everything in Finally.
    ''' </summary>
    Private Sub ExecuteSQL()
        Dim objDB As clsDB = Nothing
        Dim objCon As System.Data.Common.DbConnection = Nothing
        Dim strSQL As String
        Dim objDR As System.Data.Common.DbDataReader = Nothing
        Dim objTran As System.Data.Common.DbTransaction = Nothing
        Dim strWork As String

        Dim aryColumnName() As String
        Dim blColumnJapanese As Boolean = False
        Dim tmpSB As New System.Text.StringBuilder

        Dim aryData As ArrayList = Nothing
        Dim aryGrid As New ArrayList
        Dim lngCounter As Integer = 0
        Dim aryColumnData As New ArrayList
        Dim objColumnData As clsColumnData = Nothing
        Dim blCancelFlg As Boolean = False

        Try
            ' Both messages are cleared so texts from an earlier run are not shown for this one.
            KouhoKanri.StatusMessage = ""
            KouhoKanri.ErrorMessage = ""

            ResultData = ""
            ResultGrid = Nothing
            ErrorFlg = False
            EndFlg = False

            'カラム定義を解析
            strWork = Column

            If strWork <> "" Then
                blColumnJapanese = True
                ' A leading "--" and the one character after it are dropped: "-- A" + tab + "B"
                ' becomes "A" + tab + "B".
                If strWork.IndexOf("--") = 0 Then
                    strWork = strWork.Substring(3)
                End If
                aryColumnName = Split(strWork, Chr(9))
            Else
                ' With no Column text, a one-element array is used and the reader's own names are
                ' shown.
                ReDim aryColumnName(0)
            End If

            objDB = New clsDB
            'DB接続
            objCon = objDB.connectDB(User, Password, Schema, DBType)
            ' Exit Try leaves through Finally, which still sets EndFlg and, in Mode 2, sends an
            ' empty batch and calls complete().
            If objCon Is Nothing Then
                KouhoKanri.ErrorMessage = "データベースに接続できません"
                ErrorFlg = True
                ' Leaves through Finally, which still sets EndFlg and, in Mode 2, sends an empty
                ' batch and calls complete().
                Exit Try
            End If

            'トランザクション開始
            objTran = objCon.BeginTransaction


            ' The transaction begun just above is attached to the command and is rolled back in
            ' Finally, so any data the statement changes is not kept.
            KouhoKanri.StatusMessage = "データ取得中"
            'SQL実行
            strSQL = SQL
            With objDB.createDBCommand(strSQL, objCon)
                .Transaction = objTran

                objDR = .ExecuteReader
            End With

            If Mode = 2 Then
                aryData = New ArrayList
            End If

            ' A count mismatch drops the given names for all columns. With Column "A" + tab + "B"
            ' and three result columns, all three use the reader's names.
            If aryColumnName.Length <> objDR.FieldCount Then blColumnJapanese = False

            For i As Integer = 0 To objDR.FieldCount - 1
                If i <> 0 AndAlso Mode <> 2 Then
                    tmpSB.Append(Chr(9))

                End If

                objColumnData = New clsColumnData
                objColumnData.ColumnName = objDR.GetName(i)

                If blColumnJapanese AndAlso aryColumnName.Length > i Then
                    strWork = aryColumnName(i)
                Else
                    strWork = objDR.GetName(i)
                End If

                objColumnData.ColumnJName = strWork
                aryColumnData.Add(objColumnData)
                If Mode = 2 Then
                    aryData.Add(strWork)
                Else
                    tmpSB.Append(strWork)
                End If

            Next i

            ' In Mode 2 the column list goes to OnColumn before any row is read; a cancel here
            ' skips all rows, but Finally still sends an empty batch.
            If Mode = 2 Then
                getColumn(aryColumnData, blCancelFlg)
                If blCancelFlg Then Exit Try
            Else
                tmpSB.AppendLine()
            End If

            Do While objDR.Read

                lngCounter += 1

                KouhoKanri.StatusMessage = lngCounter & "件目の取得中"
                ' Batches are only checked at multiples of ResultNum, so cancelling takes effect
                ' only at the next boundary.
                If lngCounter Mod ResultNum = 0 Then
                    '処理完了通知
                    sqlAllComplete(aryGrid, blCancelFlg)

                    'キャンセルチェック
                    If blCancelFlg Then

                        Exit Do
                    End If

                    aryGrid = New ArrayList
                    ' Mode 2 stops only at a batch boundary above 30000. With ResultNum 3000 that
                    ' is row 33000, so rows 1 to 32999 are delivered and row 33000 is dropped.
                    If Mode = 2 AndAlso lngCounter > 30000 Then
                        Exit Do
                    End If

                End If


                If Mode = 2 Then
                    aryData = New ArrayList
                End If

                For i As Integer = 0 To objDR.FieldCount - 1
                    If i <> 0 AndAlso Mode <> 2 Then
                        tmpSB.Append(Chr(9))
                    End If

                    If Mode = 2 Then
                        ' A value that cannot be converted becomes an empty cell, so every row
                        ' keeps the same number of columns.
                        Try
                            aryData.Add(objDB.ConvertValue(objDR(i)))
                        Catch ex As Exception
                            aryData.Add("")
                        End Try
                    Else
                        Try
                            tmpSB.Append(objDB.ConvertValue(objDR(i)))
                        Catch ex As Exception
                            tmpSB.Append("")
                        End Try
                    End If
                Next i

                If Mode = 2 Then
                    aryGrid.Add(aryData)
                Else
                    tmpSB.AppendLine()
                End If

            Loop

        Catch ex As Exception
            ' ErrorFlg is set, while rows already gathered are still delivered by Finally.
            KouhoKanri.ErrorMessage = ex.Message
            ErrorFlg = True

            Dim objLog As New clsLog
            Try
                'エラーログ出力
                objLog.Open("error.log", False)
                objLog.WriteData("SQL=" & SQL)
                objLog.WriteData("Column=" & Column)
                objLog.Close()


            Catch exx As Exception

            End Try

        Finally

            Select Case DBType
                ' Only SQL Server readers are closed here; for other types the reader is not closed
                ' before the rollback below.
                Case 2 'SQL Server
                    If objDR IsNot Nothing Then
                        objDR.Close()
                    End If

                Case Else

            End Select

            If blCancelFlg Then
                KouhoKanri.StatusMessage = "キャンセル"
            Else
                KouhoKanri.StatusMessage = "取込完了"
            End If

            ' Sends the remaining rows even after a cancel or error, waits 300 ms, then calls
            ' complete(), where a handler exception is swallowed.
            If Mode = 2 Then
                '処理完了通知
                sqlAllComplete(aryGrid, blCancelFlg)
                Threading.Thread.Sleep(300)
                Try
                    '処理完了通知
                    complete()

                Catch ex As Exception

                End Try

            Else
                ' Set before EndFlg, so a caller that sees EndFlg True already finds the full
                ' text.
                ResultData = tmpSB.ToString
            End If

            ' Set before the rollback and close below, so the connection may still be open briefly
            ' after a caller sees the run as ended.
            EndFlg = True

            'コネクションクローズ
            If objTran IsNot Nothing Then
                ' Always a rollback, never a commit, whether or not the run succeeded.
                objTran.Rollback()
                objTran.Dispose()
                objTran = Nothing

            End If
            If objCon IsNot Nothing Then
                objDB.closeDB(objCon)
                objCon = Nothing
            End If
            If objDB IsNot Nothing Then
                objDB = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Without m_objDB, it sets the error text and ErrorFlg and returns without starting a thread;
    ''' EndFlg is not touched.
    ''' </summary>
    Public Sub ExecuteSQL_Plus(ByRef i_strSQL As String, ByRef i_strColumn As String)
        If m_objDB Is Nothing Then
            KouhoKanri.ErrorMessage = "SQL HelperS Plusが起動されていません"
            ErrorFlg = True
            Exit Sub
        End If

        SQL = i_strSQL
        Column = i_strColumn
        EndFlg = False
        ErrorFlg = False

        Dim thExecute As New System.Threading.Thread(AddressOf ExecuteSQL_Plus)

        thExecute.Start()

    End Sub

    ''' <summary>
    ''' Uses the connection and transaction held in the fields and neither commits, rolls back nor
    ''' closes them; they stay with whoever set them.
    ''' </summary>
    Private Sub ExecuteSQL_Plus()
        Dim strSQL As String
        Dim objDR As System.Data.Common.DbDataReader = Nothing
        Dim strWork As String

        Dim aryColumnName() As String
        Dim blColumnJapanese As Boolean = False
        Dim tmpSB As New System.Text.StringBuilder

        Dim aryData As ArrayList = Nothing
        Dim aryGrid As New ArrayList
        Dim lngCounter As Integer = 0
        Dim aryColumnData As New ArrayList
        Dim objColumnData As clsColumnData = Nothing
        Dim blCancelFlg As Boolean = False

        Try

            ' Unlike ExecuteSQL, the status and error texts are not cleared first, so an earlier
            ' ErrorMessage stays until it is replaced.
            ResultData = ""
            ResultGrid = Nothing
            ErrorFlg = False
            EndFlg = False

            'カラム定義を解析
            strWork = Column

            If strWork <> "" Then
                blColumnJapanese = True
                If strWork.IndexOf("--") = 0 Then
                    strWork = strWork.Substring(3)
                End If
                aryColumnName = Split(strWork, Chr(9))
            Else
                ReDim aryColumnName(0)
            End If


            KouhoKanri.StatusMessage = "データ取得中"
            'SQL実行
            strSQL = SQL
            With m_objDB.createDBCommand(strSQL, m_objCon)
                .Transaction = m_objTran
                objDR = .ExecuteReader
            End With

            If Mode = 2 Then
                aryData = New ArrayList
            End If

            If aryColumnName.Length <> objDR.FieldCount Then blColumnJapanese = False

            For i As Integer = 0 To objDR.FieldCount - 1
                If i <> 0 AndAlso Mode <> 2 Then
                    tmpSB.Append(Chr(9))

                End If

                objColumnData = New clsColumnData
                objColumnData.ColumnName = objDR.GetName(i)

                If blColumnJapanese AndAlso aryColumnName.Length > i Then
                    strWork = aryColumnName(i)
                Else
                    strWork = objDR.GetName(i)
                End If

                objColumnData.ColumnJName = strWork
                aryColumnData.Add(objColumnData)
                If Mode = 2 Then
                    aryData.Add(strWork)
                Else
                    tmpSB.Append(strWork)
                End If

            Next i

            If Mode = 2 Then
                getColumn(aryColumnData, blCancelFlg)
                If blCancelFlg Then Exit Try
            Else
                tmpSB.AppendLine()
            End If

            Do While objDR.Read

                lngCounter += 1

                KouhoKanri.StatusMessage = lngCounter & "件目の取得中"
                If lngCounter Mod ResultNum = 0 Then
                    '処理完了通知
                    sqlAllComplete(aryGrid, blCancelFlg)

                    'キャンセルチェック
                    If blCancelFlg Then

                        Exit Do
                    End If

                    aryGrid = New ArrayList
                    If Mode = 2 AndAlso lngCounter > 30000 Then
                        Exit Do
                    End If
                End If


                If Mode = 2 Then
                    aryData = New ArrayList
                End If

                For i As Integer = 0 To objDR.FieldCount - 1
                    If i <> 0 AndAlso Mode <> 2 Then
                        tmpSB.Append(Chr(9))
                    End If

                    If Mode = 2 Then
                        ' There is no per-cell Try here, so one value that fails to convert ends
                        ' the whole run through Catch.
                        aryData.Add(m_objDB.ConvertValue(objDR(i)))
                    Else
                        tmpSB.Append(m_objDB.ConvertValue(objDR(i)))
                    End If
                Next i

                If Mode = 2 Then
                    aryGrid.Add(aryData)
                Else
                    tmpSB.AppendLine()
                End If

            Loop

        Catch ex As Exception
            KouhoKanri.ErrorMessage = ex.Message
            ErrorFlg = True

            Dim objLog As New clsLog
            Try
                'エラーログ出力
                objLog.Open("error.log", False)
                objLog.WriteData("SQL=" & SQL)
                objLog.WriteData("Column=" & Column)
                objLog.Close()


            Catch exx As Exception

            End Try

        Finally

            ' The connection stays open for the script window, so its reader is closed here for
            ' every type.
            If objDR IsNot Nothing Then
                objDR.Close()
            End If

            If blCancelFlg Then
                KouhoKanri.StatusMessage = "キャンセル"
            Else
                KouhoKanri.StatusMessage = "取込完了"
            End If

            If Mode = 2 Then
                '処理完了通知
                sqlAllComplete(aryGrid, blCancelFlg)
                Threading.Thread.Sleep(300)
                ' Unlike ExecuteSQL, an exception from OnComplete is not caught here and leaves
                ' Finally before EndFlg is set.
                complete()
            Else
                ResultData = tmpSB.ToString
            End If

            ' Nothing is released after this, because the connection belongs to the fields.
            EndFlg = True
        End Try

    End Sub

End Class
