''' <summary>
''' Stand-in (stubs/): the catalog the program reads, as TEMP views computed from the SQLite schema
''' of each connection (Oracle: user_tab_comments, ALL_COL_COMMENTS, ALL_TAB_COLUMNS,
''' user_constraints, user_cons_columns, USER_OBJECTS, USER_PROCEDURES, user_errors; SQL Server:
''' sysobjects, syscolumns, sysindexes, sysindexkeys, systypes). Comments and the source of stored
''' programs are kept in the stub_ tables of the database file. Nothing is compiled, so user_errors
''' is always empty.
''' </summary>
Public Class StubCatalog

    Private Const USER_TABLES As String = " m.type IN ('table', 'view') AND m.name NOT LIKE 'sqlite\_%' ESCAPE '\' AND m.name NOT LIKE 'stub\_%' ESCAPE '\' "

    Private Shared ReadOnly TABLES() As String = {
        "CREATE TABLE stub_comments (table_name TEXT COLLATE NOCASE, column_name TEXT COLLATE NOCASE, comments TEXT, PRIMARY KEY (table_name, column_name))",
        "CREATE TABLE stub_objects (name TEXT COLLATE NOCASE, type TEXT, source TEXT, PRIMARY KEY (name, type))",
        "CREATE TABLE stub_members (package_name TEXT COLLATE NOCASE, procedure_name TEXT COLLATE NOCASE, position INTEGER, argument_name TEXT, data_type TEXT, in_out TEXT)"}

    ''' <summary>
    ''' Unlike Oracle, user_constraints and user_cons_columns hold only primary keys, each named PK_
    ''' and the table name, while Oracle also lists foreign key, unique and check constraints under
    ''' their own names; syscolumns and systypes give the lowercased type name as xtype and
    ''' xusertype, where SQL Server holds numeric type ids.
    ''' </summary>
    Private Shared ReadOnly VIEWS() As String = {
        "CREATE TEMP TABLE stub_session (user_id TEXT)",
        "CREATE TEMP VIEW stub_cols AS SELECT m.rowid AS TABLE_ID, m.name AS TABLE_NAME, p.name AS COLUMN_NAME, p.cid + 1 AS COLUMN_ID, upper(trim(substr(p.type, 1, instr(p.type || '(', '(') - 1))) AS DATA_TYPE, p.pk AS PK FROM main.sqlite_master m, pragma_table_info(m.name) p WHERE" & USER_TABLES,
        "CREATE TEMP VIEW user_tab_comments AS SELECT m.name AS TABLE_NAME, CASE m.type WHEN 'view' THEN 'VIEW' ELSE 'TABLE' END AS TABLE_TYPE, c.comments AS COMMENTS FROM main.sqlite_master m LEFT JOIN main.stub_comments c ON c.table_name = m.name AND c.column_name = '' WHERE" & USER_TABLES,
        "CREATE TEMP VIEW ALL_COL_COMMENTS AS SELECT s.user_id AS OWNER, k.TABLE_NAME, k.COLUMN_NAME, c.comments AS COMMENTS FROM stub_cols k JOIN stub_session s LEFT JOIN main.stub_comments c ON c.table_name = k.TABLE_NAME AND c.column_name = k.COLUMN_NAME",
        "CREATE TEMP VIEW ALL_TAB_COLUMNS AS SELECT s.user_id AS OWNER, k.TABLE_NAME, k.COLUMN_NAME, k.DATA_TYPE, k.COLUMN_ID FROM stub_cols k JOIN stub_session s",
        "CREATE TEMP VIEW user_constraints AS SELECT DISTINCT 'PK_' || TABLE_NAME AS CONSTRAINT_NAME, TABLE_NAME, 'P' AS CONSTRAINT_TYPE FROM stub_cols WHERE PK > 0",
        "CREATE TEMP VIEW user_cons_columns AS SELECT 'PK_' || TABLE_NAME AS CONSTRAINT_NAME, TABLE_NAME, COLUMN_NAME, PK AS POSITION FROM stub_cols WHERE PK > 0",
        "CREATE TEMP VIEW USER_OBJECTS AS SELECT m.name AS OBJECT_NAME, CASE m.type WHEN 'view' THEN 'VIEW' ELSE 'TABLE' END AS OBJECT_TYPE FROM main.sqlite_master m WHERE" & USER_TABLES & "UNION ALL SELECT name, type FROM main.stub_objects",
        "CREATE TEMP VIEW USER_PROCEDURES AS SELECT name AS OBJECT_NAME, NULL AS PROCEDURE_NAME, type AS OBJECT_TYPE FROM main.stub_objects WHERE type IN ('PROCEDURE', 'FUNCTION', 'PACKAGE') UNION SELECT package_name, procedure_name, 'PACKAGE' FROM main.stub_members WHERE package_name IS NOT NULL",
        "CREATE TEMP VIEW USER_ARGUMENTS AS SELECT procedure_name AS OBJECT_NAME, package_name AS PACKAGE_NAME, argument_name AS ARGUMENT_NAME, position AS POSITION, data_type AS DATA_TYPE, in_out AS IN_OUT FROM main.stub_members WHERE position > 0",
        "CREATE TEMP VIEW user_errors AS SELECT NULL AS NAME, NULL AS TYPE, 0 AS SEQUENCE, 0 AS LINE, 0 AS POSITION, NULL AS TEXT WHERE 0",
        "CREATE TEMP VIEW sysobjects AS SELECT m.rowid AS id, m.name AS name, CASE m.type WHEN 'view' THEN 'V' ELSE 'U' END AS xtype, CASE m.type WHEN 'view' THEN 'V' ELSE 'U' END AS type, 1 AS status, 0 AS parent_obj FROM main.sqlite_master m WHERE" & USER_TABLES &
            "UNION ALL SELECT DISTINCT TABLE_ID + 1000000, 'PK_' || TABLE_NAME, 'PK', 'PK', 1, TABLE_ID FROM stub_cols WHERE PK > 0 " &
            "UNION ALL SELECT rowid + 2000000, name, 'P', 'P', 1, 0 FROM main.stub_objects WHERE type = 'PROCEDURE'",
        "CREATE TEMP VIEW syscolumns AS SELECT TABLE_ID AS id, COLUMN_NAME AS name, COLUMN_ID AS colid, COLUMN_ID AS colorder, lower(DATA_TYPE) AS xtype, lower(DATA_TYPE) AS xusertype, 0 AS isoutparam FROM stub_cols " &
            "UNION ALL SELECT o.rowid + 2000000, a.argument_name, a.position, a.position, lower(a.data_type), lower(a.data_type), a.in_out <> 'IN' FROM main.stub_objects o JOIN main.stub_members a ON a.package_name IS NULL AND a.procedure_name = o.name AND a.position > 0 WHERE o.type = 'PROCEDURE'",
        "CREATE TEMP VIEW sysindexes AS SELECT DISTINCT TABLE_ID AS id, 1 AS indid, 'PK_' || TABLE_NAME AS name FROM stub_cols WHERE PK > 0",
        "CREATE TEMP VIEW sysindexkeys AS SELECT TABLE_ID AS id, 1 AS indid, COLUMN_ID AS colid, PK AS keyno FROM stub_cols WHERE PK > 0",
        "CREATE TEMP VIEW systypes AS SELECT DISTINCT lower(DATA_TYPE) AS name, lower(DATA_TYPE) AS xtype, lower(DATA_TYPE) AS xusertype FROM stub_cols"}

    ''' <summary>
    ''' Makes the stub_ tables that are missing, then the session's catalog views.
    ''' </summary>
    Public Shared Sub Prepare(ByVal i_objConn As StubConnection)
        For Each strSQL As String In TABLES
            Dim strName As String = strSQL.Split(" "c)(2)
            Using objCmd As SqliteCommand = i_objConn.Inner.CreateCommand
                objCmd.CommandText = "SELECT count(*) FROM sqlite_master WHERE name = @p0"
                objCmd.Parameters.Add(New SqliteParameter("@p0", strName))
                If Convert.ToInt32(objCmd.ExecuteScalar) = 0 Then i_objConn.Execute(strSQL)
            End Using
        Next
        For Each strSQL As String In VIEWS
            i_objConn.Execute(strSQL)
        Next
        i_objConn.Execute("INSERT INTO stub_session (user_id) VALUES (@p0)", i_objConn.UserID)
    End Sub

    ''' <summary>
    ''' COMMENT ON TABLE t IS '...' or COMMENT ON COLUMN t.c IS '...'; False for any other SQL.
    ''' </summary>
    Public Shared Function KeepComment(ByVal i_objConn As StubConnection, ByVal i_strSQL As String) As Boolean
        Dim m As Match = Regex.Match(i_strSQL, "^\s*COMMENT\s+ON\s+(TABLE|COLUMN)\s+""?([\w$#]+)""?(?:\.""?([\w$#]+)""?)?\s+IS\s+'((?:[^']|'')*)'\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Return False
        i_objConn.Execute("INSERT OR REPLACE INTO stub_comments (table_name, column_name, comments) VALUES (@p0, @p1, @p2)",
                          m.Groups(2).Value, m.Groups(3).Value, m.Groups(4).Value.Replace("''", "'"))
        Return True
    End Function

    ''' <summary>
    ''' CREATE [OR REPLACE] PROCEDURE|FUNCTION|PACKAGE [BODY] name: keeps the source and the
    ''' procedures, functions and arguments it declares; False for any other SQL.
    ''' </summary>
    Public Shared Function KeepProgram(ByVal i_objConn As StubConnection, ByVal i_strSQL As String) As Boolean
        Dim m As Match = Regex.Match(i_strSQL, "^\s*CREATE\s+(?:OR\s+REPLACE\s+)?(PROCEDURE|FUNCTION|PACKAGE\s+BODY|PACKAGE)\s+""?([\w$#@]+)""?", RegexOptions.IgnoreCase)
        If Not m.Success Then Return False
        Dim strType As String = Regex.Replace(m.Groups(1).Value.ToUpper, "\s+", " ")
        Dim strName As String = m.Groups(2).Value.ToUpper
        Dim strPackage As Object = If(strType.StartsWith("PACKAGE"), strName, DBNull.Value)
        i_objConn.Execute("INSERT OR REPLACE INTO stub_objects (name, type, source) VALUES (@p0, @p1, @p2)", strName, strType, i_strSQL)

        If strType.StartsWith("PACKAGE") Then
            i_objConn.Execute("DELETE FROM stub_members WHERE package_name = @p0", strName)
        Else
            i_objConn.Execute("DELETE FROM stub_members WHERE package_name IS NULL AND procedure_name = @p0", strName)
        End If
        For Each objMember As Match In Regex.Matches(i_strSQL, "\b(?:PROCEDURE|FUNCTION)\s+""?([\w$#@]+)""?\s*(?:\(([^()]*)\))?", RegexOptions.IgnoreCase)
            Dim strMember As String = objMember.Groups(1).Value.ToUpper
            i_objConn.Execute("DELETE FROM stub_members WHERE package_name IS @p0 AND procedure_name = @p1", strPackage, strMember)
            i_objConn.Execute("INSERT INTO stub_members (package_name, procedure_name, position) VALUES (@p0, @p1, 0)", strPackage, strMember)
            Dim intPos As Integer = 0
            For Each strArg As String In objMember.Groups(2).Value.Split(","c)
                ' name [IN] [OUT] type, or SQL Server's @name type [OUTPUT]
                Dim aryWord() As String = strArg.Trim.Split(New Char() {" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If aryWord.Length < 2 Then Continue For
                Dim strInOut As String = ""
                Dim intWord As Integer = 1
                Do While intWord < aryWord.Length - 1 AndAlso (aryWord(intWord).ToUpper = "IN" OrElse aryWord(intWord).ToUpper = "OUT")
                    strInOut &= If(strInOut = "", "", "/") & aryWord(intWord).ToUpper
                    intWord += 1
                Loop
                If aryWord(aryWord.Length - 1).ToUpper = "OUTPUT" Then strInOut = "OUT"
                intPos += 1
                i_objConn.Execute("INSERT INTO stub_members (package_name, procedure_name, position, argument_name, data_type, in_out) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                                  strPackage, strMember, intPos, aryWord(0).ToUpper, aryWord(intWord).Split("("c)(0).ToUpper, If(strInOut = "", "IN", strInOut))
            Next
            If strPackage Is DBNull.Value Then Exit For
        Next
        Return True
    End Function
End Class

''' <summary>
''' Stand-in (stubs/): Oracle's NVL.
''' </summary>
<SqliteFunction(Name:="NVL", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class StubNvl
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return If(args(0) Is Nothing OrElse args(0) Is DBNull.Value, args(1), args(0))
    End Function
End Class

''' <summary>
''' Stand-in (stubs/): Oracle's LENGTHB, the length in bytes (UTF-8).
''' </summary>
<SqliteFunction(Name:="LENGTHB", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class StubLengthB
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return DBNull.Value
        ' Counts UTF-8 bytes whatever the text's origin, whereas Oracle counts bytes in the
        ' database character set.
        Return Text.Encoding.UTF8.GetByteCount(Convert.ToString(args(0)))
    End Function
End Class

''' <summary>
''' Stand-in (stubs/): Oracle's TO_DATE(text, format). The numbers of the text are read in the
''' order the format names YYYY, MM, DD, HH24, MI and SS; missing time parts are 0. The result is
''' SQLite's date text "yyyy-MM-dd HH:mm:ss".
''' </summary>
<SqliteFunction(Name:="TO_DATE", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class StubToDate
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If args(0) Is Nothing OrElse args(0) Is DBNull.Value Then Return DBNull.Value
        ' Only these format elements are recognised; Oracle also accepts others such as MON, YY
        ' and RR.
        Dim aryParts As MatchCollection = Regex.Matches(Convert.ToString(args(1)).ToUpper, "YYYY|MM|DD|HH24|HH|MI|SS")
        Dim aryNums As MatchCollection = Regex.Matches(Convert.ToString(args(0)), "\d+")
        ' A format without YYYY or MM gives year 1 or January here, whereas Oracle takes the
        ' current year and month.
        Dim htValue As New Dictionary(Of String, Integer) From {{"YYYY", 1}, {"MM", 1}, {"DD", 1}, {"HH", 0}, {"MI", 0}, {"SS", 0}}
        Try
            If aryNums.Count = 0 OrElse aryNums.Count > aryParts.Count Then Throw New FormatException
            For i As Integer = 0 To aryNums.Count - 1
                ' HH is read as the 24-hour field and no AM or PM marker is read, unlike Oracle,
                ' where HH is the 12-hour hour.
                htValue(aryParts(i).Value.Replace("24", "")) = CInt(aryNums(i).Value)
            Next
            Return New DateTime(htValue("YYYY"), htValue("MM"), htValue("DD"), htValue("HH"), htValue("MI"), htValue("SS")).ToString("yyyy-MM-dd HH:mm:ss")
        Catch ex As Exception
            Throw New FormatException("TO_DATE: 日付が書式 " & Convert.ToString(args(1)) & " に合いません: " & Convert.ToString(args(0)))
        End Try
    End Function
End Class
