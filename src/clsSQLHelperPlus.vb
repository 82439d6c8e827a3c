' Runs SQL against one database connection on background threads and reports every step through
' the public delegate fields, not through return values. The constructor copies the login data,
' builds the result-message table and the list of stored-code markers, then opens the connection
' and a transaction. Each public Execute function stores its input in a field, clears CloseFlg,
' starts a thread on the parameterless Sub of the same name and returns 0 at once. All statements
' share m_objConn and m_objTran, which stay open until a commit or rollback statement, a Commit or
' Rollback call, or Dispose, which rolls back. Setting CloseFlg makes the next ExecuteSQL dispose
' the object and return -1, and the loops stop on that value.
Imports System.Data.Common

''' <summary>
''' SQLヘルパー用クラス
''' </summary>
''' <remarks></remarks>
Public Class clsSQLHelperPlus : Implements IDisposable
    ''' <summary>
    ''' Supplies the connection, every command object and the closing of the connection. Nothing
    ''' here talks to the database except through it.
    ''' </summary>
    Public m_objDB As New clsDB
    ''' <summary>
    ''' The value 10 serves several roles: the failure limit of a load, the number of columns or
    ''' values per line in the insert text, the interval of progress messages, and how far after the
    ''' terminator SplitSQL looks for SHOW ERROR.
    ''' </summary>
    Private Const ERROR_NUM = 10
    ''' <summary>
    ''' Opened once by StartTransaction and shared by every command from every worker thread;
    ''' Dispose closes it.
    ''' </summary>
    Public m_objConn As DbConnection = Nothing
    ''' <summary>
    ''' Every command is bound to this transaction. Commit and Rollback replace it with a newly
    ''' begun one, so a transaction is always open until Dispose.
    ''' </summary>
    Public m_objTran As DbTransaction = Nothing

    ''' <summary>
    ''' Maps a statement start, written without spaces and in lower case as GetSimpleSQL produces
    ''' it, to a message template. SortedList walks its keys in sorted order, so the first key in
    ''' that order that matches is the message used.
    ''' </summary>
    Private m_aryKey As SortedList = Nothing
    ''' <summary>
    ''' Upper-case markers without spaces that IsStored looks for in the joined tokens of a
    ''' statement.
    ''' </summary>
    Private m_aryType As ArrayList = Nothing
    ''' <summary>
    ''' The login values are kept only so that StartTransaction can connect. DBTypes = 1 also
    ''' switches on the DBMS_OUTPUT handling in StartMessage and GetMessageStored.
    ''' </summary>
    Private User As String
    Private Password As String
    Private Schema As String
    Private DBTypes As Integer
    Public CommitFlg As Boolean = False
    Public EditFlg As Boolean = False
    ''' <summary>
    ''' The unterminated tail left over by ExecuteSQLs. It is put in front of the next terminated
    ''' statement, so a statement can continue across calls. The load, file and single-statement
    ''' runs clear it at their start.
    ''' </summary>
    Private MemoryString As String = ""
    ''' <summary>
    ''' Set by the caller to stop a run. ExecuteSQL reads it only after a statement has been
    ''' executed.
    ''' </summary>
    Public CloseFlg As Boolean = False

    Public m_Loader As clsSQLLoader = Nothing
    ''' <summary>
    ''' When True, ExecuteSQL reports the result message of each statement. The load sets it from
    ''' m_OutSQL, and every other Execute function sets it to True.
    ''' </summary>
    Public MessageFlg As Boolean = True
    ''' <summary>
    ''' 実行中のSQL
    ''' </summary>
    ''' <remarks></remarks>
    Private m_strSQL As String = ""
    Private m_strFileName As String = ""
    ''' <summary>
    ''' Each run sets this to 9 at its start. Only ExecuteSQLs and ExecuteStored set it to 0 when
    ''' they succeed.
    ''' </summary>
    Public m_RetCode As Integer = 0

    ''' <summary>
    ''' The order matters: both lookup tables are built before the connection is opened. A failure
    ''' to connect or to begin the transaction is thrown from here, so no object is returned.
    ''' </summary>
    Public Sub New(ByRef i_objDBData As clsDbData)
        User = i_objDBData.UserID
        Password = i_objDBData.Password
        Schema = i_objDBData.Schema
        DBTypes = i_objDBData.DBType

        Call MakeMessage()
        Call MakeType()
        Call StartTransaction()
    End Sub
    ''' <summary>
    ''' Returns 0 before any work is done. Success or failure is known only through the callbacks
    ''' and m_RetCode. Runs share m_Loader, m_strSQL, MemoryString and the transaction, so a new run
    ''' should start only after OnEnd of the last one.
    ''' </summary>
    Public Function ExecuteSQLFileLoad(ByRef i_objLoader As clsSQLLoader) As Integer
        m_Loader = i_objLoader
        CloseFlg = False
        Dim th As New System.Threading.Thread(AddressOf ExecuteSQLFileLoad)
        th.Start()
        Return 0
    End Function

    Public Sub ExecuteSQLFileLoad()
        ' Stays 9 for the whole load. This run never reports success through m_RetCode.
        m_RetCode = 9
        Dim strSQL As String = ""
        Dim Cancel As Boolean = False
        MemoryString = ""

        If Not OnStart Is Nothing Then
            OnStart.Invoke()
        End If


        Try
            ' A file that cannot be read is reported like any other failure of the load.
            Dim fs_sql As Byte() = System.IO.File.ReadAllBytes(m_Loader.m_Filename)

            ' The bytes are decoded with the encoding that clsCommon.GetCode returns for them.
            Dim strAllData As String = clsCommon.GetCode(fs_sql).GetString(fs_sql)
            ' True here so that the table delete of mode 1 reports its row count. It is switched
            ' to m_OutSQL just after that delete.
            MessageFlg = True

            ' Line ends are unified first, so CRLF and LF files split the same way. A trailing
            ' newline leaves a last empty element, which the row loop counts as a skipped row.
            strAllData = strAllData.Replace(vbCrLf, vbLf)
            Dim aryAllData() As String = strAllData.Split(vbLf)
            Dim lngLoopCnt As Integer = 0
            Dim lngSize As Integer = aryAllData.Length - 1
            ' The names TAB and COMMA become the real characters. Any other value is used as the
            ' delimiter exactly as given.
            Dim strKugiri As String = m_Loader.m_Kugiri
            Select Case strKugiri
                Case "TAB"
                    strKugiri = vbTab
                Case "COMMA"
                    strKugiri = ","
            End Select
            ' With a header, its first line replaces the column, check and key lists, every column
            ' is marked as used, and data starts at the second line. A header name that
            ' GetKouhoData cannot resolve gives Nothing, and reading its Data throws into the
            ' outer Catch, which ends the load. Without a header, the lists must already have been
            ' filled by the caller.
            If m_Loader.m_HeaderFlg = True Then
                Dim strLastCol As String = aryAllData(lngLoopCnt)
                lngLoopCnt += 1
                Dim aryCols() As String = strLastCol.Split(strKugiri)
                m_Loader.m_ColumnList.Clear()
                m_Loader.m_CheckList.Clear()
                m_Loader.m_KeyList.Clear()
                For Each strColumn As String In aryCols
                    Dim clsColumn As clsKouhoData = GetKouhoData(strColumn)
                    ' The stored name is the column's Data name, even when the header used a name
                    ' found only among its JData keys.
                    m_Loader.m_ColumnList.Add(clsColumn.Data)
                    m_Loader.m_CheckList.Add("1")
                    If clsColumn.KeyFlg = True Then
                        m_Loader.m_KeyList.Add(clsColumn.Data)
                    End If
                Next

            End If

            ' Mode 1 empties the table before loading. This delete runs outside the per-row
            ' Try, so its failure ends the load. Mode 2 deletes each row by its key just
            ' before inserting it; with no key column it deletes nothing. A closed window
            ' (ExecuteSQL returns -1) ends the load.
            If m_Loader.m_Mode = 1 Then
                strSQL = "delete from " & m_Loader.m_TableName
                If m_Loader.m_OutSQL = True Then
                    If Not OnSQLExecute Is Nothing Then
                        OnSQLExecute.Invoke(strSQL, Cancel)
                    End If
                End If
                If ExecuteSQL(strSQL) = -1 Then Exit Try
            End If

            ' From here on, when m_OutSQL is False, no statement text or per-statement count is
            ' shown, only a running count every ten rows.
            MessageFlg = m_Loader.m_OutSQL
            ' The column part is built once. It fixes m_TypeList, which every row's values are
            ' matched against by position.
            Dim strInsertColumn As String = MakeInsertSQLForColumn()
            Dim lngErrCnt As Integer = 0
            Dim blnMyStop As Boolean = False
            Dim lngRegCnt As Integer = 0
            Dim lngSkipRow As Integer = 0
            For ii As Integer = lngLoopCnt To lngSize
                Try
                    Dim strLastRow As String = aryAllData(ii)
                    ' An empty line counts toward lngSkipRow and is left out of the total in the
                    ' final summary.
                    If strLastRow = "" Then
                        lngSkipRow += 1
                        If Not OnSQLExecute Is Nothing Then
                            OnSQLExecute.Invoke("データのない行を飛ばします", Cancel)
                        End If
                        Continue For
                    End If
                    Dim strRowData() As String = strLastRow.Split(strKugiri)
                    ' Mode 2 removes any existing row with the same key before the insert, so a
                    ' reload replaces rows instead of duplicating them.
                    If m_Loader.m_Mode = 2 AndAlso m_Loader.m_KeyList.Count <> 0 Then
                        strSQL = MakeDeleteSQLFromKey(strRowData)
                        If MessageFlg = True Then
                            If Not OnSQLExecute Is Nothing Then
                                OnSQLExecute.Invoke(strSQL, Cancel)
                            End If
                        End If
                        ' A -1 means CloseFlg was set and the object is already disposed. Leaving
                        ' the loop still shows the summary, and the Finally raises OnEnd.
                        If ExecuteSQL(strSQL) = -1 Then Exit For
                    End If
                    strSQL = strInsertColumn & MakeInsertSQLForData(strRowData)
                    If MessageFlg = True Then
                        If Not OnSQLExecute Is Nothing Then
                            OnSQLExecute.Invoke(strSQL, Cancel)
                        End If
                    End If
                    If ExecuteSQL(strSQL) = -1 Then Exit For
                    ' Counts only rows whose insert ran without an exception.
                    lngRegCnt += 1
                    If MessageFlg = False Then
                        ' This is reached only after a successful insert. Without a header, ii is
                        ' 9, 19, 29 on the 10th, 20th and 30th lines, so progress appears every
                        ' ten lines.
                        If ii Mod ERROR_NUM = 9 Then
                            If Not OnSQLExecute Is Nothing Then
                                OnSQLExecute.Invoke(lngRegCnt & "件登録しました。", blnMyStop)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    lngErrCnt += 1
                    If Not OnSimpleMessage Is Nothing Then
                        OnSimpleMessage.Invoke((ii + 1) & "行目　" & ex.Message)
                    End If
                End Try


                ' The check follows every row. Failures need not be consecutive, and the load ends
                ' on the 11th one.
                If lngErrCnt > ERROR_NUM Then
                    If Not OnSQLException Is Nothing Then
                        OnSQLException.Invoke("規定数以上の登録失敗が起きましたので、終了します。")
                    End If
                    If Not OnSimpleMessage Is Nothing Then
                        OnSimpleMessage.Invoke("規定数以上の登録失敗が起きましたので、終了します。")
                    End If

                    Exit For
                End If

            Next
            If Not OnSimpleMessage Is Nothing Then
                ' The total is the data lines minus the blank ones. A header, 100 data lines and a
                ' trailing newline give 102 elements, so lngSize 101, lngLoopCnt 1, one skip: 101
                ' − 1 − 1 + 1 = 100.
                OnSimpleMessage.Invoke((lngSize - lngLoopCnt - lngSkipRow + 1) & "件中" & lngRegCnt & "件登録しました。")
            End If
        Catch ex As Exception
            ' This catch receives read and decoding failures, header errors and a failing table
            ' delete. Any of these ends the whole load.
            If Not OnSQLException Is Nothing Then
                OnSQLException.Invoke(ex.Message)
            End If
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke(ex.Message)
            End If
        Finally
            ' Runs on every path, including Exit Try and the early exits from the loop, so OnEnd
            ' always follows OnStart.
            If Not OnEnd Is Nothing Then
                OnEnd.Invoke()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' This builds "delete from table where k1 = v1 and k2 = v2" from m_KeyList. A key's
    ''' position in m_ColumnList selects its value in the row, and its name its type. With an
    ''' empty key list the statement has no where clause.
    ''' </summary>
    Private Function MakeDeleteSQLFromKey(ByRef i_strCols As String()) As String
        Dim strSQL As String = ""
        Dim strSQLHead As String = vbCrLf & "delete from " & m_Loader.m_TableName & vbCrLf
        Dim strSQLWhere As String = ""
        For ii As Integer = 0 To m_Loader.m_KeyList.Count - 1

            If ii = 0 Then
                strSQLWhere = " where "
            Else
                strSQLWhere += " and "
            End If
            Dim strKey As String = m_Loader.m_KeyList(ii)
            ' The key's position in m_ColumnList selects the field. A row with fewer fields
            ' throws, and the load's per-row Catch counts that as a failure.
            Dim lngkeyindex As Integer = m_Loader.m_ColumnList.IndexOf(strKey)
            Dim clsTypeInfo As clsKouhoData = GetKouhoData(strKey)
            strSQLWhere += clsTypeInfo.Data & " = "
            ' Character types are quoted with embedded quotes doubled. eNum is checked as a
            ' number and written bare. eDate goes through TO_DATE with m_DateType.
            Select Case clsTypeInfo.DataType
                Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                    strSQLWhere += "'"
                Case clsKouhoData.enumDataType.eNum
                    strSQLWhere += ""
                Case clsKouhoData.enumDataType.eDate
                    strSQLWhere += "TO_DATE('"
            End Select

            If clsTypeInfo.DataType = clsKouhoData.enumDataType.eNum Then
                ' A non-numeric key value throws a FormatException and never reaches the SQL text.
                strSQLWhere += ToNumericLiteral(i_strCols(lngkeyindex))
            Else
                strSQLWhere += i_strCols(lngkeyindex).Replace("'", "''")
            End If
            Select Case clsTypeInfo.DataType
                Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                    strSQLWhere += "'"
                Case clsKouhoData.enumDataType.eNum
                    strSQLWhere += ""
                Case clsKouhoData.enumDataType.eDate
                    strSQLWhere += "', '" & m_Loader.m_DateType & "')"
            End Select
            strSQLWhere += " "
        Next



        ' Keys A as text and B as number with values x'y and 5 give "delete from T where A =
        ' 'x''y' and B = 5", with surrounding line breaks.
        strSQL = strSQLHead & strSQLWhere & vbCrLf
        Return strSQL
    End Function

    ''' <summary>
    ''' This writes the column part of the insert for every checked entry and rebuilds
    ''' m_TypeList in the same order. MakeInsertSQLForData reads m_TypeList by position among
    ''' checked columns, so both must be built from the same m_CheckList. m_CheckList must hold
    ''' at least as many entries as m_ColumnList.
    ''' </summary>
    Private Function MakeInsertSQLForColumn() As String
        Dim strSQL As String = ""
        'カラムセット
        Dim sb As New System.Text.StringBuilder
        sb.Append(vbCrLf)
        sb.Append("insert into ")
        sb.Append(m_Loader.m_TableName)
        sb.Append(" (")
        sb.Append(vbCrLf)
        sb.Append(vbTab)
        m_Loader.m_TypeList.Clear()
        Dim lngCnt As Integer = 0
        For ii As Integer = 0 To m_Loader.m_ColumnList.Count - 1
            If m_Loader.m_CheckList(ii) = "1" Then
                Dim strColumn As String = m_Loader.m_ColumnList(ii)
                ' The type info is looked up again by name, and the canonical Data name is
                ' written, so header aliases resolve to real columns.
                Dim clsInfo As clsKouhoData = GetKouhoData(strColumn)
                If lngCnt <> 0 Then
                    sb.Append(",")
                    sb.Append(vbTab)
                End If
                sb.Append(clsInfo.Data)
                lngCnt += 1
                ' A line break follows every tenth column name only to keep the echoed SQL
                ' readable. ExecuteSQL turns tabs into spaces anyway.
                If lngCnt Mod ERROR_NUM = 0 Then
                    sb.Append(vbCrLf)
                    sb.Append(vbTab)
                End If
                m_Loader.m_TypeList.Add(clsInfo)
            End If
        Next
        sb.Append(vbCrLf)
        sb.Append(") ")
        strSQL = sb.ToString
        Return strSQL
    End Function

    ''' <summary>
    ''' Walks the row's fields in file order. lngColCnt indexes m_CheckList by field position, while
    ''' lngCnt indexes m_TypeList by position among checked fields. A row with more fields than
    ''' m_CheckList throws. A row with fewer fields gives a shorter values list than the column
    ''' list.
    ''' </summary>
    Private Function MakeInsertSQLForData(ByRef i_strCols As String()) As String
        Dim strSQL As String = ""
        Dim sb2 As New System.Text.StringBuilder
        'データセット
        sb2.Append(" values (")
        sb2.Append(vbCrLf)
        sb2.Append(vbTab)
        Dim lngCnt As Integer = 0
        Dim lngColCnt As Integer = 0
        For Each strCol As String In i_strCols
            If m_Loader.m_CheckList(lngColCnt) = "1" Then
                If lngCnt <> 0 Then
                    sb2.Append(",")
                    sb2.Append(vbTab)
                End If
                Dim clsTypeInfo As clsKouhoData = m_Loader.m_TypeList(lngCnt)
                ' An empty field is written as NULL, whatever the column type.
                If strCol Is Nothing OrElse strCol = "" Then
                    sb2.Append("NULL")
                Else
                    Select Case clsTypeInfo.DataType
                        Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                            sb2.Append("'")
                            sb2.Append(strCol.Replace("'", "''"))
                            sb2.Append("'")
                        Case clsKouhoData.enumDataType.eNum
                            ' The text is checked to be a number and then written unquoted.
                            sb2.Append(ToNumericLiteral(strCol))
                        Case clsKouhoData.enumDataType.eDate
                            ' SYSDATE, in any letter case, is written as the bare word instead of
                            ' being converted.
                            If strCol.ToUpper = "SYSDATE" Then
                                sb2.Append(strCol)
                            Else
                                sb2.Append("TO_DATE('")
                                sb2.Append(strCol.Replace("'", "''"))
                                sb2.Append("', '")
                                sb2.Append(m_Loader.m_DateType)
                                sb2.Append("')")
                            End If
                    End Select
                End If
                lngCnt += 1
                ' Breaks the values every ten entries, like the column part.
                If lngCnt Mod ERROR_NUM = 0 Then
                    sb2.Append(vbCrLf)
                End If
            End If
            lngColCnt += 1

        Next

        sb2.Append(vbCrLf)
        sb2.Append(")")
        sb2.Append(vbCrLf)
        strSQL = sb2.ToString
        Return strSQL

    End Function

    ''' <summary>
    ''' Accepts leading and trailing white space, a sign, a decimal point and an exponent, read with
    ''' the invariant culture. The trimmed original text is returned, not a reformatted number: "
    ''' 12.5 " gives "12.5", while "1,000" fails and throws.
    ''' </summary>
    Private Function ToNumericLiteral(ByVal i_strValue As String) As String
        Dim decValue As Decimal
        If i_strValue Is Nothing OrElse Not Decimal.TryParse(i_strValue, System.Globalization.NumberStyles.Float, _
                System.Globalization.CultureInfo.InvariantCulture, decValue) Then
            Throw New FormatException("数値ではありません: " & i_strValue)
        End If
        Return i_strValue.Trim()
    End Function

    ''' <summary>
    ''' Returns the first entry of m_ColumnInfoList whose Data equals the name or whose JData has
    ''' the name as a key. It returns Nothing when none match. Callers read the result without
    ''' checking it.
    ''' </summary>
    Private Function GetKouhoData(ByRef i_strColumn As String) As clsKouhoData
        For Each clsTypeInfo As clsKouhoData In m_Loader.m_ColumnInfoList
            If clsTypeInfo.Data = i_strColumn Then
                Return clsTypeInfo
            End If
            If clsTypeInfo.JData.ContainsKey(i_strColumn) Then
                Return clsTypeInfo
            End If

        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores the path for the worker thread and returns 0 at once. The file is read on that
    ''' thread.
    ''' </summary>
    Public Function ExecuteSQLFile(ByVal i_strFile As String) As Integer

        MessageFlg = True
        m_strFileName = i_strFile
        CloseFlg = False
        Dim th As New System.Threading.Thread(AddressOf ExecuteSQLFile)
        th.Start()
        Return 0
    End Function

    ''' <summary>
    ''' The script is cut by SplitSQL into pieces. A piece holding stored code runs whole through
    ''' ExecuteSQLOnly, and any other piece is split into statements by ExecuteSQLs. Both catch
    ''' their own errors, so a failing piece does not stop the next one. They also raise their own
    ''' OnStart and OnEnd inside this run's pair.
    ''' </summary>
    Public Sub ExecuteSQLFile()
        m_RetCode = 9
        Dim strSQL As String = ""
        MemoryString = ""

        If Not OnStart Is Nothing Then
            OnStart.Invoke()
        End If

        Try
            Dim fs_sql As Byte() = System.IO.File.ReadAllBytes(m_strFileName)
            strSQL = clsCommon.GetCode(fs_sql).GetString(fs_sql)
            Dim aryData As ArrayList = Me.SplitSQL(strSQL)

            For Each strData As String In aryData
                ' Both parameterless Subs read their SQL from m_strSQL, so it must be set before
                ' each call.
                m_strSQL = strData
                If Me.IsStored(strData) = True Then
                    Call Me.ExecuteSQLOnly()
                Else
                    Call Me.ExecuteSQLs()
                End If

            Next
        Catch ex As Exception
            If Not OnSQLException Is Nothing Then
                OnSQLException.Invoke(ex.Message)
            End If
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke(ex.Message)
            End If
        Finally
            If Not OnEnd Is Nothing Then
                OnEnd.Invoke()
            End If

        End Try

    End Sub

    Public Function ExecuteSQLOnly(ByVal i_strSQL As String) As Integer

        MessageFlg = True
        m_strSQL = i_strSQL
        CloseFlg = False
        Dim th As New System.Threading.Thread(AddressOf ExecuteSQLOnly)
        th.Start()
        Return 0
    End Function

    ''' <summary>
    ''' Sends m_strSQL as one command without splitting it, so semicolons inside a PL/SQL block stay
    ''' in place.
    ''' </summary>
    Public Sub ExecuteSQLOnly()
        m_RetCode = 9
        Dim strSQL As String = ""
        Dim Cancel As Boolean = False
        MemoryString = ""
        Dim strMessage As String = ""

        If Not OnStart Is Nothing Then

            OnStart.Invoke()

        End If

        Select Case DBTypes
            Case 1
                strSQL = m_strSQL

            Case Else
                strSQL = m_strSQL

        End Select
        Try
            If Not OnSQLExecute Is Nothing Then
                OnSQLExecute.Invoke(m_strSQL, Cancel)
            End If
            ' A handler may set Cancel to True to skip the statement. The Return still passes
            ' through the Finally, so OnEnd is raised.
            If Cancel = True Then

                If Not OnSQLException Is Nothing Then
                    OnSQLException.Invoke("キャンセルされました")
                End If

                Return
            End If
            ' The output buffer is enabled before the statement runs, so GetMessageStored can read
            ' whatever the statement writes with DBMS_OUTPUT.
            Call StartMessage()
            Dim intCnt As Integer = ExecuteSQL(strSQL)

            ' Called after ExecuteSQL, whose own message, for example the compile errors of a
            ' CREATE PROCEDURE, has already been reported.
            strMessage = GetMessageStored()
            If strMessage <> "" Then
                If Not OnSimpleMessage Is Nothing Then
                    OnSimpleMessage.Invoke(strMessage)
                End If
            End If


        Catch ex As Exception
            If Not OnSQLException Is Nothing Then
                OnSQLException.Invoke(ex.Message)
            End If
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke(ex.Message)
            End If
        Finally
            If Not OnEnd Is Nothing Then
                OnEnd.Invoke()
            End If

        End Try
    End Sub

    Private Function SplitSQL(ByRef i_strSQL As String) As ArrayList
        Dim arySQL As New ArrayList
        ' The split points are found in an uppercased copy; the pieces returned keep the
        ' script's own letter case.
        Dim strTmp As String = i_strSQL
        Dim strUpper As String = i_strSQL.ToUpper
        Dim strType As String = ""
        Dim strName As String = ""
        Dim strEnd As String = ""
        Dim lngPoint As Int32 = 0
        ' The type and name come from the first statement of the remaining script. For "CREATE OR
        ' REPLACE PACKAGE BODY PKG AS … END PKG;" the terminator sought is "END PKG;". A script
        ' that does not start with CREATE gives an empty name, so "END ;" is sought, and usually
        ' the whole text becomes a single piece.
        Call GetTypeName(strUpper, strType, strName)
        strEnd = "END " & strName & ";"
        lngPoint = strUpper.IndexOf(strEnd)

        ' With no terminator found, the remaining text, possibly only white space, becomes the
        ' last piece, and the recursion ends here.
        If lngPoint = -1 Then
            arySQL.Add(strTmp)
        Else
            lngPoint = lngPoint + strEnd.Length
            ' The piece ends right after the terminator's semicolon. The index is found in the
            ' upper-case copy and applied to the original text.
            arySQL.Add(strTmp.Substring(0, lngPoint))
            ' One character after the terminator is skipped, if there is one. Then a "/" within
            ' the next six characters and a "SHOW ERROR" within the following eleven are dropped,
            ' and the remainder is split again recursively.
            strTmp = strTmp.Substring(Math.Min(lngPoint + 1, strTmp.Length))
            lngPoint = strTmp.IndexOf("/")
            If lngPoint >= 0 AndAlso lngPoint <= 5 Then
                strTmp = strTmp.Substring(lngPoint + 1)
            End If
            lngPoint = strTmp.ToUpper.IndexOf("SHOW ERROR")
            If lngPoint >= 0 AndAlso lngPoint <= ERROR_NUM Then
                strTmp = strTmp.Substring(lngPoint + "SHOW ERROR".Length)
            End If
            Dim aryTmp As ArrayList = Me.SplitSQL(strTmp)
            For Each strData As String In aryTmp
                arySQL.Add(strData)
            Next

        End If

        Return arySQL

    End Function

    Public Function ExecuteSQLs(ByVal i_strSQLs As String) As Integer

        MessageFlg = True
        m_strSQL = i_strSQLs
        CloseFlg = False
        Dim th As System.Threading.Thread = Nothing
        ' Stored code goes whole to ExecuteSQLOnly, because splitting it at each semicolon would
        ' break it apart.
        If Me.IsStored(i_strSQLs) = True Then
            th = New System.Threading.Thread(AddressOf ExecuteSQLOnly)
        Else
            th = New System.Threading.Thread(AddressOf ExecuteSQLs)
        End If

        th.Start()
        Return 0
    End Function

    ''' <summary>
    ''' Splits at CR, so with CRLF text each piece after the first starts with LF. A piece ending in
    ''' ";" or "/" closes a statement. Only a terminator at the end of a line splits, so "select 1;
    ''' select 2;" on one line is sent as one command.
    ''' </summary>
    Public Sub ExecuteSQLs()
        m_RetCode = 9
        Dim strWork As String = ""
        Dim aryText As String() = Nothing
        Dim Cancel As Boolean = False

        Dim strSQLs As String = m_strSQL

        If Not OnStart Is Nothing Then
            OnStart.Invoke()
        End If


        ' Example: "update t set a=1␍␊where b=2;␍␊commit;␍␊" splits into "update t set a=1",
        ' "␊where b=2;", "␊commit;" and "␊". The first is collected, the second completes and runs
        ' the update, the third commits, and the bare LF is skipped.
        aryText = strSQLs.Split(vbCr)

        Try
            For Each strTmp As String In aryText

                If strTmp.EndsWith("/") OrElse strTmp.EndsWith(";") Then
                    If strWork <> "" Then
                        strSQLs = strWork & strTmp & vbCrLf
                        ' strSQLs, which keeps its terminator, is only shown to the handler.
                        ' strWork drops the terminator and gets the earlier tail in front of it,
                        ' and that is what runs.
                        strWork = MemoryString & strWork _
                         & vbCrLf & strTmp.Substring(0, strTmp.Length - 1)
                    Else
                        strSQLs = strTmp & vbCrLf
                        strWork = MemoryString & strTmp.Substring(0, strTmp.Length - 1)
                    End If
                    MemoryString = ""
                    If Not OnSQLExecute Is Nothing Then
                        OnSQLExecute.Invoke(strSQLs, Cancel)
                    End If
                    If Cancel = True Then
                        If Not OnSQLException Is Nothing Then
                            OnSQLException.Invoke("キャンセルされました")
                        End If
                        Return
                    End If

                    ' A plain commit or rollback is done on the transaction object instead of
                    ' being sent, so m_objTran is replaced and stays valid.
                    If IsCommitRollback(strWork) = 0 Then
                        ' -1 means CloseFlg was set and the object has been disposed, so nothing
                        ' more may run.
                        If (Me.ExecuteSQL(strWork) = -1) Then
                            Return

                        End If
                    End If

                    strWork = ""

                ElseIf strTmp <> vbLf Then
                    strWork = strWork & strTmp.Replace(vbLf, vbCrLf)

                End If


            Next

            ' Text after the last terminator is kept for the next call and shown, so the user can
            ' see the statement waiting for its end.
            MemoryString = strWork
            If strWork <> "" AndAlso Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke(MemoryString)

            End If

            m_RetCode = 0

        Catch ex As Exception
            If Not OnSQLException Is Nothing Then
                OnSQLException.Invoke(ex.Message)
            End If
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke(ex.Message)
            End If
        Finally
            If Not OnEnd Is Nothing Then
                OnEnd.Invoke()
            End If

        End Try

    End Sub

#Region "  ストアド実行"

    Private m_objMethod As clsSPMethod = Nothing
    Private m_aryValue As ArrayList = Nothing

    ''' <summary>
    ''' Calls the stored procedure with the values in the order of its ParamList, in this session's
    ''' transaction. Its DBMS_OUTPUT lines, out values and errors come back as messages.
    ''' </summary>
    Public Function ExecuteStored(ByVal i_objMethod As clsSPMethod, ByVal i_aryValue As ArrayList) As Integer

        MessageFlg = True
        m_objMethod = i_objMethod
        m_aryValue = i_aryValue
        CloseFlg = False
        Dim th As New System.Threading.Thread(AddressOf ExecuteStored)
        th.Start()
        Return 0
    End Function

    Public Sub ExecuteStored()
        m_RetCode = 9
        Dim Cancel As Boolean = False
        Dim strName As String = m_objMethod.Name
        ' A package's procedure is called as PACKAGE.PROCEDURE.
        If m_objMethod.ShikibetsuName <> m_objMethod.Name Then
            strName = m_objMethod.ShikibetsuName & "." & m_objMethod.Name
        End If

        If Not OnStart Is Nothing Then
            OnStart.Invoke()
        End If
        Try
            If Not OnSQLExecute Is Nothing Then
                ' The handler sees the call as name(values), with the values joined by commas.
                OnSQLExecute.Invoke(strName & "(" & String.Join(", ", m_aryValue.ToArray) & ")", Cancel)
            End If
            Call StartMessage()

            Dim objCmd As DbCommand = m_objDB.createDBCommand(strName, m_objConn)
            objCmd.Transaction = m_objTran
            objCmd.CommandType = CommandType.StoredProcedure
            ' The values are matched to ParamList by index, so m_aryValue needs at least
            ' ParamList.Count entries. Otherwise the index throws and is reported through the
            ' Catch. Every parameter is typed as a string of the declared length.
            For i As Integer = 0 To m_objMethod.ParamList.Count - 1
                Dim objParam As DbParameter = objCmd.CreateParameter
                objParam.DbType = DbType.String
                objParam.ParameterName = m_objMethod.ParamList(i).Name
                ' The value of Type is used directly as the ParameterDirection.
                objParam.Direction = m_objMethod.ParamList(i).Type
                objParam.Size = m_objMethod.ParamList(i).DataLength
                ' An empty value is passed as NULL.
                If m_aryValue(i) Is Nothing OrElse m_aryValue(i).ToString = "" Then
                    objParam.Value = DBNull.Value
                Else
                    objParam.Value = m_aryValue(i).ToString
                End If
                objCmd.Parameters.Add(objParam)
            Next
            objCmd.ExecuteNonQuery()

            Dim strMessage As String = "正常に実行しました。" & vbCrLf
            ' Every output, input-output and return value is listed as "NAME = value", followed by
            ' any DBMS_OUTPUT lines.
            For Each objParam As DbParameter In objCmd.Parameters
                If objParam.Direction <> ParameterDirection.Input Then
                    strMessage = strMessage & objParam.ParameterName & " = " & objParam.Value.ToString & vbCrLf
                End If
            Next
            strMessage = strMessage & GetMessageStored()
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke(strMessage)
            End If
            m_RetCode = 0

        Catch ex As Exception
            If Not OnSQLException Is Nothing Then
                OnSQLException.Invoke(ex.Message)
            End If
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke(ex.Message)
            End If
        Finally
            If Not OnEnd Is Nothing Then
                OnEnd.Invoke()
            End If

        End Try
    End Sub

#End Region

#Region "  SQL実行処理"

    ''' <summary>
    ''' SQL実行処理
    ''' </summary>
    ''' <param name="i_strSQL">SQL</param>
    ''' <remarks></remarks>
    Private Function ExecuteSQL(ByVal i_strSQL As String) As Integer

        Dim intRet As Integer = 9
        ' Tabs become spaces before the text is sent. Exceptions from the command are not caught
        ' here; they reach the caller's handler.
        Dim strSQLText As String = i_strSQL.Replace(vbTab, " ")

        Dim objCmd As DbCommand = m_objDB.createDBCommand(strSQLText, m_objConn)
        objCmd.Transaction = m_objTran
        Dim intCnt As Integer = objCmd.ExecuteNonQuery()

        ' CloseFlg is checked only after the statement has run. Dispose then rolls back the open
        ' transaction, so that statement and all uncommitted work are undone.
        If Me.CloseFlg = True Then
            intRet = -1

            Me.Dispose()

        Else
            ' ExecuteNonQuery returns the number of rows affected, or -1 for statements that
            ' affect no rows. GetSQLMessage uses that count.
            Dim strMsg As String = GetSQLMessage(strSQLText, intCnt)
            If Me.MessageFlg = True Then
                If Not OnSimpleMessage Is Nothing Then
                    OnSimpleMessage.Invoke(strMsg)
                End If
            End If
            intRet = 0
        End If

        Return intRet
    End Function

#End Region

#Region "   結果メッセージ作成"

    ''' <summary>
    ''' SQLの実行結果メッセージ配列作成
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeMessage()
        ' Each key is a statement start without spaces in lower case. {0} is replaced by the
        ' affected row count, so "insert" with 3 rows reads "3件追加しました。".
        m_aryKey = New SortedList()
        m_aryKey.Add("grant", "権限付与が成功しました。")
        m_aryKey.Add("insert", "{0}件追加しました。")
        m_aryKey.Add("delete", "{0}件削除しました。")
        m_aryKey.Add("update", "{0}件更新しました。")
        m_aryKey.Add("createuser", "ユーザが作成されました。")
        m_aryKey.Add("createtable", "テーブルが作成されました。")
        m_aryKey.Add("createorreplacetable", "テーブルが作成されました。")
        m_aryKey.Add("createview", "ビューが作成されました。")
        m_aryKey.Add("createorreplaceview", "ビューが作成されました。")
        m_aryKey.Add("createsynonym", "シノニムが作成されました。")
        m_aryKey.Add("createsequence", "シーケンスが作成されました。")
        m_aryKey.Add("dropuser", "ユーザが削除されました。")
        m_aryKey.Add("droptable", "テーブルが削除されました。")
        m_aryKey.Add("dropview", "ビューが削除されました。")
        m_aryKey.Add("dropsynonym", "シノニムが削除されました。")
        m_aryKey.Add("dropsequence", "シーケンスが削除されました。")
        m_aryKey.Add("droppackagebody", "パッケージボディが削除されました。")
        m_aryKey.Add("droppackage", "パッケージが削除されました。")
        m_aryKey.Add("alteruser", "ユーザが変更されました。")
        m_aryKey.Add("altertable", "テーブルが変更されました。")
        m_aryKey.Add("alterview", "ビューが変更されました。")
        m_aryKey.Add("altersynonym", "シノニムが変更されました。")
        m_aryKey.Add("altersequence", "シーケンスが変更されました。")
        m_aryKey.Add("truncatetable", "データが削除されました。")
        m_aryKey.Add("commenton", "コメントが作成されました。")
    End Sub

#End Region

#Region "  SQL種類判断"
    Private Sub MakeType()
        ' The markers for PL/SQL units and anonymous blocks that IsStored uses to keep such code
        ' in one piece.
        m_aryType = New ArrayList
        m_aryType.Add("CREATEPROCEDURE")
        m_aryType.Add("CREATEORREPLACEPROCEDURE")
        m_aryType.Add("CREATEFUNCTION")
        m_aryType.Add("CREATEORREPLACEFUNCTION")
        m_aryType.Add("CREATEPACKAGEBODY")
        m_aryType.Add("CREATEORREPLACEPACKAGEBODY")
        m_aryType.Add("CREATEPACKAGE")
        m_aryType.Add("CREATEORREPLACEPACKAGE")
        m_aryType.Add("BEGIN")

    End Sub

#End Region

#Region "   SQL種類判断"

    ''' <summary>
    ''' SQL種類判断
    ''' </summary>
    ''' <param name="i_strSQL">SQL</param>
    ''' <param name="i_intCnt"></param>
    ''' <returns>メッセージ</returns>
    ''' <remarks></remarks>
    Private Function GetSQLMessage(ByRef i_strSQL As String, ByVal i_intCnt As Integer) As String

        ' Example: "Insert Into T values(1);" becomes "insertintotvalues(1)". The key "insert" is
        ' found at index 0, and with a count of 1 the message reads "1件追加しました。". A key is accepted
        ' only when it starts within the first six characters.
        Dim strSimpleSQL As String = GetSimpleSQL(i_strSQL)

        Dim strMessage As String = "{0}件更新しました。"
        Dim blnExists As Boolean = False
        'SQL文の種類判断
        For Each strKey As String In m_aryKey.Keys
            If strSimpleSQL.IndexOf(strKey) >= 0 AndAlso strSimpleSQL.IndexOf(strKey) <= 5 Then

                strMessage = CStr(m_aryKey(strKey))
                blnExists = True
                Exit For

            End If
        Next
        ' When no key matches, a CREATE statement with a type and a name, such as a procedure,
        ' gets its compile errors from GetErrorMessage instead.
        If blnExists = False Then
            Dim strType As String = ""
            Dim strName As String = ""
            Call GetTypeName(i_strSQL, strType, strName)
            If strType <> "" AndAlso strName <> "" Then
                strMessage = GetErrorMessage(strType, strName)
                blnExists = True

            End If

        End If
        strMessage = strMessage.Replace("{0}", i_intCnt)
        ' Only the fallback text has a -1 count replaced, by a plain "executed" message. A matched
        ' template is kept as it is.
        If blnExists = False AndAlso i_intCnt = -1 Then
            strMessage = "SQLを実行しました"
        End If
        Return strMessage

    End Function

#End Region

#Region "   エラーメッセージ取得"

    ''' <summary>
    ''' エラーメッセージ取得
    ''' </summary>
    ''' <param name="i_strType">種類</param>
    ''' <param name="i_strName">名前</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetErrorMessage(ByRef i_strType As String, ByRef i_strName As String) As String

        Dim strReturn As String
        Dim objCmd As DbCommand = Nothing
        Dim strSQL As String
        strSQL = "select LINE, POSITION, TEXT from user_errors" & _
                 " where type = :type" & _
                 " and name = :name" & _
                 " order by SEQUENCE"

        objCmd = m_objDB.createDBCommand(strSQL, m_objConn)
        objCmd.Transaction = m_objTran
        Dim objType As DbParameter = objCmd.CreateParameter
        objType.DbType = DbType.String
        objType.ParameterName = "TYPE"
        objType.Value = i_strType
        objCmd.Parameters.Add(objType)
        Dim objName As DbParameter = objCmd.CreateParameter
        objName.DbType = DbType.String
        objName.ParameterName = "NAME"
        objName.Value = i_strName
        objCmd.Parameters.Add(objName)

        Dim strMessage As String = ""
        strReturn = "正常に実行しました。" & vbCrLf
        Try
            Using dr As DbDataReader = objCmd.ExecuteReader

                strMessage = ""
                While dr.Read
                    strMessage = strMessage & "(" & dr("LINE") & "行, " & dr("POSITION") & "文字目) " & dr("TEXT") & vbCrLf
                End While
                If strMessage <> "" Then
                    strReturn = strMessage
                End If
            End Using
        Catch ex As Exception

        End Try
        Return strReturn
    End Function
#End Region

#Region "  パッケージ、関数、プロシージャ等の名前、種類を取る"
    ''' <summary>
    ''' Needs at least five tokens, the first being CREATE. "CREATE OR REPLACE PROCEDURE P1(A IN
    ''' NUMBER)" gives PROCEDURE and P1, because the name is cut at "(". "CREATE PACKAGE BODY PKG
    ''' IS" gives "PACKAGE BODY" and PKG. The tokens come upper-cased from MakeSQLList. Anything
    ''' else leaves both outputs empty.
    ''' </summary>
    Private Sub GetTypeName(ByRef i_strSQL As String, ByRef o_strType As String, ByRef o_strName As String)

        'パッケージ、関数、プロシージャ等の名前、種類を取る
        o_strType = ""
        o_strName = ""

        Dim aryRet As ArrayList = MakeSQLList(i_strSQL)

        If aryRet.Count >= 5 Then
            Dim strTmp As String = aryRet(0)
            If strTmp = "CREATE" Then
                Dim lngPoint As Integer = 2
                strTmp = aryRet(1)
                If strTmp = "OR" Then
                    lngPoint = 4
                    strTmp = aryRet(3)
                End If
                If aryRet(lngPoint) = "BODY" Then
                    strTmp = strTmp & " " & aryRet(lngPoint)
                    lngPoint += 1
                End If
                o_strType = strTmp
                Dim aryRet1() As String = CType(aryRet(lngPoint), String).Split("(")
                o_strName = aryRet1(0)
            End If
        End If

    End Sub
#End Region

#Region "SQLがストアドかどうか"
    Public Function IsStored(ByRef i_strSQL As String) As Boolean
        Dim blnRet As Boolean = False

        ' Comments are stripped by MakeSQLList first, so a marker written only inside a comment
        ' does not count.
        Dim aryRet As ArrayList = MakeSQLList(i_strSQL)

        Dim strTmp As String = ""
        For Each strData As String In aryRet
            strTmp = strTmp & strData
        Next
        ' The tokens are joined without spaces and each marker may match anywhere in that
        ' text. "CREATE OR REPLACE PROCEDURE" therefore matches as "CREATEORREPLACEPROCEDURE".
        ' BEGIN counts only as a token of its own, not inside a name such as BEGIN_DATE.
        For Each str As String In m_aryType
            If strTmp.IndexOf(str) >= 0 AndAlso (str <> "BEGIN" OrElse aryRet.Contains(str)) Then
                blnRet = True
                Exit For
            End If
        Next

        Return blnRet

    End Function
#End Region

#Region "   SQL配列作成"

    ''' <summary>
    ''' SQL1語を配列に入れる
    ''' </summary>
    ''' <param name="i_strSQL">SQL文</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSQLList(ByRef i_strSQL As String) As ArrayList
        Dim aryRet As ArrayList = Nothing
        Dim aryList As New ArrayList
        Dim strSQL_0 As String = i_strSQL.ToUpper '大文字に変換
        strSQL_0 = DeleteComment(strSQL_0) 'コメントを外す
        strSQL_0 = strSQL_0.Replace(vbCrLf, " ") '改行コード変換
        strSQL_0 = strSQL_0.Replace(vbLf, " ") '改行コード(LF)変換
        strSQL_0 = strSQL_0.Replace(vbTab, " ") 'タブコード変換
        Dim aryItem() As String = strSQL_0.Split(" ")

        For Each strTmp As String In aryItem

            If strTmp <> "" Then
                aryList.Add(strTmp)

            End If

        Next
        aryRet = aryList

        Return aryRet
    End Function

#End Region

#Region " コメント削除"

    Private Function DeleteComment(ByRef i_strSQL As String) As String

        Dim aryWork As String() = i_strSQL.Replace(vbCrLf, vbLf).Split(vbLf)
        Dim aryText() As String = Nothing
        Dim blnComment As Boolean = False
        Dim strWork As String = ""
        For Each strWork1 As String In aryWork
            Dim aryItem As String() = strWork1.Replace(vbTab, " ").Split(" ")
            For Each strTmp As String In aryItem
                If blnComment = False Then
                    ' An empty token still adds a space, so runs of spaces keep their width.
                    If strTmp = "" Then
                        strWork = strWork & " "
                        Continue For
                    ElseIf strTmp.IndexOf("--") >= 0 Then
                        Exit For
                    ElseIf strTmp.IndexOf("/*") >= 0 Then
                        aryText = strTmp.Split("/")
                        strWork = strWork & aryText(0) & " "
                        blnComment = True
                    End If
                End If
                If blnComment = True AndAlso strTmp.IndexOf("*/") >= 0 Then
                    blnComment = False
                    Continue For
                ElseIf blnComment = False Then
                    strWork = strWork & strTmp & " "
                End If
            Next
            strWork = strWork & vbCrLf
        Next

        Return strWork

    End Function

#End Region

#Region "   コミットローバックかどうか判断"

    Private Function IsCommitRollback(ByRef i_strSQL As String) As Integer

        Dim strSimpleSQL As String = GetSimpleSQL(i_strSQL)
        Dim lngRet As Integer = 0

        ' The whole statement, with spaces, semicolons and slashes removed, must be exactly commit
        ' or rollback. "COMMIT WORK" becomes commitwork and is sent as ordinary SQL.
        If strSimpleSQL = "commit" Then
            Commit()
            lngRet = 9
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke("コミットしました。")
            End If
        End If
        If strSimpleSQL = "rollback" Then
            Rollback()
            lngRet = 9
            If Not OnSimpleMessage Is Nothing Then
                OnSimpleMessage.Invoke("ロールバックしました。")
            End If
        End If

        ' 9 tells ExecuteSQLs not to send the statement. OnTransaction lets the caller refresh its
        ' transaction state.
        If lngRet = 9 Then
            If Not OnTransaction Is Nothing Then
                OnTransaction.Invoke()
            End If
        End If
        Return lngRet

    End Function

#End Region

#Region " 単純なSQL文にする"

    Private Function GetSimpleSQL(ByVal i_strSQL As String) As String
        Dim sstr As String = DeleteComment(i_strSQL)
        Dim strRet As String = sstr.Replace(vbCrLf, "").Replace(vbLf, "").Replace(vbTab, "") _
            .Replace(" ", "").Replace(";", "").Replace("/", "").ToLower
        Return strRet
    End Function
#End Region

#Region "  トランザクション開始"

    Public Sub StartTransaction()
        ' Each step runs only when its object is missing, so repeated calls neither reconnect nor
        ' nest transactions.
        If m_objConn Is Nothing Then
            'ＤＢコネクション確立
            m_objConn = m_objDB.connectDB(User, Password, Schema, DBTypes)
        End If
        If m_objTran Is Nothing Then
            'トランザクション開始
            m_objTran = m_objConn.BeginTransaction()
        End If

    End Sub

#End Region

#Region "   コミットうごかす"
    Public Sub Commit()
        If Not m_objTran Is Nothing Then
            m_objTran.Commit()
        End If
        ' A new transaction is begun even when none existed, so later commands always have one to
        ' bind to.
        m_objTran = m_objConn.BeginTransaction

    End Sub
#End Region

#Region "  ロールバック動かす"
    Public Sub Rollback()
        If Not m_objTran Is Nothing Then
            m_objTran.Rollback()
        End If
        ' Like Commit, this always leaves a newly begun transaction behind.
        m_objTran = m_objConn.BeginTransaction

    End Sub
#End Region

#Region "  dmbs_outputを有効にする"
    Public Sub StartMessage()

        ' Only for DBTypes 1. It enables the session's DBMS_OUTPUT buffer so that lines written by
        ' the next statement can be read back.
        If DBTypes = 1 Then
            Dim strSQL As String = "BEGIN DBMS_OUTPUT.ENABLE(); END;"

            Dim objCmd As DbCommand = m_objDB.createDBCommand(strSQL, m_objConn)
            objCmd.Transaction = m_objTran
            objCmd.ExecuteNonQuery()

        End If

    End Sub
#End Region

#Region " dmbs_outputをとる"
    ''' <summary>
    ''' For DBTypes 1, DBMS_OUTPUT.GET_LINE is called repeatedly on one command. Each call with
    ''' status 0 adds its line and a CRLF, and the first non-zero status ends the loop. Other types,
    ''' or no lines, return an empty string.
    ''' </summary>
    Public Function GetMessageStored() As String
        Dim strReturn As String = ""

        If DBTypes = 1 Then
            Dim strSQL As String
            Dim objCmd As DbCommand = Nothing
            strSQL = "DBMS_OUTPUT.GET_LINE"

            objCmd = m_objDB.createDBCommand(strSQL, m_objConn)
            objCmd.Transaction = m_objTran
            objCmd.CommandType = CommandType.StoredProcedure


            Dim objPrm_Line As DbParameter = objCmd.CreateParameter
            objPrm_Line.DbType = DbType.String
            objPrm_Line.ParameterName = "line"
            objPrm_Line.Direction = ParameterDirection.Output
            ' Reserves room for a line of up to 32767 characters.
            objPrm_Line.Size = 32767
            objCmd.Parameters.Add(objPrm_Line)

            Dim objPrm_Status As DbParameter = objCmd.CreateParameter
            objPrm_Status.DbType = DbType.Int32
            objPrm_Status.ParameterName = "status"
            objPrm_Status.Direction = ParameterDirection.Output
            objCmd.Parameters.Add(objPrm_Status)


            objCmd.ExecuteNonQuery()
            Dim strMessage As String = ""
            While objPrm_Status.Value = 0
                strMessage = strMessage & objPrm_Line.Value.ToString & vbCrLf
                objCmd.ExecuteNonQuery()
            End While
            If strMessage <> "" Then
                strReturn = strMessage

            End If
        End If
        Return strReturn

    End Function
#End Region

#Region "  IDisposable Support"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Also called on the worker thread by ExecuteSQL when CloseFlg is set.
        Dispose(True)
    End Sub

    Protected _disposed = False
    ''' <summary>
    ''' Rolls back the open transaction and closes the connection only on the first call. _disposed
    ''' is set even when disposing is False, so later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not _disposed Then
            If disposing Then
                If Not m_objTran Is Nothing Then
                    m_objTran.Rollback()
                End If
                m_objDB.closeDB(m_objConn)
            End If
        End If
        _disposed = True
    End Sub
#End Region

#Region "callBack"
    ''' <summary>
    ''' Every callback is raised on the worker thread started by an Execute function, not on the
    ''' caller's thread. ExecuteSQLOnly and ExecuteSQLs read the Cancel argument after the call and
    ''' stop when it is True.
    ''' </summary>
    Public OnSQLExecute As OnSQLExecuteT = Nothing
    Public OnSQLException As OnSQLExceptionT = Nothing
    Public OnSimpleMessage As OnSQLExceptionT = Nothing
    ''' <summary>
    ''' OnStart and OnEnd bracket each run. OnEnd is raised from a Finally block, so it follows even
    ''' a failed or cancelled run.
    ''' </summary>
    Public OnStart As OnSQLEndT = Nothing
    Public OnEnd As OnSQLEndT = Nothing
    ''' <summary>
    ''' Raised after a commit or rollback statement from ExecuteSQLs has been applied and a new
    ''' transaction begun.
    ''' </summary>
    Public OnTransaction As OnSQLEndT = Nothing


#End Region


End Class
