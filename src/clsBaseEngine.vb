Imports System.Data.Common

''' <summary>
''' Base engine for one database connection. It opens the connection through clsDB and fills
''' SortedList candidate lists. Some lists are fixed in code; others come from catalog queries that
''' overriding classes supply through the get...SQL functions. Every query method runs through the
''' shared SqlCmd field and sets it back to Nothing in its Finally block.
''' </summary>
Public Class clsBaseEngine
    Protected NowDBData As clsDbData = Nothing
    Protected Conn As DbConnection = Nothing
    ''' <summary>
    ''' Holds the command of the most recent query. getDBReader and getParameter overwrite it, so
    ''' only one command is tracked per engine at a time.
    ''' </summary>
    Protected SqlCmd As DbCommand = Nothing
    Protected NowDB As clsDB = Nothing

    ''' <summary>
    ''' Leaves NowDB and Conn as Nothing, so IsReady returns False and a query method would meet a
    ''' Nothing NowDB unless a derived class sets these fields.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByRef i_objDBData As clsDbData)
        NowDB = New clsDB
        NowDBData = i_objDBData
        ' The connection comes from clsDB, built from the four values of the clsDbData; whatever
        ' connectDB returns is what IsReady later tests.
        Conn = NowDB.connectDB(NowDBData.UserID, NowDBData.Password, NowDBData.Schema, NowDBData.DBType)
    End Sub


    Public Function IsReady() As Boolean
        ' True only while Conn holds an object; Close sets Conn to Nothing, so this is False
        ' afterwards.
        IsReady = Not Conn Is Nothing
    End Function

    Protected Function getDBReader(ByRef i_strSQL As String) As DbDataReader
        '原則として呼び先で、finallyで以下を必ず行う。
        'If drReader IsNot Nothing Then drReader.Close()
        'drReader = Nothing
        'SqlCmd = Nothing
        SqlCmd = NowDB.createDBCommand(i_strSQL, Conn)
        getDBReader = SqlCmd.ExecuteReader()

    End Function

    '片候補の内容を取得
    Public Overridable Sub getKata(ByRef i_slKata As SortedList)
        ' Adds fixed type candidates without clearing the list first; SortedList.Add throws
        ' ArgumentException on a key already present, so a second call on the same list fails.
        Dim objkData As clsKouhoData

        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "char(指定なし)"
        objkData.Data = "CHAR "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(objkData.Key, objkData)

        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "char(指定あり)"
        objkData.Data = "CHAR(バイト数) "
        ' 6 covers the four-character placeholder, the closing parenthesis and the trailing space,
        ' so counting 6 back from the end of Data lands just before the placeholder.
        objkData.BackCursorNum = 6
        objkData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(objkData.Key, objkData)

        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "nchar(指定なし)"
        objkData.Data = "NCHAR "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(objkData.Key, objkData)
        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "nchar(指定あり)"
        objkData.Data = "NCHAR(文字数) "
        ' 5 is the three-character placeholder plus the parenthesis and the space.
        objkData.BackCursorNum = 5
        objkData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(objkData.Key, objkData)


        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "varchar(指定なし)"
        objkData.Data = "VARCHAR "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(objkData.Key, objkData)

        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "varchar(指定あり)"
        objkData.Data = "VARCHAR(バイト数) "
        objkData.BackCursorNum = 6
        objkData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(objkData.Key, objkData)

        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "date"
        objkData.Data = "DATE "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(objkData.Key, objkData)
    End Sub

    '片候補の内容を取得
    Public Overridable Sub getMeirei(ByRef i_slMeirei As SortedList, ByRef i_slMeireiColumn As SortedList)
        ' Like getKata, this never clears either list, so repeating a key through a second call
        ' makes Add throw.
        Dim objkData As clsKouhoData
        '候補名　データ　その後の移動バックカーソル　
        objkData = New clsKouhoData
        objkData.Key = "select"
        objkData.Data = "select " + vbCrLf + vbTab + "*" + vbTab + vbCrLf + "from "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_COMMAND
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "select count(*)"
        objkData.Data = "select count(*) " + vbCrLf + "from "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_COMMAND
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "insert"
        objkData.Data = "insert into "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_COMMAND
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "update"
        objkData.Data = "update " + vbCrLf + "set "
        ' Data is 12 characters if vbCrLf counts as one, and 12 − 5 = 7 lands just after "update
        ' ", before the line break.
        objkData.BackCursorNum = 5
        objkData.Type = enumKouhoType.K_TYPE_COMMAND
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "delete"
        objkData.Data = "delete from "
        objkData.BackCursorNum = 0
        objkData.Type = enumKouhoType.K_TYPE_COMMAND
        i_slMeirei.Add(objkData.Key, objkData)

        ' From here on Type is not assigned, so these entries keep whatever Type clsKouhoData
        ' starts with.
        objkData = New clsKouhoData
        objkData.Key = "from"
        objkData.Data = "from "
        objkData.BackCursorNum = 0
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "where"
        objkData.Data = "where "
        objkData.BackCursorNum = 0
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "order"
        objkData.Data = "order by "
        objkData.BackCursorNum = 0
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "group"
        objkData.Data = "group by "
        objkData.BackCursorNum = 0
        i_slMeirei.Add(objkData.Key, objkData)

        objkData = New clsKouhoData
        objkData.Key = "count"
        objkData.Data = "count(*) "
        objkData.BackCursorNum = 0
        i_slMeirei.Add(objkData.Key, objkData)


        objkData = New clsKouhoData
        objkData.Key = "case when ? = ?"
        objkData.Data = "case when " + " = " + " then " + vbCrLf + vbTab + "else" + " end"
        ' With vbCrLf counted as one character, Data is 29 characters, and 29 − 19 = 10 lands just
        ' after "case when ", where the first operand goes.
        objkData.BackCursorNum = 19
        i_slMeirei.Add(objkData.Key, objkData)
        ' The same object goes into both lists, so a change made through one list is seen through
        ' the other.
        i_slMeireiColumn.Add(objkData.Key, objkData)


        objkData = New clsKouhoData
        objkData.Key = "case ? when ?"
        objkData.Data = "case " + " when " + " then " + vbCrLf + vbTab + "else" + " end"
        ' Counted the same way, Data is 27 characters, and 27 − 22 = 5 lands just after "case ".
        objkData.BackCursorNum = 22
        i_slMeirei.Add(objkData.Key, objkData)
        i_slMeireiColumn.Add(objkData.Key, objkData)


        objkData = New clsKouhoData
        objkData.Key = "now(日まで)"
        ' The eight-digit date is fixed when getMeirei runs, not when the candidate is used, so a
        ' list built the day before keeps the earlier date.
        objkData.Data = Now.ToString("yyyyMMdd")
        objkData.BackCursorNum = 0
        i_slMeirei.Add(objkData.Key, objkData)
        i_slMeireiColumn.Add(objkData.Key, objkData)
    End Sub


    Protected Overridable Function getTableSQL() As String
        ' Empty in the base class. getTable reads column 0 of the override's result as the table
        ' name and column 1 as its second name.
        getTableSQL = ""
    End Function
    '片候補の内容を取得
    Public Overridable Sub getTable(ByRef i_slTable As SortedList)
        Dim drTable As DbDataReader = Nothing
        Try
            Dim strTableName As String
            Dim strTableJName As String

            Dim objkData As clsKouhoData
            Dim strSql As String

            strSql = getTableSQL()
            ' The query runs before Clear, so if it fails the list keeps its previous contents.
            drTable = getDBReader(strSql)
            i_slTable.Clear()
            Do Until drTable.Read() = False
                strTableName = NowDB.ConvertValue(drTable(0).ToString())
                strTableJName = NowDB.ConvertValue(drTable(1).ToString())
                objkData = New clsKouhoData
                objkData.Type = enumKouhoType.K_TYPE_TABLE
                objkData.Key = strTableName
                ' Only the displayed Key carries the second name in 【】; the list key below stays
                ' the bare table name.
                If strTableJName <> "" Then
                    objkData.Key = strTableName + "   【" + strTableJName + "】"
                    objkData.AddJData(strTableJName)
                End If
                objkData.Data = strTableName + " "
                objkData.BackCursorNum = 0

                ' A later row with the same name replaces the earlier entry instead of throwing.
                ' It also replaces a reverse entry that an earlier row stored under that same
                ' text.
                If i_slTable.ContainsKey(strTableName) Then
                    i_slTable.Item(strTableName) = objkData
                Else
                    i_slTable.Add(strTableName, objkData)
                End If

                If strTableJName <> "" Then
                    ' Equal names would collide with the entry just stored, so no reverse entry is
                    ' made. An existing key is never overwritten by a reverse entry.
                    If strTableName <> strTableJName Then
                        If Not i_slTable.ContainsKey(strTableJName) Then
                            objkData = New clsKouhoData
                            objkData.Type = enumKouhoType.K_TYPE_TABLE
                            objkData.Key = strTableJName + "   【" + strTableName + "】"
                            ' The reverse entry still inserts the table name. For example, table
                            ' EMP with second name 社員 gets keys "EMP" and "社員", and both insert
                            ' "EMP ".
                            objkData.Data = strTableName + " "

                            objkData.AddJData(strTableJName)
                            objkData.BackCursorNum = 0

                            i_slTable.Add(strTableJName, objkData)
                        End If
                    End If
                End If

            Loop
        Catch exp As Exception
            Throw exp

        Finally
            ' Runs on success and on failure alike, closing the reader and dropping the command as
            ' getDBReader's contract requires.
            If drTable IsNot Nothing Then drTable.Close()
            drTable = Nothing
            SqlCmd = Nothing
        End Try
    End Sub

    Protected Overridable Function getStoredSQL() As String
        getStoredSQL = ""
    End Function
    '片候補の内容を取得
    Public Overridable Sub getStored(ByRef i_slStored As SortedList)
        Dim drTable As DbDataReader = Nothing
        Try
            Dim strStoredName As String
            Dim objkData As clsKouhoData
            Dim strSql As String

            strSql = getStoredSQL()
            ' The query runs before Clear, so a failed query leaves the old list untouched.
            drTable = getDBReader(strSql)

            i_slStored.Clear()
            Do Until drTable.Read() = False
                strStoredName = NowDB.ConvertValue(drTable(0).ToString())

                objkData = New clsKouhoData
                objkData.Type = enumKouhoType.K_TYPE_STORED
                objkData.Key = strStoredName
                objkData.Data = strStoredName
                objkData.BackCursorNum = 0
                ' Uses Add rather than the overwrite in getTable, so two rows with the same name
                ' raise an exception, leaving the list partly filled.
                i_slStored.Add(objkData.Key, objkData)
            Loop
        Catch exp As Exception
            Throw exp
        Finally
            If drTable IsNot Nothing Then drTable.Close()
            drTable = Nothing
            SqlCmd = Nothing
        End Try
    End Sub

    Protected Overridable Function getColumnSQL() As String
        getColumnSQL = ""
    End Function
    '片候補の内容を取得
    Public Overridable Sub getColumn(ByRef i_slColumn As SortedList, ByRef i_strMessage As String)
        Dim drTable As DbDataReader = Nothing
        Try
            Dim objkData As clsKouhoData
            Dim strColumnName As String
            Dim strTableName As String
            Dim strBigList As ArrayList
            Dim strSql As String

            ' The override's result must provide columns B_TABLE_NAME, B_COLUMN_NAME,
            ' COLUMN_JNAME, B_DATA_TYPE and C_KEY, read by name below.
            strSql = getColumnSQL()
            drTable = getDBReader(strSql)

            ' Each value here is an ArrayList of column entries keyed by table name, not a single
            ' clsKouhoData as in the other lists.
            i_slColumn.Clear()
            Dim cnt As Integer = 0
            Do Until drTable.Read() = False
                strTableName = NowDB.ConvertValue(drTable("B_TABLE_NAME").ToString())
                ' Rows need not arrive sorted by table: a table seen again appends to its existing
                ' ArrayList.
                If Not i_slColumn.ContainsKey(strTableName) Then
                    strBigList = New ArrayList
                    i_slColumn.Add(strTableName, strBigList)
                Else
                    strBigList = i_slColumn.Item(strTableName)
                End If

                strColumnName = NowDB.ConvertValue(drTable("B_COLUMN_NAME").ToString())
                ' Quoted by clsCommon.AddQuoteString, so a name such as 1COL is stored as "1COL"
                ' and inserts as valid SQL.
                strColumnName = clsCommon.AddQuoteString(strColumnName)

                objkData = New clsKouhoData
                objkData.Type = enumKouhoType.K_TYPE_COLUMN
                ' Key holds the owning table's name; the column name is in Data.
                objkData.Key = strTableName
                objkData.Data = strColumnName

                objkData.AddJData(NowDB.ConvertValue(drTable("COLUMN_JNAME").ToString()))
                objkData.BackCursorNum = 0

                ' ToUpper is applied before ConvertValue. A type not listed leaves DataType at its
                ' starting value.
                Select Case NowDB.ConvertValue(drTable("B_DATA_TYPE").ToString().ToUpper())
                    Case "NVARCHAR2", "NVARCHAR"
                        objkData.DataType = clsKouhoData.enumDataType.eNVarChar
                    Case "VARCHAR2", "VARCHAR"
                        objkData.DataType = clsKouhoData.enumDataType.eVarChar
                    Case "CHAR"
                        objkData.DataType = clsKouhoData.enumDataType.eChar
                    Case "NUMBER", "SMALLINT", "INT", "FLOAT", "MONEY"
                        objkData.DataType = clsKouhoData.enumDataType.eNum
                    Case "DATE", "DATETIME", "TIMESTAMP", _
                         "SMALLDATETIME"
                        objkData.DataType = clsKouhoData.enumDataType.eDate
                End Select
                If NowDB.ConvertValue(drTable("C_KEY").ToString()) = "P" Then
                    objkData.KeyFlg = True
                End If
                strBigList.Add(objkData)

                cnt += 1
                ' Reports a running count through the ByRef argument; after three rows it reads
                ' カラム名データの取得中(3件取得済み).
                i_strMessage = "カラム名データの取得中(" & cnt & "件取得済み)"
            Loop
        Catch exp As Exception
            Throw exp
        Finally
            If drTable IsNot Nothing Then drTable.Close()
            drTable = Nothing
            SqlCmd = Nothing
        End Try
    End Sub

    Protected Overridable Function getFunctionSQL() As String
        getFunctionSQL = ""
    End Function
    '片候補の内容を取得
    Public Overridable Sub getFunction(ByRef i_slFunction As SortedList)
        Dim drTable As DbDataReader = Nothing
        Try
            Dim objkData As clsKouhoData
            Dim strFunctionName As String
            Dim strPackageName As String
            Dim strBigList As ArrayList
            Dim strSql As String

            strSql = getFunctionSQL()
            drTable = getDBReader(strSql)

            i_slFunction.Clear()
            Do Until drTable.Read() = False
                ' Procedures are grouped by OBJECT_NAME into one ArrayList per name, as getColumn
                ' groups columns by table.
                strPackageName = NowDB.ConvertValue(drTable("OBJECT_NAME").ToString())
                If Not i_slFunction.ContainsKey(strPackageName) Then
                    strBigList = New ArrayList
                    i_slFunction.Add(strPackageName, strBigList)
                Else
                    strBigList = i_slFunction.Item(strPackageName)
                End If

                strFunctionName = NowDB.ConvertValue(drTable("PROCEDURE_NAME").ToString())

                objkData = New clsKouhoData
                objkData.Type = enumKouhoType.K_TYPE_FUNCTION
                objkData.Key = strFunctionName
                ' Appends "()" so choosing the candidate inserts a call form, for example FOO().
                objkData.Data = strFunctionName + "()"

                objkData.AddJData(strFunctionName)
                objkData.BackCursorNum = 0
                strBigList.Add(objkData)
            Loop
        Catch exp As Exception
            Throw exp
        Finally
            If drTable IsNot Nothing Then drTable.Close()
            drTable = Nothing
            SqlCmd = Nothing
        End Try
    End Sub

    Protected Overridable Function getParameterSQL() As String
        getParameterSQL = ""
    End Function
    'ストアドのパラメーターを取得
    Public Overridable Sub getParameter(ByRef i_objMethod As clsSPMethod)
        Dim drTable As DbDataReader = Nothing
        Try
            Dim objParam As clsSPParam

            ' The query from getParameterSQL runs with two string parameters: NAME from the
            ' method's Name and PACKAGE from its ShikibetsuName.
            SqlCmd = NowDB.createDBCommand(getParameterSQL(), Conn)
            Dim objName As DbParameter = SqlCmd.CreateParameter
            objName.DbType = DbType.String
            objName.ParameterName = "NAME"
            objName.Value = i_objMethod.Name
            SqlCmd.Parameters.Add(objName)
            Dim objPackage As DbParameter = SqlCmd.CreateParameter
            objPackage.DbType = DbType.String
            objPackage.ParameterName = "PACKAGE"
            objPackage.Value = i_objMethod.ShikibetsuName
            SqlCmd.Parameters.Add(objPackage)
            drTable = SqlCmd.ExecuteReader()

            ' A fresh list replaces ParamList only after ExecuteReader succeeds. Rows are then
            ' appended in reader order.
            i_objMethod.ParamList = New List(Of clsSPParam)
            Do Until drTable.Read() = False
                objParam = New clsSPParam
                objParam.Name = NowDB.ConvertValue(drTable("ARGUMENT_NAME").ToString())
                ' Type is the ParameterDirection: 1 in, 2 out, 3 in out
                Select Case NowDB.ConvertValue(drTable("IN_OUT").ToString())
                    ' Any other IN_OUT value, such as IN, leaves Type as clsSPParam set it.
                    Case "OUT"
                        objParam.Type = ParameterDirection.Output
                    Case "IN/OUT"
                        objParam.Type = ParameterDirection.InputOutput
                End Select
                i_objMethod.ParamList.Add(objParam)
            Loop
        Catch exp As Exception
            Throw exp
        Finally
            If drTable IsNot Nothing Then drTable.Close()
            drTable = Nothing
            SqlCmd = Nothing
        End Try
    End Sub

    '固有汎用命令の内容を取得
    Public Overridable Sub getMeireiS(ByRef i_slMeireiS As SortedList)
        ' The base only empties the list; overriding classes can add their own entries.
        i_slMeireiS.Clear()
    End Sub

    Public Sub Close()
        ' The guard makes a second Close, or Close on an engine built with the parameterless
        ' constructor, skip closeDB. The fields are cleared either way.
        If NowDB IsNot Nothing Then
            NowDB.closeDB(Conn)
        End If
        NowDB = Nothing
        Conn = Nothing
        NowDBData = Nothing
    End Sub
End Class
