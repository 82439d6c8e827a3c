''' <summary>
''' Adds Oracle-specific completion candidates and data-dictionary queries to clsBaseEngine.
''' getKata, getMeirei and getMeireiS each call the base method first and then add clsKouhoData
''' entries to the caller's SortedList objects, keyed by Key. The SQL overrides only return query
''' text, for tables, package bodies, columns, package subprograms and parameters. getColumnSQL is
''' the only one built from state, the user ID in NowDBData, and getParameterSQL expects :name and
''' :package to be bound.
''' </summary>
Public Class clsOracleEngine
    Inherits clsBaseEngine

    Public Sub New(ByRef i_objDBData As clsDbData)
        MyBase.New(i_objDBData)
    End Sub

    Public Overrides Sub getKata(ByRef i_slKata As SortedList)

        ' SortedList.Add throws on a key already present, so each Key added below must differ from
        ' those the base call adds; the same holds in getMeirei and getMeireiS.
        MyBase.getKata(i_slKata)

        Dim tmpData As clsKouhoData

        tmpData = New clsKouhoData
        tmpData.Key = "varchar2(指定なし)"
        tmpData.Data = "VARCHAR2 "
        tmpData.BackCursorNum = 0
        ' Every type name in this method is marked K_TYPE_SYSTEM; the forms without a size have
        ' BackCursorNum 0, the end of Data.
        tmpData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "varchar2(指定あり)"
        tmpData.Data = "VARCHAR2(バイト数1～4000) "
        ' Counted back from the end of Data, 12 characters pass the trailing space, ")", "1～4000"
        ' and "バイト数", landing just after "(" where the size goes.
        tmpData.BackCursorNum = 12
        tmpData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "nvarchar2(指定なし)"
        tmpData.Data = "NVARCHAR2 "
        tmpData.BackCursorNum = 0
        tmpData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "nvarchar2(指定あり)"
        tmpData.Data = "NVARCHAR2(文字数) "
        ' 5 back passes the space, ")" and the three characters of 文字数, landing just after "(".
        tmpData.BackCursorNum = 5
        tmpData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "number(指定なし)"
        tmpData.Data = "NUMBER "
        tmpData.BackCursorNum = 0
        tmpData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "number(指定あり)"
        tmpData.Data = "NUMBER(全体桁数, 小数桁数) "
        ' 12 back lands just after the "(" of NUMBER, before the two digit placeholders.
        tmpData.BackCursorNum = 12
        tmpData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "timestamp"
        tmpData.Data = "TIMESTAMP "
        tmpData.BackCursorNum = 0
        tmpData.Type = enumKouhoType.K_TYPE_SYSTEM
        i_slKata.Add(tmpData.Key, tmpData)
    End Sub

    ''' <summary>
    '''命令作成
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub getMeirei(ByRef i_slMeirei As SortedList, ByRef i_slMeireiColumn As SortedList)

        MyBase.getMeirei(i_slMeirei, i_slMeireiColumn)

        Dim tmpData As clsKouhoData

        ' Type is left at its default 0 in every entry of this method, unlike the K_TYPE_SYSTEM
        ' entries of getKata.
        tmpData = New clsKouhoData
        tmpData.Key = "as (create table用)"
        tmpData.Data = "as select * from "
        tmpData.BackCursorNum = 0
        i_slMeirei.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "create table(バックアップ)"
        ' The backup table name is "BK", the date as yyMMdd and "_", read from the clock when this
        ' list is built; the next line reuses it in a table comment statement, and each statement
        ' ends with a "/" line.
        tmpData.Data = "create table BK" & Now.ToString("yyMMdd") & "_ " & vbCrLf & vbTab & " as select * from " & vbCrLf & "/" & vbCrLf
        tmpData.Data = tmpData.Data & vbCrLf & "comment on table BK" & Now.ToString("yyMMdd") & "_ " & vbCrLf & vbTab & "Is ''" & vbCrLf & "/" & vbCrLf
        tmpData.BackCursorNum = 41
        i_slMeirei.Add(tmpData.Key, tmpData)

        'TO_CHAR
        tmpData = New clsKouhoData
        tmpData.Key = "TO_CHAR(YYYYMMDD)"
        tmpData.Data = "TO_CHAR(, 'YYYYMMDD') "
        ' 14 back passes the trailing " 'YYYYMMDD') " part and the comma, landing just after "(".
        tmpData.BackCursorNum = 14
        i_slMeirei.Add(tmpData.Key, tmpData)
        ' The same object goes into both lists, so a change made through one is seen in the other;
        ' only the TO_CHAR and SYSDATE entries reach i_slMeireiColumn.
        i_slMeireiColumn.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "TO_CHAR(YYYYMMDDHH24MISS)"
        tmpData.Data = "TO_CHAR(, 'YYYYMMDDHH24MISS') "
        ' 22 back passes the trailing space, ")", the 16-letter format with its quotes, the space
        ' and the comma, landing just after "(".
        tmpData.BackCursorNum = 22
        i_slMeirei.Add(tmpData.Key, tmpData)
        i_slMeireiColumn.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "SYSDATE"
        tmpData.Data = "SYSDATE"
        tmpData.BackCursorNum = 0
        i_slMeirei.Add(tmpData.Key, tmpData)
        i_slMeireiColumn.Add(tmpData.Key, tmpData)

        'プロシージャ
        tmpData = New clsKouhoData
        tmpData.Key = "create procedure"
        tmpData.Data = "CREATE OR REPLACE PROCEDURE " & vbCrLf & vbTab & "ストアドプロシージャー名(パラメータ IN or OUT or IN OUT データ型名, ・・・) " & vbCrLf
        tmpData.Data = tmpData.Data & "IS " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "-- 変数宣言部 " & vbCrLf
        tmpData.Data = tmpData.Data & "BEGIN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "-- 処理部 " & vbCrLf
        tmpData.Data = tmpData.Data & "EXCEPTION " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "-- 例外処理部 " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "WHEN OTHERS THEN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "NULL; " & vbCrLf
        tmpData.Data = tmpData.Data & "END; " & vbCrLf
        tmpData.BackCursorNum = 138
        i_slMeirei.Add(tmpData.Key, tmpData)

        'ファンクション
        tmpData = New clsKouhoData
        tmpData.Key = "create function"
        tmpData.Data = "CREATE OR REPLACE FUNCTION " & vbCrLf & vbTab & "ストアドファンクション名(パラメータ IN or OUT or IN OUT データ型名, ・・・) " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "RETURN データ型名" & vbCrLf
        tmpData.Data = tmpData.Data & "IS " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "-- 変数宣言部 " & vbCrLf
        tmpData.Data = tmpData.Data & "BEGIN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "-- 処理部 " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "RETURN 変数名;" & vbCrLf
        tmpData.Data = tmpData.Data & "EXCEPTION " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "-- 例外処理部 " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "WHEN OTHERS THEN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "NULL; " & vbCrLf
        tmpData.Data = tmpData.Data & "END; " & vbCrLf
        tmpData.BackCursorNum = 165
        i_slMeirei.Add(tmpData.Key, tmpData)

        'パッケージ
        tmpData = New clsKouhoData
        tmpData.Key = "create package(宣言部)"
        tmpData.Data = "CREATE OR REPLACE PACKAGE " & vbCrLf & vbTab & "パッケージ名 AS " & vbCrLf
        tmpData.Data = tmpData.Data & vbCrLf
        tmpData.Data = tmpData.Data & vbCrLf
        tmpData.Data = tmpData.Data & "END パッケージ名; " & vbCrLf
        tmpData.Data = tmpData.Data & "/ " & vbCrLf
        tmpData.BackCursorNum = 29
        i_slMeirei.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Key = "create package(BODY部)"
        tmpData.Data = "CREATE OR REPLACE PACKAGE BODY " & vbCrLf & vbTab & "パッケージ名 AS " & vbCrLf
        tmpData.Data = tmpData.Data & vbCrLf
        tmpData.Data = tmpData.Data & vbCrLf
        tmpData.Data = tmpData.Data & "END パッケージ名; " & vbCrLf
        tmpData.Data = tmpData.Data & "/ " & vbCrLf
        tmpData.BackCursorNum = 29
        i_slMeirei.Add(tmpData.Key, tmpData)

    End Sub

    ''' <summary>
    ''' user_tab_comments lists the current user's tables and views with their comment, null for
    ''' those without one; the outer select returns the same rows.
    ''' </summary>
    Protected Overrides Function getTableSQL() As String
        Dim strSQLData As String
        'テーブル検索
        strSQLData = "" _
                            & "select * from ( " _
                            & "     select table_name, comments from user_tab_comments " _
                            & " ) "

        Return strSQLData
    End Function

    ''' <summary>
    ''' Only PACKAGE BODY objects are listed, so a package with no body and stand-alone procedures
    ''' or functions do not appear.
    ''' </summary>
    Protected Overrides Function getStoredSQL() As String
        Dim strSQLData As String
        strSQLData = "" _
                & " select " _
                & "         OBJECT_NAME" _
                & " from USER_OBJECTS" _
                & " where OBJECT_TYPE = 'PACKAGE BODY' "

        Return strSQLData
    End Function

    ''' <summary>
    ''' One row per column of the tables owned by the connected user ID: table, column, data type,
    ''' the part of the column comment before any ";" or full-width "：", its byte length, and "P"
    ''' when the column is in its table's primary key. Rows are ordered by table and COLUMN_ID,
    ''' which reaches the outer query through B.*.
    ''' </summary>
    Protected Overrides Function getColumnSQL() As String

        Dim strSQLData As String
        ' COM_LEN is where the comment is cut: for "Name;note" INSTR gives 5, COM_LEN 4 and
        ' COLUMN_JNAME "Name"; ";" is checked before "：", and a null comment gives null
        ' COLUMN_JNAME and DSIZE. The (+) marks make C an outer join, so columns outside a primary
        ' key keep a null C_KEY; quotes in the user ID are doubled inside the literal.
        strSQLData = "" _
            & " select " _
            & "         B_TABLE_NAME" _
            & " ," & vbTab & vbTab & "B_COLUMN_NAME" _
            & " ," & vbTab & vbTab & "B_DATA_TYPE" _
            & " ," & vbTab & vbTab & "SUBSTR(A_COMMENTS, 1, COM_LEN) as COLUMN_JNAME" _
            & " ," & vbTab & vbTab & "LENGTHB(SUBSTR(A_COMMENTS, 1, COM_LEN)) as DSIZE" _
            & " ," & vbTab & vbTab & "C_KEY" _
            & "             from" _
            & " (" _
            & " " & vbTab & "select A.COMMENTS as A_COMMENTS" _
            & " " & vbTab & "," & vbTab & vbTab & "B.TABLE_NAME as B_TABLE_NAME" _
            & " " & vbTab & "," & vbTab & vbTab & "B.COLUMN_NAME as B_COLUMN_NAME" _
            & " " & vbTab & "," & vbTab & vbTab & "B.DATA_TYPE as B_DATA_TYPE" _
            & " " & vbTab & "," & vbTab & vbTab & "C.C_KEY as C_KEY" _
            & " " & vbTab & ", CASE WHEN INSTR(A.COMMENTS,';') <> 0 THEN INSTR(A.COMMENTS,';') - 1" _
            & " " & vbTab & vbTab & "   WHEN INSTR(A.COMMENTS,'：') <> 0 THEN INSTR(A.COMMENTS,'：') - 1" _
            & " " & vbTab & vbTab & "   ELSE LENGTH(A.COMMENTS) END AS COM_LEN" _
            & " " & vbTab & ", A.*" _
            & " " & vbTab & ", B.*" _
            & " " & vbTab & "from ALL_COL_COMMENTS A" _
            & " " & vbTab & ", ALL_TAB_COLUMNS B" _
            & " " & vbTab & ", (select c.table_name, cc.column_name, 'P' as C_KEY " _
            & " " & vbTab & "from user_constraints c, user_cons_columns cc" _
            & " " & vbTab & "where c.table_name = cc.table_name " _
            & " " & vbTab & "AND c.constraint_name = cc.constraint_name" _
            & " " & vbTab & "AND c.constraint_type = 'P'" _
            & " " & vbTab & ") C" _
            & "     where A.TABLE_NAME = B.TABLE_NAME" _
            & " " & vbTab & "and   A.COLUMN_NAME = B.COLUMN_NAME" _
            & " " & vbTab & "and   A.OWNER = B.OWNER" _
            & "     and   A.TABLE_NAME = C.TABLE_NAME(+)" _
            & " " & vbTab & "and   A.COLUMN_NAME = C.COLUMN_NAME(+)" _
            & " " & vbTab & "and   A.OWNER = '" & Replace(Me.NowDBData.UserID, "'", "''") & "'" _
            & " )" _
            & " order by B_TABLE_NAME, COLUMN_ID"

        Return strSQLData

    End Function

    ''' <summary>
    ''' A stand-alone procedure or function has a null PROCEDURE_NAME in USER_PROCEDURES, so only
    ''' subprograms inside packages return, grouped by the package name in OBJECT_NAME.
    ''' </summary>
    Protected Overrides Function getFunctionSQL() As String

        Dim strSQLData As String
        strSQLData = "" _
            & " select " _
            & "         OBJECT_NAME" _
            & " ,        PROCEDURE_NAME" _
            & " from USER_PROCEDURES" _
            & " where PROCEDURE_NAME IS NOT NULL " _
            & " order by OBJECT_NAME "

        Return strSQLData
    End Function

    ''' <summary>
    ''' A stand-alone procedure has no PACKAGE_NAME and is asked for under its own name.
    ''' </summary>
    Protected Overrides Function getParameterSQL() As String

        Dim strSQLData As String
        ' Rows come in POSITION order, the declared order of the parameters; ARGUMENT_NAME IS NOT
        ' NULL drops unnamed rows such as a function's return value.
        strSQLData = "" _
            & " select " _
            & "         ARGUMENT_NAME" _
            & " ,        IN_OUT" _
            & " from USER_ARGUMENTS" _
            & " where OBJECT_NAME = :name" _
            & " and   nvl(PACKAGE_NAME, OBJECT_NAME) = :package" _
            & " and   ARGUMENT_NAME IS NOT NULL " _
            & " order by POSITION "

        Return strSQLData
    End Function

    Public Overrides Sub getMeireiS(ByRef i_slMeireiS As SortedList)

        MyBase.getMeireiS(i_slMeireiS)

        Dim tmpData As clsKouhoData
        'IF
        tmpData = New clsKouhoData
        ' All four statement templates here are marked Type 10, a value outside the members of
        ' enumKouhoType.
        tmpData.Type = 10
        tmpData.Key = "IF文(ELSIF付)"
        tmpData.Data = "IF 変数名 = 値 THEN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "式;" & vbCrLf
        tmpData.Data = tmpData.Data & "ELSIF 変数名 = 値 THEN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "式;" & vbCrLf
        tmpData.Data = tmpData.Data & "ELSE " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "式;" & vbCrLf
        tmpData.Data = tmpData.Data & "END IF;" & vbCrLf
        tmpData.BackCursorNum = 60
        i_slMeireiS.Add(tmpData.Key, tmpData)

        tmpData = New clsKouhoData
        tmpData.Type = 10
        tmpData.Key = "IF文(ELSE付)"
        tmpData.Data = "IF 変数名 = 値 THEN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "式;" & vbCrLf
        tmpData.Data = tmpData.Data & "ELSE " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "式;" & vbCrLf
        tmpData.Data = tmpData.Data & "END IF;" & vbCrLf
        tmpData.BackCursorNum = 36
        i_slMeireiS.Add(tmpData.Key, tmpData)

        'FOR
        tmpData = New clsKouhoData
        tmpData.Type = 10
        tmpData.Key = "FOR文(無名カーソル)"
        tmpData.Data = "FOR カーソル名 IN " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "Select文" & vbCrLf
        tmpData.Data = tmpData.Data & "LOOP " & vbCrLf
        tmpData.Data = tmpData.Data & vbTab & "処理;" & vbCrLf
        tmpData.Data = tmpData.Data & "END LOOP;" & vbCrLf
        tmpData.BackCursorNum = 40
        i_slMeireiS.Add(tmpData.Key, tmpData)

        '式
        tmpData = New clsKouhoData
        tmpData.Type = 10
        tmpData.Key = "#値の設定"
        tmpData.Data = vbTab & "変数名 := 値;" & vbCrLf
        tmpData.BackCursorNum = 10
        i_slMeireiS.Add(tmpData.Key, tmpData)

    End Sub

End Class
