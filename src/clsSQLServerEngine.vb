''' <summary>
''' Supplies the SQL Server variant of the base engine: extra completion entries for data types,
''' commands and statements, plus the catalogue queries over sysobjects, syscolumns, systypes and
''' the index tables. These queries list tables, procedures, columns and procedure parameters. Each
''' list-filling method first lets the base class fill the SortedList and then adds its own entries,
''' so a key already added by the base class would make SortedList.Add throw. The function listing
''' runs no real catalogue query and yields one row of empty strings.
''' </summary>
Public Class clsSQLServerEngine
	Inherits clsBaseEngine

	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <remarks></remarks>
	Public Sub New(ByRef i_objDBData As clsDbData)
		MyBase.New(i_objDBData)
	End Sub

	''' <summary>
	''' 型一覧取得
	''' </summary>
	''' <param name="i_slKata">型リスト設定先</param>
	''' <remarks></remarks>
	Public Overrides Sub getKata(ByRef i_slKata As SortedList)
		Call MyBase.getKata(i_slKata)

		Dim wKouhoData As clsKouhoData
		wKouhoData = New clsKouhoData
		wKouhoData.Key = "text"
		wKouhoData.Data = "TEXT "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)
		wKouhoData = New clsKouhoData
		wKouhoData.Key = "ntext"
		wKouhoData.Data = "NTEXT "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)

		wKouhoData = New clsKouhoData
		wKouhoData.Key = "int"
		wKouhoData.Data = "INT "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)
		wKouhoData = New clsKouhoData
		wKouhoData.Key = "decimal"
		wKouhoData.Data = "DECIMAL "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)
		wKouhoData = New clsKouhoData
		wKouhoData.Key = "float"
		wKouhoData.Data = "FLOAT "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)
		wKouhoData = New clsKouhoData
		wKouhoData.Key = "real"
		wKouhoData.Data = "REAL "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)
		wKouhoData = New clsKouhoData
		' The two numeric keys differ only in the bracketed note, so the plain form and the
		' precision/scale form can both sit in the sorted list.
		wKouhoData.Key = "numeric(指定なし)"
		wKouhoData.Data = "NUMERIC "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)
		wKouhoData = New clsKouhoData
		wKouhoData.Key = "numeric(指定あり)"
		wKouhoData.Data = "NUMERIC(全体桁数, 小数桁数) "
		' 12 is the length of the text after the opening parenthesis, 全体桁数, 小数桁数) plus the
		' trailing space, so counting 12 back from the end reaches the first placeholder.
		wKouhoData.BackCursorNum = 12
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)

		wKouhoData = New clsKouhoData
		wKouhoData.Key = "datetime"
		wKouhoData.Data = "DATETIME "
		wKouhoData.BackCursorNum = 0
		wKouhoData.Type = enumKouhoType.K_TYPE_SYSTEM
		i_slKata.Add(wKouhoData.Key, wKouhoData)

	End Sub

	''' <summary>
	''' 命令一覧取得
	''' </summary>
	''' <param name="i_slMeirei"></param>
	''' <remarks></remarks>
	Public Overrides Sub getMeirei(ByRef i_slMeirei As SortedList, ByRef i_slMeireiColumn As SortedList)
		Call MyBase.getMeirei(i_slMeirei, i_slMeireiColumn)

		Dim wKouhoData As clsKouhoData = Nothing

		wKouhoData = New clsKouhoData
		wKouhoData.Key = "select into(バックアップ)"
		' The backup table name embeds the current date as yyMMdd, taken when this list is built,
		' followed by an underscore.
		wKouhoData.Data = "select * into BK" & Now.ToString("yyMMdd") & "_ " & vbCrLf & _
						  vbTab & _
						  " from  " & vbCrLf & _
						  "/"
		' 3 covers the CR, the LF and the final /, which reaches the spot after from where the
		' source table name goes.
		wKouhoData.BackCursorNum = 3
		wKouhoData.Type = enumKouhoType.K_TYPE_COMMAND
		i_slMeirei.Add(wKouhoData.Key, wKouhoData)

		wKouhoData = New clsKouhoData
		wKouhoData.Key = "CONVERT(YYYY/MM/DD)"
		wKouhoData.Data = "CONVERT(VARCHAR(12), , 111)"
		' 6 covers ", 111)", so counting back lands in the empty first-argument slot just before
		' the style code 111.
		wKouhoData.BackCursorNum = 6
		wKouhoData.Type = enumKouhoType.K_TYPE_COMMAND
		i_slMeirei.Add(wKouhoData.Key, wKouhoData)
		' The same object goes into both lists, so a change made through one list shows in the
		' other.
		i_slMeireiColumn.Add(wKouhoData.Key, wKouhoData)

		wKouhoData = New clsKouhoData
		wKouhoData.Key = "CONVERT(HH24:MI:SS)"
		wKouhoData.Data = "SUBSTRING(CONVERT(VARCHAR(15), , 114), 1, 8)"
		' 13 covers ", 114), 1, 8)", which lands in the empty slot inside CONVERT.
		wKouhoData.BackCursorNum = 13
		wKouhoData.Type = enumKouhoType.K_TYPE_COMMAND
		i_slMeirei.Add(wKouhoData.Key, wKouhoData)
		i_slMeireiColumn.Add(wKouhoData.Key, wKouhoData)

		wKouhoData = New clsKouhoData
		wKouhoData.Key = "CONVERT(YYYY/MM/DD HH24:MI:SS)"
		wKouhoData.Data = "CONVERT(VARCHAR(12), , 111) + ' ' + SUBSTRING(CONVERT(VARCHAR(15), , 114), 1, 8) "
		' The string is 81 characters long, so counting 60 back from the end reaches position 21,
		' the first of its two empty slots, inside the date CONVERT.
		wKouhoData.BackCursorNum = 60
		wKouhoData.Type = enumKouhoType.K_TYPE_COMMAND
		i_slMeirei.Add(wKouhoData.Key, wKouhoData)
		i_slMeireiColumn.Add(wKouhoData.Key, wKouhoData)

		wKouhoData = New clsKouhoData
		wKouhoData.Key = "GETDATE()"
		wKouhoData.Data = "GETDATE()"
		wKouhoData.BackCursorNum = 0
		i_slMeirei.Add(wKouhoData.Key, wKouhoData)
		i_slMeireiColumn.Add(wKouhoData.Key, wKouhoData)

	End Sub

	''' <summary>
	''' テーブルSQL取得
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function getTableSQL() As String

		Dim wSQL As String

		' xtype U and V select user tables and views; comments is returned as an empty string so
		' that every row has a name column and a comment column.
		wSQL = "select distinct name, '' as comments   " & _
			  " from sysobjects " & _
			  " where xtype in ('U', 'V') " & _
			  " order by name "

		Return wSQL
	End Function

	''' <summary>
	''' ストアSQL取得
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function getStoredSQL() As String

		Dim wSQL As String

		' xtype P selects stored procedures, and only the name column is returned.
		wSQL = "select name from sysobjects where xtype = 'P' "

		Return wSQL
	End Function

	''' <summary>
	''' カラム情報SQL文
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function getColumnSQL() As String
		Dim wSQL As String
		wSQL = ""
		' Returns one row per column of user tables only, so views listed by getTableSQL produce
		' no rows here; rows are ordered by table and then column order. COLUMN_JNAME and DSIZE
		' are constants. Subquery C picks index key columns whose index name matches a PK
		' constraint object of the same table, so through the left join C_KEY is P for primary key
		' columns and NULL otherwise.
		wSQL = wSQL & " select " & _
			   "         A.name as B_TABLE_NAME" & _
			   " ," & vbTab & vbTab & "B.name as B_COLUMN_NAME" & _
			   " ," & vbTab & vbTab & "D.name as B_DATA_TYPE" & _
			   " ," & vbTab & vbTab & "''  as COLUMN_JNAME" & _
			   " ," & vbTab & vbTab & "0 as DSIZE" & _
			   " ," & vbTab & vbTab & "C.KEYS as C_KEY " & _
			   " from syscolumns B " & _
			   " inner join sysobjects A on A.id = B.id " & _
			   " left outer join systypes D on B.xtype = D.xusertype " & _
			   " left outer join (select xa.name as TABLE_NAME, xb.name as COLUMN_NAME, xt.name as B_DATA_TYPE, 'P' as KEYS " & _
			   " from sysobjects xa " & _
			   " inner join syscolumns xb on xa.id = xb.id " & _
			   " inner  join sysindexkeys xc on xa.id = xc.id and xb.colid = xc.colid " & _
			   " inner join sysindexes xd on xc.id = xd.id and xc.indid = xd.indid " & _
			   " inner join systypes xt on xb.xtype = xt.xusertype " & _
			   " where xa.type = 'U' " & _
			   " and xa.status > 0 " & _
			   " and xd.name in ( " & _
			   "     select name " & _
			   "     from sysobjects xe " & _
			   "     where xe.xtype = 'PK' " & _
			   "     and xe.parent_obj = xd.id " & _
			   " )) C on A.name = C.TABLE_NAME and B.name = C.COLUMN_NAME " & _
			   " where A.xtype = 'U' " & _
			   " order by B_TABLE_NAME, B.colorder "

		Return wSQL
	End Function

    Protected Overrides Function getFunctionSQL() As String
        Dim wSQL As String
        wSQL = ""
        ' With no FROM clause, the query returns a single row with empty OBJECT_NAME and
        ' PROCEDURE_NAME.
        wSQL = wSQL & " select " & _
               "         '' as OBJECT_NAME" & _
               " ,        '' as PROCEDURE_NAME"
        Return wSQL
    End Function


    ''' <summary>
    ''' A procedure's parameters are its rows in syscolumns.
    ''' </summary>
    Protected Overrides Function getParameterSQL() As String
        Dim wSQL As String
        ' The caller must bind @name to the procedure name; isoutparam 1 maps to OUT and any other
        ' value to IN, and rows come back ordered by colid.
        wSQL = " select " & _
               "         B.name as ARGUMENT_NAME" & _
               " ,        case B.isoutparam when 1 then 'OUT' else 'IN' end as IN_OUT" & _
               " from syscolumns B " & _
               " inner join sysobjects A on A.id = B.id " & _
               " where A.name = @name " & _
               " and A.xtype = 'P' " & _
               " order by B.colid "
        Return wSQL
    End Function

    ''' <summary>
    ''' 命令一覧取得
    ''' </summary>
    ''' <param name="i_slMeireiS"></param>
    ''' <remarks></remarks>
    Public Overrides Sub getMeireiS(ByRef i_slMeireiS As SortedList)
		Call MyBase.getMeireiS(i_slMeireiS)

		Dim wKouhoData As clsKouhoData = Nothing

		wKouhoData = New clsKouhoData
		wKouhoData.Type = 10

		wKouhoData.Key = "IF文(ELSE IF付)"
		wKouhoData.Data = "IF 変数名 = 値 THEN " & vbCrLf & _
		vbTab & "　式;" & vbCrLf & _
		"ELSE IF 変数名 = 値 THEN " & vbCrLf & _
		vbTab & "式;" & vbCrLf & _
		"ELSE " & vbCrLf & _
		vbTab & "式;" & vbCrLf & _
		"END IF;" & vbCrLf & _
		""
		' Data is 73 characters long when each CRLF counts as two, so counting 63 back from the
		' end reaches the tenth character, just after 値 on the first line.
		wKouhoData.BackCursorNum = 63
		i_slMeireiS.Add(wKouhoData.Key, wKouhoData)
	End Sub

End Class
