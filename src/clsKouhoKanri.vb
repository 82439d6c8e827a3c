' Loads database metadata into sorted lookup lists on a background thread, then answers
' code-completion requests from them with candidate keys for a ListBox and generated SQL text.
' Each constructor copies the connection details and starts GetList, which fills the command,
' type, table, package, column, function and stored-command lists and finally sets CompleteFlg.
' Each public Check method stores its ListBox and word in shared fields, runs the same-named
' private worker on a thread, waits for it, then lists the keys of KouhoList and KouhoSubList. A
' separate value path queries one column's distinct values, narrowed by filters held in
' VColumnList.
Imports System.Data.Common

''' <summary>
'''  候補管理機能
''' </summary>
''' <remarks></remarks>
Public Class clsKouhoKanri

    ''' <summary>
    ''' 候補リスト
    ''' </summary>
    ''' <remarks></remarks>
    Public KouhoList As New SortedList

    ''' <summary>
    ''' テーブル一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private TableList As New SortedList

    ''' <summary>
    ''' テーブルカラム一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private ColumnList As New SortedList

    ''' <summary>
    ''' 命令一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private MeireiList As New SortedList

    ''' <summary>
    ''' 命令補完一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private MeireiCList As New SortedList

    ''' <summary>
    ''' 命令補完一覧(ストアド向け)
    ''' </summary>
    ''' <remarks></remarks>
    Private MeireiSList As New SortedList

    ''' <summary>
    ''' パッケージ一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private StoredList As New SortedList

    ''' <summary>
    ''' メソッド一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private MethodList As New SortedList

    ''' <summary>
    ''' 順序一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private SequenceList As New SortedList

    ''' <summary>
    ''' スキーマ一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private SchimaList As New SortedList

    ''' <summary>
    ''' 型一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private KataList As New SortedList

    ''' <summary>
    ''' 候補補足リスト
    ''' </summary>
    ''' <remarks></remarks>
    Public KouhoSubList As New SortedList

    ''' <summary>
    ''' 値候補リスト
    ''' </summary>
    ''' <remarks></remarks>
    Private ValueList As New SortedList

    ''' <summary>
    ''' 候補リストボックス
    ''' </summary>
    ''' <remarks></remarks>
    Private KouhoListBox As ListBox = Nothing

    ''' <summary>
    ''' 検索ワード
    ''' </summary>
    ''' <remarks></remarks>
    Private Words As String

    ''' <summary>
    ''' テーブル名
    ''' </summary>
    ''' <remarks></remarks>
    Private TableName As String

    ''' <summary>
    ''' テーブルが一つだけかフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private OneFlg As Boolean

    ''' <summary>
    ''' テーブル名リスト系
    ''' </summary>
    ''' <remarks></remarks>
    Private TableNameList As New Hashtable

    ''' <summary>
    ''' パッケージ名
    ''' </summary>
    ''' <remarks></remarks>
    Private PackageName As String

    ''' <summary>
    ''' バリュー検索用テーブル名
    ''' </summary>
    ''' <remarks></remarks>
    Private VTableName As String = ""

    ''' <summary>
    ''' バリュー検索用カラム名
    ''' </summary>
    ''' <remarks></remarks>
    Private VColumnName As String = ""

    ''' <summary>
    ''' カラムリスト
    ''' </summary>
    ''' <remarks></remarks>
    Private VColumnList As New Hashtable

    ''' <summary>
    ''' 全て検索かどうか
    ''' </summary>
    ''' <remarks></remarks>
    Private VAllFlg As Boolean = False

    ''' <summary>
    ''' 接続ユーザー
    ''' </summary>
    ''' <remarks></remarks>
    Private User As String

    ''' <summary>
    ''' 接続パスワード
    ''' </summary>
    ''' <remarks></remarks>
    Private Password As String

    ''' <summary>
    ''' 接続スキーマ
    ''' </summary>
    ''' <remarks></remarks>
    Private Schema As String

    ''' <summary>
    ''' 種別
    ''' </summary>
    ''' <remarks></remarks>
    Private DBType As Integer

    ''' <summary>
    ''' 全て検索かどうか
    ''' </summary>
    ''' <remarks></remarks>
    Public AllFlg As Boolean = False

    ''' <summary>
    ''' 簡単リストか
    ''' </summary>
    ''' <remarks></remarks>
    Public SimpleFlg As Boolean = False

    ''' <summary>
    ''' エラーメッセージ
    ''' </summary>
    ''' <remarks></remarks>
    Public ErrorMessage As String = ""

    ''' <summary>
    ''' ステータスメッセージ
    ''' </summary>
    ''' <remarks></remarks>
    Public StatusMessage As String = ""

    ''' <summary>
    ''' 完了フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Public CompleteFlg As Boolean = False

    ''' <summary>
    ''' ワークフォルダ
    ''' </summary>
    ''' <remarks></remarks>
    Public NowFolder As String = ""

    ''' <summary>
    ''' デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' With no connection data the fields get empty credentials and DBType 1; GetList hands
        ' these to clsDBEngineFactory, and if the engine it returns is not ready, ErrorMessage is
        ' set, CompleteFlg still becomes True and the metadata lists stay empty.
        User = ""
        Password = ""
        Schema = ""
        DBType = 1
        ' Both public candidate lists are emptied before the loader starts, so a caller reading
        ' them before any search sees nothing; the metadata lists are still the empty instances
        ' from their field initialisers at this point.
        Call KouhoList.Clear()
        Call KouhoSubList.Clear()
        ' GetList runs on its own thread so the constructor returns at once; until that thread
        ' sets CompleteFlg the metadata lists may be only partly filled, and a search started
        ' early sees just the sections loaded so far, in GetList's order: commands, types, tables,
        ' packages, columns, functions, stored commands.
        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GetList))
        objThread.Start()
    End Sub

    ''' <summary>
    ''' DB情報キープコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByRef i_objDBData As clsDbData)
        ' The connection details are copied into private fields instead of keeping the passed
        ' clsDbData, because GetList builds its own clsDbData from these fields on the loader
        ' thread; the passed object is not referenced after the constructor returns.
        User = i_objDBData.UserID
        Password = i_objDBData.Password
        Schema = i_objDBData.Schema
        DBType = i_objDBData.DBType
        Call KouhoList.Clear()
        Call KouhoSubList.Clear()
        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GetList))
        objThread.Start()
    End Sub

    ''' <summary>
    ''' WORKFOLER含むDB情報キープコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByRef i_objDBData As clsDbData, ByRef i_strFolder As String)
        User = i_objDBData.UserID
        Password = i_objDBData.Password
        Schema = i_objDBData.Schema
        DBType = i_objDBData.DBType
        ' NowFolder is set before the loader thread starts because GetList reads it to build the
        ' spool command entry; a folder known only later has to go through SetInitialDirectory,
        ' which rewrites that entry.
        NowFolder = i_strFolder
        Call KouhoList.Clear()
        Call KouhoSubList.Clear()
        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GetList))
        objThread.Start()
    End Sub

#Region "候補追加"

    ''' <summary>
    ''' 候補リストの取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetList()
        ' Started on a worker thread by each constructor. It opens one engine, pulls every
        ' metadata list in a fixed order and always ends in Finally by closing the engine and
        ' setting CompleteFlg, so CompleteFlg means the load ended, not that it succeeded;
        ' ErrorMessage must be checked as well.
        Dim objDB As clsBaseEngine = Nothing
        Dim objCnnectData As New clsDbData
        Dim objKouhoData As clsKouhoData
        ' StatusMessage is rewritten before each stage so a caller polling it while the thread
        ' runs can show which list is being loaded; the final text is set in Finally whatever
        ' happens.
        StatusMessage = "命令データの設定中"
        Try
            objCnnectData.UserID = User
            objCnnectData.Password = Password
            objCnnectData.Schema = Schema
            objCnnectData.DBType = DBType
            ' A separate clsDbData is built from the copied fields, so the factory chooses the
            ' engine from DBType and the credentials without the loader thread touching the
            ' caller's object.
            objDB = clsDBEngineFactory.CreateDBEngine(objCnnectData)
            '接続
            If Not objDB.IsReady Then
                ' Exit Sub still passes through Finally: StatusMessage gets the completion text,
                ' CompleteFlg becomes True and the engine that was created is closed, so a failed
                ' connection looks finished and only ErrorMessage tells the two cases apart.
                ErrorMessage = "データベースに接続できません"
                Exit Sub
            End If

            'コマンド取得
            Call objDB.getMeirei(MeireiList, MeireiCList)

            ' The spool command is added by hand after the database commands so its text carries
            ' the work folder; with NowFolder "out" its Data is "spool out", and with an empty
            ' folder it is "spool " with a trailing space.
            objKouhoData = New clsKouhoData
            objKouhoData.Key = "spool"
            objKouhoData.Data = "spool " + NowFolder
            objKouhoData.BackCursorNum = 0
            ' Set rather than added: SetInitialDirectory may already have put "spool" in the list
            ' while this load runs.
            MeireiList.Item(objKouhoData.Key) = objKouhoData

            ' Each list below is passed to the engine as the same object the Check workers read
            ' later, so whatever the engine puts into it is what the searches see; no copy is
            ' taken.
            StatusMessage = "型データの設定中"

            '型一覧の取得
            Call objDB.getKata(KataList)

            StatusMessage = "テーブルデータの設定中"
            'テーブルの取得
            Call objDB.getTable(TableList)

            StatusMessage = "パッケージデータの設定中"
            'パッケージの取得
            Call objDB.getStored(StoredList)

            ' Every Make function and column worker casts a ColumnList entry to an ArrayList of
            ' clsKouhoData keyed by table name and walks it in order, so the order the engine
            ' stores columns in becomes the column order of every generated statement.
            StatusMessage = "カラム名データの設定中"
            'カラムの取得
            Call objDB.getColumn(ColumnList, StatusMessage)

            ' CheckMethodList reads MethodList as a name mapped to an ArrayList of clsKouhoData
            ' whose Data is the method name, and ExistStored tests its keys, so the engine has to
            ' fill it in that shape.
            StatusMessage = "ストアド名データの設定中"
            'ファンクションの取得
            Call objDB.getFunction(MethodList)

            ' MeireiSList is read only by the stored-command search, CheckMeireiSList.
            StatusMessage = "ストアド用命令の設定中"
            'ストアド用命令
            Call objDB.getMeireiS(MeireiSList)

        Catch ex As Exception
            ' An exception from any stage skips all later stages, while lists filled before it
            ' keep their entries; a failing column load, for example, leaves tables and types
            ' searchable but no columns, functions or stored commands.
            ErrorMessage = ex.Message
        Finally
            ' Runs on success, after the early connection exit and after an exception alike.
            StatusMessage = "取込完了"
            CompleteFlg = True

            ' Close is called only when the factory returned an engine; if CreateDBEngine itself
            ' threw, objDB is still Nothing here.
            If Not objDB Is Nothing Then
                Call objDB.Close()
            End If

            objDB = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' カラムに設定された値のリストを取得する
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <param name="i_strColumnName"></param>
    ''' <remarks></remarks>
    Public Sub GetValueList(ByRef i_strTable As String, ByRef i_strColumnName As String)

        ' Filters in VColumnList belong to one table, so they are dropped when a different table
        ' is asked for; asking again for the same table keeps them, which lets successive value
        ' lists narrow down step by step.
        If i_strTable <> VTableName Then
            Call VColumnList.Clear()
        End If
        VTableName = i_strTable
        VColumnName = i_strColumnName
        ' The column being listed is removed from the filters, otherwise an earlier value chosen
        ' for it would shrink its own list to that one value: with CODE = 'A' stored, asking for
        ' CODE values would return only A.
        If VColumnList.ContainsKey(i_strColumnName) Then
            Call VColumnList.Remove(i_strColumnName)
        End If

        ' Unlike the Check methods this does not wait: the query runs on the thread and ValueList
        ' is refilled when it finishes, so CheckValueList called too early sees the previous or a
        ' partly refilled set. AddressOf picks the parameterless overload, since ThreadStart takes
        ' no arguments.
        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf GetValueList))
        objThread.Start()
    End Sub

    ''' <summary>
    ''' カラムに設定された値のリストを取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetValueList()
        ' Worker for the two-argument GetValueList; it reads VTableName, VColumnName and
        ' VColumnList, which that method set just before starting this thread.
        Dim objDB As clsDB = Nothing
        Dim objtConnection As DbConnection = Nothing

        Dim strSelect As String
        Dim Dr As DbDataReader = Nothing
        Dim objCommand As DbCommand
        Dim strKey As String
        Dim objKouhoData As clsKouhoData
        Dim strColumnTemp As String
        Dim strNext As Integer
        Try
            StatusMessage = "値データの設定中"
            objDB = New clsDB

            ' Uses clsDB directly with the stored credentials rather than the engine factory used
            ' by GetList; a Nothing connection ends the method through Finally with ErrorMessage
            ' set.
            objtConnection = objDB.connectDB(User, Password, Schema, DBType)
            If objtConnection Is Nothing Then
                ErrorMessage = "データベースに接続できません"
                Exit Sub
            End If

            ' One equality per stored filter is appended, with single quotes in the value doubled.
            ' Example: column CODE, table ITEM, filters {KIND: "a'b", FLG: "1"} give "select
            ' distinct CODE from ITEM where KIND = 'a''b' and FLG = '1' order by CODE", the two
            ' conditions in whatever order the Hashtable yields.
            strSelect = "select distinct " + VColumnName + " from " + VTableName
            ' strNext counts the conditions already written, so the first gets " where " and each
            ' later one " and ".
            strNext = 0
            For Each strColumnTemp In VColumnList.Keys
                If strNext = 0 Then
                    strSelect += " where "
                Else
                    strSelect += " and "
                End If
                strSelect += strColumnTemp + " = '" + Replace(CStr(VColumnList.Item(strColumnTemp)), "'", "''") + "'"
                strNext += 1
            Next
            strSelect += " order by " + VColumnName

            objCommand = objDB.createDBCommand(strSelect, objtConnection)
            Dr = objCommand.ExecuteReader

            ' ValueList is emptied only after ExecuteReader has returned, so a failure while
            ' connecting, building or running the query leaves the previous values in place.
            ValueList.Clear()
            While Dr.Read
                ' Each row's first column is turned into text through ConvertValue and used both
                ' as key and as Data; Type 7 tags these entries as column values for code that
                ' reads Type.
                strKey = objDB.ConvertValue(Dr.Item(0).ToString)
                objKouhoData = New clsKouhoData
                objKouhoData.Type = 7
                objKouhoData.Key = strKey
                objKouhoData.Data = strKey
                objKouhoData.BackCursorNum = 0
                ' distinct keeps raw values apart, but SortedList.Add throws when two rows give
                ' the same key after conversion; that exception lands in the Catch, sets
                ' ErrorMessage and keeps the rows already added.
                ValueList.Add(objKouhoData.Key, objKouhoData)
            End While

        Catch ex As Exception
            ErrorMessage = ex.Message
        Finally
            ' Only StatusMessage signals the end of this query; CompleteFlg belongs to the
            ' metadata load and is not touched.
            StatusMessage = "取込完了"

            ' The connection is closed through the same clsDB that opened it; objDB is always set
            ' whenever a connection exists.
            If Not objtConnection Is Nothing Then
                Call objDB.closeDB(objtConnection)
                objtConnection = Nothing
            End If
            If Not objDB Is Nothing Then
                objDB = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 日本語名にして返す
    ''' </summary>
    ''' <param name="i_strTable">テーブル名</param>
    ''' <param name="i_strColumnName">カラム名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetJapanColumn(ByRef i_strTable As String, ByRef i_strColumnName As String) As String
        ' Falls back to the name as given whenever the table is unknown, the column is not in its
        ' list or the column has no Japanese name. The count(*) test ignores surrounding spaces,
        ' all tabs and case: " COUNT(*)" followed by a tab becomes "count(*)" and yields the fixed
        ' label.
        Dim strColumn As String = i_strColumnName
        If ColumnList.ContainsKey(i_strTable) Then
            If i_strColumnName <> "" AndAlso Trim(i_strColumnName).Replace(vbTab, "").ToLower = "count(*)" Then
                strColumn = "件数"
            Else
                Dim alColumn As ArrayList = Nothing
                Dim objData As clsKouhoData
                ' The first entry whose Data equals the column name exactly, case included, wins
                ' and the loop stops there.
                alColumn = CType(ColumnList.Item(i_strTable), ArrayList)
                For Each objData In alColumn
                    If objData.Data = i_strColumnName Then
                        strColumn = objData.GetFirstJData
                        If strColumn = "" Then
                            strColumn = i_strColumnName
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
        Return strColumn
    End Function

    ''' <summary>
    ''' 日本語にして返す
    ''' </summary>
    ''' <param name="i_strTable">テーブル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetJapanTable(ByRef i_strTable As String) As String
        ' For a known table the result is its first Japanese name from GetFirstJData, which may be
        ' an empty string; an unknown table comes back unchanged.
        Dim strTable As String = i_strTable
        Dim objData As clsKouhoData

        If TableList.ContainsKey(i_strTable) Then
            objData = CType(TableList.Item(i_strTable), clsKouhoData)
            strTable = objData.GetFirstJData
            If strTable = "" Then
                strTable = ""
            End If
        End If

        Return strTable
    End Function

    ''' <summary>
    ''' 検索
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetSimpleList()

    End Sub

    ''' <summary>
    ''' ストアド用命令補完
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckMeireiSList(ByRef i_objList As ListBox, ByRef i_strWord As String)
        ' The shared fields are set and the lists cleared on the calling thread before the worker
        ' starts, so the worker sees this call's word and empty lists; KouhoSubList is cleared
        ' although this worker never adds to it.
        KouhoListBox = i_objList
        Words = i_strWord
        KouhoListBox.Items.Clear()
        Call KouhoList.Clear()
        Call KouhoSubList.Clear()

        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckMeireiSList))
        objThread.Start()

        ' DoEvents lets other UI events run meanwhile. Words, KouhoListBox and the candidate lists
        ' are shared fields and must not change until the worker ends, so frmMain.rtMain_TextChanged
        ' starts no second search while one runs.
        While objThread.IsAlive
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While

        ' Both flags are reset after every search, so each holds for exactly one call; a caller
        ' wanting every entry sets AllFlg just before calling.
        AllFlg = False
        SimpleFlg = False

        objThread = Nothing
        ' KouhoList entries come first and KouhoSubList entries after them; each part appears in
        ' the SortedList's key order, not in the order entries were added.
        For Each str As String In KouhoList.Keys
            KouhoListBox.Items.Add(str)
        Next

        For Each str As String In KouhoSubList.Keys
            KouhoListBox.Items.Add(str)
        Next
    End Sub

    ''' <summary>
    ''' 命令補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckMeireiSList()
        ' With no word strWords stays a single space, so only keys beginning with a space pass the
        ' prefix test and an empty word lists nothing else unless AllFlg is set.
        Dim strWords As String = " "
        Dim strKouho As String

        Try
            If Words <> "" Then
                strWords = Words.ToLower
            End If
            For Each strKouho In MeireiSList.Keys
                ' IndexOf = 0 is a case-insensitive prefix test, both sides lowered: the word
                ' "Cre" becomes "cre", "CREATE" lowers to "create" and matches at 0, while
                ' "RECREATE" finds it at 2 and is skipped.
                If AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                    KouhoList.Add(strKouho, MeireiSList.Item(strKouho))
                End If
            Next

        Catch ex As Exception
            ' SortedList.Add throws on a key already present; any exception here only sets
            ' ErrorMessage and keeps the candidates added before it.
            ErrorMessage = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' 型補完
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckKataList(ByRef i_objList As ListBox, ByRef i_strWord As String)
        ' Unlike the other entry points, KouhoSubList is neither cleared nor shown here; only type
        ' candidates from KouhoList reach the ListBox.
        KouhoListBox = i_objList
        Words = i_strWord
        KouhoListBox.Items.Clear()
        Call KouhoList.Clear()

        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckKataList))
        objThread.Start()

        ' The ListBox is filled only after the worker thread has ended, so the worker never
        ' touches the control and reads only the shared fields set above.
        While objThread.IsAlive
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While

        AllFlg = False
        SimpleFlg = False

        objThread = Nothing
        For Each str As String In KouhoList.Keys
            KouhoListBox.Items.Add(str)
        Next
    End Sub

    ''' <summary>
    ''' 型補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckKataList()
        ' Same matching rule as the stored-command worker, applied to KataList only.
        Dim strWords As String = " "
        Dim strKouho As String

        Try
            If Words <> "" Then
                strWords = Words.ToLower
            End If
            For Each strKouho In KataList.Keys
                If AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                    KouhoList.Add(strKouho, KataList.Item(strKouho))
                End If
            Next

        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' 補完
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckList(ByRef i_objList As ListBox, ByRef i_strWord As String)
        ' General search over commands, tables, packages, types and the current time; both lists
        ' are cleared because the table section also uses KouhoSubList for matches found inside a
        ' name.
        KouhoListBox = i_objList
        Words = i_strWord
        KouhoListBox.Items.Clear()
        Call KouhoList.Clear()
        Call KouhoSubList.Clear()

        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckList))
        objThread.Start()

        While objThread.IsAlive
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While

        AllFlg = False
        SimpleFlg = False

        objThread = Nothing
        For Each str As String In KouhoList.Keys
            KouhoListBox.Items.Add(str)
        Next

        For Each str As String In KouhoSubList.Keys
            KouhoListBox.Items.Add(str)
        Next
    End Sub

    ''' <summary>
    ''' 汎用補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckList()
        ' strWords is " " for an empty word, which also keeps the substring fallback for tables
        ' off, since its length is 1.
        Dim strWords As String = " "
        Dim strKouho As String
        Dim objKouhoData As clsKouhoData

        Try
            '位置調整
            If Words <> "" Then
                strWords = Words.ToLower
            End If

            'コマンド
            For Each strKouho In MeireiList.Keys
                ' All sections share KouhoList, so a key added by an earlier section makes Add
                ' throw in a later one, and the Catch then skips every remaining section; a table
                ' named like a command ends the search at that table.
                If AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                    KouhoList.Add(strKouho, MeireiList.Item(strKouho))
                End If
            Next

            'テーブル
            Dim strColumn As String
            For Each strKouho In TableList.Keys
                ' SimpleFlg or AllFlg lists every table; otherwise a prefix match goes to
                ' KouhoList, and a word of three or more characters found later in the name goes
                ' to KouhoSubList, shown after the prefix matches. Example: "ord" puts ORDERS in
                ' KouhoList and M_ORDER (found at 2) in KouhoSubList; "or" would skip M_ORDER.
                If SimpleFlg OrElse AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                    objKouhoData = CType(TableList.Item(strKouho), clsKouhoData)
                    ' The candidate key is the entry's own Key, not the TableList key it was found
                    ' under, so the shown text follows whatever the loader put in Key.
                    strColumn = objKouhoData.Key
                    KouhoList.Add(strColumn, objKouhoData)
                ElseIf strWords.Length >= 3 AndAlso strKouho.ToLower.IndexOf(strWords) <> -1 Then
                    objKouhoData = CType(TableList.Item(strKouho), clsKouhoData)
                    strColumn = objKouhoData.Key
                    KouhoSubList.Add(strColumn, objKouhoData)
                End If
            Next

            '関数(プロシージャ)
            For Each strKouho In StoredList.Keys
                If AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                    KouhoList.Add(strKouho, StoredList.Item(strKouho))
                End If
            Next

            '型
            For Each strKouho In KataList.Keys
                If AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                    KouhoList.Add(strKouho, KataList.Item(strKouho))
                End If
            Next

            '今の時間データ
            strKouho = "now(秒まで)"
            If AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                objKouhoData = New clsKouhoData
                objKouhoData.Key = strKouho
                objKouhoData.Data = Now.ToString("yyyyMMddHHmmss")
                objKouhoData.BackCursorNum = 0
                KouhoList.Add(objKouhoData.Key, objKouhoData)
            End If

        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' カラム補完
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckColumnList(ByRef i_objList As ListBox, ByRef i_strWord As String, ByRef i_strTable As String)
        ' Single-table search: OneFlg True means no 【】 label on candidates and no table prefix on
        ' column names. AddressOf picks the parameterless private overload.
        KouhoListBox = i_objList
        Words = i_strWord
        KouhoListBox.Items.Clear()
        Call KouhoList.Clear()
        Call KouhoSubList.Clear()
        ' OneFlg and TableName must be set before the thread starts, since the worker reads both
        ' fields.
        OneFlg = True
        TableName = i_strTable

        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckColumnList))
        objThread.Start()

        While objThread.IsAlive
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While

        AllFlg = False
        SimpleFlg = False

        For Each str As String In KouhoList.Keys
            KouhoListBox.Items.Add(str)
        Next

        For Each str As String In KouhoSubList.Keys
            KouhoListBox.Items.Add(str)
        Next

        objThread = Nothing
    End Sub

    ''' <summary>
    ''' カラム補完
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckColumnList(ByRef i_objList As ListBox, ByRef i_strWord As String, ByRef i_htTableList As Hashtable)
        ' The passed Hashtable maps each of its keys, later shown inside 【】, to a table name, and
        ' TableNameList stores it the other way round, table name to that key, because ColumnList
        ' is keyed by table name. Example: {A: "EMP", B: "DEPT"} gives {EMP: "A", DEPT: "B"}. If
        ' two keys name one table, only the first enumerated is kept.
        KouhoListBox = i_objList
        Words = i_strWord
        KouhoListBox.Items.Clear()
        Call KouhoList.Clear()
        Call KouhoSubList.Clear()
        Call TableNameList.Clear()
        Dim strTableTemp As String
        Dim strNameTemp As String
        For Each strTableTemp In i_htTableList.Keys
            strNameTemp = CStr(i_htTableList.Item(strTableTemp))
            If Not TableNameList.ContainsKey(strNameTemp) Then
                Call TableNameList.Add(strNameTemp, strTableTemp)
            End If
        Next
        'テーブルが1個しかない場合
        If i_htTableList.Count = 1 Then
            OneFlg = True
        Else
            OneFlg = False
        End If

        Dim objThread As System.Threading.Thread
        ' Tables are searched one after another, each on its own worker that is waited for,
        ' because all workers read the single TableName field. Each table is searched once, and
        ' as the waits let Ctrl+0..9 change the pinned tables, a copy of their names is walked.
        For Each strTableTemp In New ArrayList(TableNameList.Keys)
            TableName = strTableTemp
            objThread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckColumnList))
            objThread.Start()

            While objThread.IsAlive
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(50)
            End While
            objThread = Nothing
        Next

        ' After the per-table passes the pair worker adds join and comparison statements for every
        ' two tables plus matching table names; it runs last, so its candidates join those already
        ' in KouhoList.
        objThread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckColumnListWith))
        objThread.Start()

        While objThread.IsAlive
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While
        objThread = Nothing

        AllFlg = False
        SimpleFlg = False

        For Each strTableTemp In KouhoList.Keys
            KouhoListBox.Items.Add(strTableTemp)
        Next

        For Each strTableTemp In KouhoSubList.Keys
            KouhoListBox.Items.Add(strTableTemp)
        Next
    End Sub

    ''' <summary>
    ''' カラム補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckColumnListWith()
        ' Works on ordered pairs of different tables, so n tables give n×(n−1) pairs and up to
        ' three candidates each; EMP (A) and DEPT (B) yield both "where(結合)【A】 = 【B】" and
        ' "where(結合)【B】 = 【A】". Labels begin with where or select, so an empty word (strWords " ")
        ' finds none unless AllFlg is set.
        Dim strWords As String = " "
        Dim strTableName1 As String
        Dim strTableName2 As String
        Dim strTableKouho As String
        Dim objColumnKouho1 As clsKouhoData

        Dim strSoto As String
        Dim strGai As String

        '位置調整
        If Words <> "" Then
            strWords = Words.ToLower
        End If

        Try
            ' strSoto and strGai are table names from TableNameList's keys; their bracket keys are
            ' fetched for the candidate text, while the table names themselves go to the statement
            ' builders.
            For Each strSoto In TableNameList.Keys
                For Each strGai In TableNameList.Keys
                    If strSoto <> strGai Then
                        strTableName1 = "【" + CStr(TableNameList.Item(strSoto)) + "】"
                        strTableName2 = "【" + CStr(TableNameList.Item(strGai)) + "】"
                        'テーブルことに作成
                        strTableKouho = "where(結合)" + strTableName1 + " = " + strTableName2
                        If AllFlg OrElse strTableKouho.ToLower.IndexOf(strWords) = 0 Then
                            objColumnKouho1 = New clsKouhoData
                            objColumnKouho1.Type = -1
                            objColumnKouho1.Key = strTableKouho
                            ' The join conditions come from the first table's key columns only;
                            ' see the two-argument MakeSelectColumnWhereKey.
                            objColumnKouho1.Data = MakeSelectColumnWhereKey(strSoto, strGai)
                            KouhoList.Add(objColumnKouho1.Key, objColumnKouho1)

                        End If

                        'テーブルことに作成
                        strTableKouho = "select(差違)" + strTableName1 + " = " + strTableName2
                        If AllFlg OrElse strTableKouho.ToLower.IndexOf(strWords) = 0 Then
                            objColumnKouho1 = New clsKouhoData
                            objColumnKouho1.Type = -1
                            objColumnKouho1.Key = strTableKouho
                            ' True compares every shared column without narrowing rows; the False
                            ' variant below adds a condition keeping only rows where some shared
                            ' column differs.
                            objColumnKouho1.Data = MakeSelectColumnHikakuWith(strSoto, strGai, True)
                            KouhoList.Add(objColumnKouho1.Key, objColumnKouho1)

                        End If

                        'テーブルことに作成
                        strTableKouho = "select(差違のみ)" + strTableName1 + " = " + strTableName2
                        If AllFlg OrElse strTableKouho.ToLower.IndexOf(strWords) = 0 Then
                            objColumnKouho1 = New clsKouhoData
                            objColumnKouho1.Type = -1
                            objColumnKouho1.Key = strTableKouho
                            objColumnKouho1.Data = MakeSelectColumnHikakuWith(strSoto, strGai, False)
                            KouhoList.Add(objColumnKouho1.Key, objColumnKouho1)

                        End If


                    End If
                Next
            Next


            'テーブル
            For Each strTableKouho In TableList.Keys
                ' Table names matched by prefix, or for a word of three characters or more
                ' anywhere in the name, all go to KouhoSubList with " - テーブル" appended, so they
                ' are listed after every column and statement candidate.
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strWords) = 0 Then
                    KouhoSubList.Add(strTableKouho + " - テーブル", TableList.Item(strTableKouho))
                ElseIf strWords.Length >= 3 AndAlso strTableKouho.ToLower.IndexOf(strWords) <> -1 Then
                    KouhoSubList.Add(strTableKouho + " - テーブル", TableList.Item(strTableKouho))
                End If
            Next
        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' カラム補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckColumnList()
        ' Worker for the single table in TableName, reading OneFlg, Words and the flags; a table
        ' absent from ColumnList adds nothing and leaves ErrorMessage untouched.
        Dim strTableName As String
        Dim strTableKouho As String
        Dim objColumnKouho As clsKouhoData
        Dim strgWords As String
        Dim alColumn As ArrayList
        Dim strColumn1 As String

        If ColumnList.ContainsKey(TableName) Then
            strTableName = ""
            ' With several tables the label "【key】 " (trailing space included) is appended to
            ' every candidate, so the same statement for two tables gets two distinct keys in the
            ' shared KouhoList.
            If Not OneFlg Then
                strTableName = "【" + CType(TableNameList.Item(TableName), String) + "】 "
            End If
            Try
                objColumnKouho = New clsKouhoData
                ' The seven star candidates, full column lists for select, insert and update plus
                ' the Japanese header, appear only when AllFlg is set or the word is exactly "*";
                ' Type -1 sets them apart from the Type 0 statement candidates below.
                If AllFlg OrElse Words = "*" Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(select用) "
                    objColumnKouho.Data = MakeSelectColumn(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(select用日本語名付き)"
                    objColumnKouho.Data = MakeSelectColumnJ(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(insert用1 カラム名なしValues)"
                    objColumnKouho.Data = MakeSelectColumnInsert_1(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(insert用2 カラム名ありValues)"
                    objColumnKouho.Data = MakeSelectColumnInsert_2(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(insert用3 insert select)"
                    objColumnKouho.Data = MakeSelectColumnInsert_3(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(update用)"
                    objColumnKouho.Data = MakeSelectColumnUpdate(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(SQLHelper用 日本語カラム名)"
                    objColumnKouho.Data = MakeColumnJ(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If
                strgWords = " "
                If Words <> "" Then
                    strgWords = Words.ToLower
                End If

                ' The backup statement copies the table to "BK", six date digits in yyMMdd form,
                ' "_" and the table name; VData keeps that new name and MData the source. It also
                ' adds an empty table comment, a primary key built from the source's key columns
                ' and a comment per column with its Japanese name.
                strTableKouho = "create table(バックアップ) " + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.MData = TableName
                    objColumnKouho.VData = "BK" + Now.ToString("yyMMdd") + "_" + TableName
                    objColumnKouho.Data = "create table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "as select * from " + TableName + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += "comment on table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "is ''" + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += MakeTableKey(TableName, objColumnKouho.VData) + vbCrLf
                    objColumnKouho.Data += MakeColumnComment(TableName, objColumnKouho.VData) + vbCrLf + vbCrLf

                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                '候補作成
                strTableKouho = "create table(ワーク) " + strTableName
                ' The work-table statement writes the literal <#TABLE_NAME#> wherever the new name
                ' goes, keeps it in VData and sets Dousa 1; this class never replaces the text,
                ' and the key builder receives it too, so the constraint is named
                ' PK_<#TABLE_NAME#>.
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Dousa = 1
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.MData = TableName
                    objColumnKouho.VData = "<#TABLE_NAME#>"
                    objColumnKouho.Data = "create table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "as select * from " + TableName + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += "comment on table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "is ''" + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += MakeTableKey(TableName, "<#TABLE_NAME#>") + vbCrLf
                    objColumnKouho.Data += MakeColumnComment(TableName, "<#TABLE_NAME#>") + vbCrLf + vbCrLf

                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                ' Full select: every column, then the key where clause and key order by. For EMP
                ' with numeric key ID and column NAME in single mode: "select
                ' \r\n\tID\r\n,\tNAME\r\nfrom EMP\r\nwhere \tID =    -- ID\r\norder by ID\r\n",
                ' then a "/" line.
                strTableKouho = "select(フルセット)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho

                    objColumnKouho.Data = "select " + vbCrLf + vbTab
                    objColumnKouho.Data += MakeSelectColumn(TableName) + vbCrLf + "from " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += MakeSelectColumnOrderbyKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf

                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                '候補作成
                strTableKouho = "select(フル日本語[SQL Helper用])" + strTableName
                ' Same text as the full select, followed by the header comment lines from
                ' MakeColumnJ.
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "select " + vbCrLf + vbTab
                    objColumnKouho.Data += MakeSelectColumn(TableName) + vbCrLf + "from " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += MakeSelectColumnOrderbyKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += MakeColumnJ(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                ' Update: "update EMP\r\nset\t", one "column = placeholder" line per column from
                ' MakeSelectColumnUpdate, then the key where clause and a "/" line.
                strTableKouho = "update(フルセット)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "update " + TableName + vbCrLf + "set" + vbTab
                    objColumnKouho.Data += MakeSelectColumnUpdate(TableName) + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                ' Insert with both the column list and the aligned values list from
                ' MakeSelectColumnInsert_2.
                strTableKouho = "insert(フルセット)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "insert into " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnInsert_2(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                ' Insert select: "insert into" the table from a select of all its columns from the
                ' same table, followed by the key where clause.
                strTableKouho = "insert select(フルセット)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "insert into " + TableName + vbCrLf + vbTab
                    objColumnKouho.Data += MakeSelectColumnInsert_3(TableName) + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "delete(フルセット)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "delete from " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "where(キーのみ)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = MakeSelectColumnWhereKey(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "order by(キーのみ)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = MakeSelectColumnOrderbyKey(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)
                End If

                strTableKouho = "group by(キーのみ)" + strTableName
                If AllFlg OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = MakeSelectColumnGroupbyKey(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                ' Lowercase command completions are added only when the key is new: in multi-table
                ' mode this worker runs once per table without KouhoList being cleared, so without
                ' the check the second table would reach the same command key and Add would throw.
                For Each strTemp As String In MeireiCList.Keys
                    If AllFlg OrElse strTemp.ToLower.IndexOf(strgWords) = 0 Then
                        If Not KouhoList.ContainsKey(strTemp) Then
                            '命令小文字
                            KouhoList.Add(strTemp, MeireiCList.Item(strTemp))
                        End If

                    End If
                Next strTemp

                ' In single mode the loaded entry itself is added under its Data; with several
                ' tables a new entry with Key such as "NAME 【B】 " and Data "NAME" is added
                ' instead, so equal column names in two tables stay separate while Data keeps the
                ' bare column name.
                alColumn = CType(ColumnList.Item(TableName), ArrayList)
                For Each objData As clsKouhoData In alColumn
                    ' SimpleFlg or AllFlg lists every column; otherwise prefix matches go to
                    ' KouhoList and, for words of three or more characters, matches later in the
                    ' name go to KouhoSubList.
                    If SimpleFlg OrElse AllFlg OrElse objData.Data.ToLower.IndexOf(strgWords) = 0 Then
                        strColumn1 = objData.Data
                        If Not OneFlg Then
                            objColumnKouho = New clsKouhoData
                            strColumn1 = objData.Data + " " + strTableName
                            objColumnKouho.Key = strColumn1
                            objColumnKouho.Data = objData.Data
                            KouhoList.Add(objColumnKouho.Key, objColumnKouho)
                        Else
                            KouhoList.Add(strColumn1, objData)
                        End If
                    ElseIf strgWords.Length >= 3 AndAlso objData.Data.ToLower.IndexOf(strgWords) <> -1 Then
                        strColumn1 = objData.Data
                        If Not OneFlg Then
                            objColumnKouho = New clsKouhoData
                            strColumn1 = objData.Data + " " + strTableName
                            objColumnKouho.Key = strColumn1
                            objColumnKouho.Data = objData.Data
                            KouhoSubList.Add(objColumnKouho.Key, objColumnKouho)
                        Else
                            KouhoSubList.Add(strColumn1, objData)
                        End If
                    End If
                Next

            Catch ex As Exception
                ErrorMessage = ex.Message
            End Try

        End If

    End Sub

    ''' <summary>
    ''' カラム補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckColumnList2()
        ' Variant of the column worker: an empty word behaves like "*" and matches every
        ' candidate, column names get no substring fallback, the create-table statements carry no
        ' primary key or column comments, and AllFlg and SimpleFlg are not consulted.
        Dim strTableName As String
        Dim strTableKouho As String
        Dim objColumnKouho As clsKouhoData
        Dim strgWords As String
        Dim alColumn As ArrayList
        Dim strColumn1 As String

        If ColumnList.ContainsKey(TableName) Then
            strTableName = ""
            If Not OneFlg Then
                strTableName = "【" + CType(TableNameList.Item(TableName), String) + "】 "
            End If
            Try
                objColumnKouho = New clsKouhoData
                If Words = "" OrElse Words = "*" Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(select用) "
                    objColumnKouho.Data = MakeSelectColumn(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(select用日本語名付き)"
                    objColumnKouho.Data = MakeSelectColumnJ(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(insert用1 カラム名なしValues)"
                    objColumnKouho.Data = MakeSelectColumnInsert_1(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(insert用2 カラム名ありValues)"
                    objColumnKouho.Data = MakeSelectColumnInsert_2(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(insert用3 insert select)"
                    objColumnKouho.Data = MakeSelectColumnInsert_3(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(update用)"
                    objColumnKouho.Data = MakeSelectColumnUpdate(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = -1
                    objColumnKouho.Key = "* " + strTableName + "(SQLHelper用 日本語カラム名)"
                    objColumnKouho.Data = MakeColumnJ(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                ' strgWords stays empty here; every string starts with the empty string, so the
                ' explicit empty test and IndexOf agree.
                strgWords = ""
                If Words <> "" Then
                    strgWords = Words.ToLower
                End If

                strTableKouho = "create table(バックアップ) " + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.MData = TableName
                    objColumnKouho.VData = "BK" + Now.ToString("yyMMdd") + "_" + TableName
                    objColumnKouho.Data = "create table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "as select * from " + TableName + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += "comment on table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "is ''" + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf

                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                '候補作成
                strTableKouho = "create table(ワーク) " + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Dousa = 1
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.MData = TableName
                    objColumnKouho.VData = "<#TABLE_NAME#>"
                    objColumnKouho.Data = "create table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "as select * from " + TableName + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += "comment on table " + objColumnKouho.VData + vbCrLf + vbTab
                    objColumnKouho.Data += "is ''" + vbCrLf
                    objColumnKouho.Data += "/" + vbCrLf + vbCrLf

                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "select(フルセット)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho

                    objColumnKouho.Data = "select " + vbCrLf + vbTab
                    objColumnKouho.Data += MakeSelectColumn(TableName) + vbCrLf + "from " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += MakeSelectColumnOrderbyKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf

                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                '候補作成
                strTableKouho = "select(フル日本語[SQL Helper用])" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "select " + vbCrLf + vbTab
                    objColumnKouho.Data += MakeSelectColumn(TableName) + vbCrLf + "from " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += MakeSelectColumnOrderbyKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    objColumnKouho.Data += MakeColumnJ(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "update(フルセット)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "update " + TableName + vbCrLf + "set" + vbTab
                    objColumnKouho.Data += MakeSelectColumnUpdate(TableName) + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "insert(フルセット)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "insert into " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnInsert_2(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "insert select(フルセット)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "insert into " + TableName + vbCrLf + vbTab
                    objColumnKouho.Data += MakeSelectColumnInsert_3(TableName) + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "delete(フルセット)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = "delete from " + TableName + vbCrLf
                    objColumnKouho.Data += MakeSelectColumnWhereKey(TableName)
                    objColumnKouho.Data += vbCrLf + "/" + vbCrLf + vbCrLf
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "where(キーのみ)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = MakeSelectColumnWhereKey(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "order by(キーのみ)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = MakeSelectColumnOrderbyKey(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If

                strTableKouho = "group by(キーのみ)" + strTableName
                If strgWords = "" OrElse strTableKouho.ToLower.IndexOf(strgWords) = 0 Then
                    objColumnKouho = New clsKouhoData
                    objColumnKouho.Type = 0
                    objColumnKouho.Key = strTableKouho
                    objColumnKouho.Data = MakeSelectColumnGroupbyKey(TableName)
                    KouhoList.Add(objColumnKouho.Key, objColumnKouho)

                End If


                For Each strTemp As String In MeireiCList.Keys
                    If strgWords = "" OrElse strTemp.ToLower.IndexOf(strgWords) = 0 Then
                        If Not KouhoList.ContainsKey(strTemp) Then
                            '命令小文字
                            KouhoList.Add(strTemp, MeireiCList.Item(strTemp))
                        End If

                    End If
                Next strTemp

                alColumn = CType(ColumnList.Item(TableName), ArrayList)
                For Each objData As clsKouhoData In alColumn
                    If strgWords = "" OrElse objData.Data.ToLower.IndexOf(strgWords) = 0 Then
                        strColumn1 = objData.Data
                        If Not OneFlg Then
                            objColumnKouho = New clsKouhoData
                            strColumn1 = objData.Data + " " + strTableName
                            objColumnKouho.Key = strColumn1
                            objColumnKouho.Data = objData.Data
                            KouhoList.Add(objColumnKouho.Key, objColumnKouho)
                        Else
                            KouhoList.Add(strColumn1, objData)
                        End If
                    End If
                Next

            Catch ex As Exception
                ErrorMessage = ex.Message
            End Try

        End If

    End Sub

    ''' <summary>
    ''' 値補完
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckValueList(ByRef i_objList As ListBox, ByRef i_strWord As String)
        ' Value search over ValueList as last filled by GetValueList, using KouhoList only; AllFlg
        ' is reset by the worker, not here, and SimpleFlg plays no part.
        KouhoListBox = i_objList
        Words = i_strWord
        KouhoListBox.Items.Clear()
        Call KouhoList.Clear()

        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckValueList))
        objThread.Start()

        While objThread.IsAlive
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While

        For Each str As String In KouhoList.Keys
            KouhoListBox.Items.Add(str)
        Next
    End Sub

    ''' <summary>
    ''' 値補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckValueList()
        ' strWords starts empty and IndexOf("") is 0, so an empty word matches every value, unlike
        ' the other workers whose " " default matches almost nothing.
        Dim strWords As String = ""
        Dim strKouho As String
        Dim i As Integer


        Try
            '位置調整
            If Words <> "" Then
                strWords = Words.ToLower
            End If

            i = 0
            '値
            For Each strKouho In ValueList.Keys
                If AllFlg OrElse strKouho.ToLower.IndexOf(strWords) = 0 Then
                    KouhoList.Add(strKouho, ValueList.Item(strKouho))
                    i += 1
                    ' i counts matches, not entries scanned, and the loop stops at the 1000th
                    ' unless VAllFlg is True; because ValueList is sorted, the 1000 shown are the
                    ' first matches in key order.
                    If i >= 1000 And Not VAllFlg Then
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try
        ' AllFlg is cleared on the worker thread after the loop, also when the loop ended in an
        ' exception.
        AllFlg = False
    End Sub

    ''' <summary>
    ''' カラム作成
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumn(ByRef i_strTable As String) As String
        ' Depends on OneFlg from the current search: single mode gives "ID\r\n,\tNAME", several
        ' tables give "EMP.ID\r\n,\tEMP.NAME". Leading commas keep each column on its own line;
        ' CheckColumnList checks that the table is in ColumnList before calling.
        Dim strColumn As String = ""
        Dim strPK As String = ""
        If Not OneFlg Then
            strPK = i_strTable + "."
        End If
        Dim intNext As Integer = 0

        Dim alColumn As ArrayList = CType(ColumnList.Item(i_strTable), ArrayList)
        For Each objData As clsKouhoData In alColumn
            If intNext <> 0 Then
                strColumn += vbCrLf + "," + vbTab
            End If
            strColumn += strPK + objData.Data
            intNext += 1
        Next
        Return strColumn
    End Function

    ''' <summary>
    ''' カラム作成
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnJ(ByRef i_strTable As String) As String
        ' Same layout, each column followed by " as " and its first Japanese name from
        ' GetFirstJData.
        Dim strColumn As String = ""
        Dim strPK As String = ""
        If Not OneFlg Then
            strPK = i_strTable + "."
        End If
        Dim intNext As Integer = 0

        Dim alColumn As ArrayList = CType(ColumnList.Item(i_strTable), ArrayList)
        For Each objData As clsKouhoData In alColumn
            If intNext <> 0 Then
                strColumn += vbCrLf + "," + vbTab
            End If
            strColumn += strPK + objData.Data + " as "
            strColumn += objData.GetFirstJData
            intNext += 1
        Next
        Return strColumn
    End Function

    ''' <summary>
    ''' インサートインサート
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnInsert_1(ByRef i_strTable As String) As String
        ' Builds only the values part, one placeholder per column followed by a "-- column"
        ' comment. With numeric ID and varchar NAME: " values (   -- ID\r\n,\t''   --
        ' NAME\r\n\t)". Each value line ends in a line comment, so the comma starts the next line
        ' and the closing parenthesis gets its own line; after the comment SQL would ignore them.
        Dim intNext As Integer = 0
        Dim strvalue As String = " values ("

        Dim alColumn As ArrayList = CType(ColumnList.Item(i_strTable), ArrayList)
        For Each objData As clsKouhoData In alColumn
            If intNext <> 0 Then
                strvalue += vbCrLf + "," + vbTab
            End If

            ' Character types get '', eNum gets no value, and eDate gets SYSDATE. Any other type gets no
            ' text but still its separating comma and line break.
            Select Case objData.DataType
                Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                    strvalue = strvalue + "''" + "   -- " + objData.Data
                Case clsKouhoData.enumDataType.eNum
                    strvalue = strvalue + "" + "   -- " + objData.Data
                Case clsKouhoData.enumDataType.eDate
                    strvalue = strvalue + "SYSDATE" + "   -- " + objData.Data
                Case Else

            End Select
            intNext += 1
        Next

        strvalue += vbCrLf + vbTab + ")"
        Return strvalue
    End Function

    ''' <summary>
    ''' インサートインサート
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnInsert_2(ByRef i_strTable As String) As String
        ' Column list and values list are built in one pass so they stay aligned; the ID/NAME
        ' example gives " (\r\n\tID\r\n,\tNAME\r\n\t) values (\r\n\t   -- ID\r\n,\t''   --
        ' NAME\r\n\t)".
        Dim strinsert As String = " (" + vbCrLf + vbTab
        Dim strvalue As String = " values (" + vbCrLf + vbTab
        Dim intNext As Integer = 0

        Dim alColumn As ArrayList = CType(ColumnList.Item(i_strTable), ArrayList)
        For Each objData As clsKouhoData In alColumn
            If intNext <> 0 Then
                strinsert += vbCrLf + "," + vbTab
                strvalue += vbCrLf + "," + vbTab
            End If
            strinsert = strinsert + objData.Data

            Select Case objData.DataType
                Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                    strvalue = strvalue + "''" + "   -- " + objData.Data
                Case clsKouhoData.enumDataType.eNum
                    strvalue = strvalue + "" + "   -- " + objData.Data
                Case clsKouhoData.enumDataType.eDate
                    strvalue = strvalue + "SYSDATE" + "   -- " + objData.Data
                Case Else

            End Select

            intNext += 1
        Next

        strinsert += vbCrLf + vbTab + ")"
        strvalue += vbCrLf + vbTab + ")"

        MakeSelectColumnInsert_2 = strinsert + strvalue
    End Function

    ''' <summary>
    ''' インサートセレクト
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnInsert_3(ByRef i_strTable As String) As String
        ' Example for EMP with ID and NAME: " select ID\r\n,\tNAME\r\n\tfrom EMP"; the source is
        ' the same table, and the insert-select candidate appends the key where clause.
        Dim strselect As String = " select "
        Dim intNext As Integer = 0

        Dim alColumn As ArrayList = CType(ColumnList.Item(i_strTable), ArrayList)
        For Each objData As clsKouhoData In alColumn
            If intNext <> 0 Then
                strselect += vbCrLf + "," + vbTab
            End If
            strselect += objData.Data
            intNext += 1
        Next

        strselect += vbCrLf + vbTab
        strselect = strselect + "from " + i_strTable

        Return strselect
    End Function

    ''' <summary>
    ''' アップデート
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnUpdate(ByRef i_strTable As String) As String
        ' One "column = placeholder   -- column" line per column; numeric ID and varchar NAME give
        ' "ID =    -- ID\r\n,\tNAME = ''   -- NAME".
        Dim strSet As String = ""
        Dim intNext As Integer = 0

        Dim alColumn As ArrayList = CType(ColumnList.Item(i_strTable), ArrayList)
        For Each objData As clsKouhoData In alColumn
            If intNext <> 0 Then
                strSet += vbCrLf + "," + vbTab
            End If


            Select Case objData.DataType
                Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                    strSet = strSet + objData.Data + " = " + "''" + "   -- " + objData.Data
                Case clsKouhoData.enumDataType.eNum
                    strSet = strSet + objData.Data + " = " + "" + "   -- " + objData.Data
                Case clsKouhoData.enumDataType.eDate
                    strSet = strSet + objData.Data + " = " + "SYSDATE" + "   -- " + objData.Data
                Case Else

            End Select


            intNext += 1
        Next

        Return strSet
    End Function

    ''' <summary>
    ''' WHEREキーのみ
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnWhereKey(ByRef i_strTable As String) As String
        ' Only columns with KeyFlg take part, joined by "and", and the text always ends with a
        ' line break; two keys give "where \tID =    -- ID\r\nand\tCODE = ''   -- CODE\r\n". Any
        ' exception sets ErrorMessage and returns the text built so far.
        Dim strWhere As String = "where " + vbTab
        Dim intNext As Integer
        Dim alColumn As ArrayList

        Try
            intNext = 0


            alColumn = CType(ColumnList.Item(i_strTable), ArrayList)
            For Each objData As clsKouhoData In alColumn
                If objData.KeyFlg Then

                    If intNext <> 0 Then
                        strWhere += vbCrLf + "and" & vbTab
                    End If

                    Select Case objData.DataType
                        Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                            strWhere = strWhere + objData.Data + " = " + "''" + "   -- " + objData.Data
                        Case clsKouhoData.enumDataType.eNum
                            strWhere = strWhere + objData.Data + " = " + "" + "   -- " + objData.Data
                        Case clsKouhoData.enumDataType.eDate
                            strWhere = strWhere + objData.Data + " = " + "SYSDATE" + "   -- " + objData.Data

                    End Select

                    intNext += 1
                End If
            Next
            strWhere += vbCrLf
        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try

        Return strWhere
    End Function

    ''' <summary>
    ''' order byキーのみ
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnOrderbyKey(ByRef i_strTable As String) As String
        ' Key columns comma-separated on one line in ArrayList order, e.g. "order by ID,
        ' CODE\r\n".
        Dim strWhere As String = "order by "
        Dim intNext As Integer
        Dim alColumn As ArrayList

        Try
            intNext = 0


            alColumn = CType(ColumnList.Item(i_strTable), ArrayList)
            For Each objData As clsKouhoData In alColumn
                If objData.KeyFlg Then

                    If intNext <> 0 Then
                        strWhere += ", "
                    End If

                    strWhere = strWhere + objData.Data
                    intNext += 1
                End If
            Next
            strWhere += vbCrLf
        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try

        Return strWhere
    End Function

    ''' <summary>
    ''' group byキーのみ
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnGroupbyKey(ByRef i_strTable As String) As String
        ' Same construction as the order by clause, with "group by".
        Dim strWhere As String = "group by "
        Dim intNext As Integer
        Dim alColumn As ArrayList

        Try
            intNext = 0


            alColumn = CType(ColumnList.Item(i_strTable), ArrayList)
            For Each objData As clsKouhoData In alColumn
                If objData.KeyFlg Then

                    If intNext <> 0 Then
                        strWhere += ", "
                    End If

                    strWhere = strWhere + objData.Data
                    intNext += 1
                End If
            Next
            strWhere += vbCrLf
        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try

        Return strWhere
    End Function

    ''' <summary>
    ''' ウェアキー
    ''' </summary>
    ''' <param name="i_strTable1">テーブル1</param>
    ''' <param name="i_strTable2">テーブル2</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnWhereKey(ByRef i_strTable1 As String, ByRef i_strTable2 As String) As String
        ' Conditions come from the first table's key columns only. A key also found by name in the
        ' second table becomes an equality between them; otherwise it gets a typed placeholder.
        ' Each side is qualified by its column entry's Key, which MakeVirtualData sets to the
        ' table name; on that basis EMP keys DEPT_ID, EMP_ID and DEPT's DEPT_ID give "where
        ' EMP.DEPT_ID = DEPT.DEPT_ID\r\nand\tEMP.EMP_ID =    -- EMP_ID\r\n".
        Dim strWhere As String = "where "
        Dim intNext As Integer
        Dim alColumn As ArrayList
        Dim strColumnList As Hashtable
        Dim objData As clsKouhoData

        Try
            intNext = 0

            alColumn = CType(ColumnList.Item(i_strTable2), ArrayList)
            strColumnList = New Hashtable

            ' The second table's columns are indexed by name for lookup; a repeated name keeps its
            ' first entry.
            For Each objData In alColumn
                If Not strColumnList.ContainsKey(objData.Data) Then
                    strColumnList.Add(objData.Data, objData)
                End If
            Next

            alColumn = CType(ColumnList.Item(i_strTable1), ArrayList)

            For Each objData1 As clsKouhoData In alColumn
                If objData1.KeyFlg Then

                    If intNext <> 0 Then
                        strWhere += vbCrLf + "and" & vbTab
                    End If

                    If strColumnList.ContainsKey(objData1.Data) Then
                        '２テーブルに存在する場合
                        objData = CType(strColumnList.Item(objData1.Data), clsKouhoData)
                        strWhere = strWhere + objData1.Key + "." + objData1.Data + " = " + objData.Key + "." + objData1.Data
                    Else
                        '１テーブルにのみ存在する場合
                        strWhere = strWhere + objData1.Key + "."

                        Select Case objData1.DataType
                            Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                                strWhere = strWhere + objData1.Data + " = " + "''" + "   -- " + objData1.Data
                            Case clsKouhoData.enumDataType.eNum
                                strWhere = strWhere + objData1.Data + " = " + "" + "   -- " + objData1.Data
                            Case clsKouhoData.enumDataType.eDate
                                strWhere = strWhere + objData1.Data + " = " + "SYSDATE" + "   -- " + objData1.Data
                        End Select
                    End If
                    intNext += 1
                End If
            Next

            strWhere += vbCrLf
        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try

        Return strWhere
    End Function

    ''' <summary>
    ''' 引数二つの比較作成
    ''' </summary>
    ''' <param name="i_strTable1"></param>
    ''' <param name="i_strTable2"></param>
    ''' <remarks></remarks>
    Private Function MakeSelectColumnHikakuWith(ByRef i_strTable1 As String, ByRef i_strTable2 As String, ByVal i_blAllFlg As Boolean) As String
        ' Builds a side-by-side comparison of two tables aliased A and B: for each column name
        ' both have, A's value, B's value and a ○/× marker for equality, joined on shared key
        ' columns. With i_blAllFlg False an extra condition keeps only rows where at least one
        ' shared column differs. A commented header line with one label per output column follows
        ' the statement.
        Dim strSelect As String = "select "
        Dim intNext As Integer
        Dim alColumn As ArrayList
        Dim strColumnList As Hashtable
        Dim objData As clsKouhoData

        Try
            intNext = 0

            alColumn = CType(ColumnList.Item(i_strTable2), ArrayList)
            strColumnList = New Hashtable

            For Each objData In alColumn
                If Not strColumnList.ContainsKey(objData.Data) Then
                    strColumnList.Add(objData.Data, objData)
                End If
            Next

            Dim strTableName1 As String
            Dim strTableName2 As String
            Dim strSelectKouho1 As String
            Dim strWhereKouho1 As String
            Dim strAndKouho As String
            Dim strHed As String
            Dim blFlgTemp As Boolean
            'テーブルの外部名を作成
            strTableName1 = CType(TableNameList.Item(i_strTable1), String)
            strTableName2 = CType(TableNameList.Item(i_strTable2), String)
            'selectKouho文字列の作成
            strSelectKouho1 = "select "
            'Whereの部品
            strWhereKouho1 = "where "
            strAndKouho = "and ("
            strHed = ""
            'フラグ初期化
            blFlgTemp = False
            alColumn = CType(ColumnList.Item(i_strTable1), ArrayList)
            ' intNext numbers output columns from 1, three per shared column: the k-th shared
            ' column gives C_(3k−2) from A, C_(3k−1) from B and C_3k for the marker, so the second
            ' shared column gives C_4, C_5 and C_6.
            intNext = 1
            For Each objData1 As clsKouhoData In alColumn
                'colunの開始
                If blFlgTemp AndAlso strColumnList.ContainsKey(objData1.Data) Then
                    strSelectKouho1 += vbCrLf + "," + vbTab
                    strAndKouho += vbCrLf + vbTab + "or " + vbTab
                    blFlgTemp = False
                End If

                If strColumnList.ContainsKey(objData1.Data) Then
                    objData = CType(strColumnList.Item(objData1.Data), clsKouhoData)
                    'SelectKouho文字列の作成
                    '「A.xxxx as Cxx1,」
                    '「B.xxxx as Cxx2,」
                    '「case when nvl(xxxx, '')=nvl(xxxx,'') then ○ else × end as Cxx3」
                    strSelectKouho1 = strSelectKouho1 + "A." + objData1.Data + " as C_" + CStr(intNext)
                    ' The separator after the A column and the "case when" after the B column are
                    ' written at once, since each shared column always produces all three outputs.
                    strSelectKouho1 += vbCrLf + "," + vbTab
                    If objData1.GetFirstJData <> "" Then
                        strHed += clsCommon.AddQuoteString(objData1.GetFirstJData + "_" + strTableName1) + vbTab
                    Else
                        strHed += clsCommon.AddQuoteString(objData.Data + "_" + strTableName1) + vbTab
                    End If
                    intNext += 1
                    strSelectKouho1 = strSelectKouho1 + "B." + objData.Data + " as C_" + CStr(intNext)
                    strSelectKouho1 += vbCrLf + "," + vbTab + "case when "
                    If objData.GetFirstJData <> "" Then
                        strHed += clsCommon.AddQuoteString(objData.GetFirstJData + "_" + strTableName2) + vbTab
                    Else
                        strHed += clsCommon.AddQuoteString(objData1.Data + "_" + strTableName2) + vbTab
                    End If
                    intNext += 1
                    ' nvl puts the same value on both sides for null ('@' for text, -1 for
                    ' numbers, SYSDATE for dates), so two nulls compare equal and the marker shows
                    ' ○ for them.
                    Select Case objData1.DataType
                        Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                            strSelectKouho1 = strSelectKouho1 + " nvl(A." + objData1.Data + ", '@') = nvl(B." + objData.Data + ", '@')"
                        Case clsKouhoData.enumDataType.eNum
                            strSelectKouho1 = strSelectKouho1 + " nvl(A." + objData1.Data + ", -1) = nvl(B." + objData.Data + ", -1)"
                        Case clsKouhoData.enumDataType.eDate
                            strSelectKouho1 = strSelectKouho1 + " nvl(A." + objData1.Data + ", SYSDATE) = nvl(B." + objData.Data + ", SYSDATE)"
                    End Select

                    strSelectKouho1 = strSelectKouho1 + " then '○' else '×' end as C_" + CStr(intNext)
                    If objData1.GetFirstJData <> "" Then
                        ' A's label uses the first table's Japanese name and B's the second
                        ' table's, each falling back to the column name and suffixed with that
                        ' table's bracket key; the marker's label ends in "_差違".
                        strHed += clsCommon.AddQuoteString(objData1.GetFirstJData + "_差違") + vbTab
                    Else
                        strHed += clsCommon.AddQuoteString(objData.Data + "_差違") + vbTab
                    End If
                    intNext += 1
                    Select Case objData1.DataType
                        Case clsKouhoData.enumDataType.eNVarChar, clsKouhoData.enumDataType.eVarChar, clsKouhoData.enumDataType.eChar
                            ' In differences-only mode each shared column adds a "<>" test to the
                            ' "and (" group, joined by "or", so a row is kept when any one column
                            ' differs.
                            If Not i_blAllFlg Then
                                strAndKouho = strAndKouho + " nvl(A." + objData1.Data + ", '@') <> nvl(B." + objData.Data + ", '@')"
                            End If
                        Case clsKouhoData.enumDataType.eNum
                            If Not i_blAllFlg Then
                                strAndKouho = strAndKouho + " nvl(A." + objData1.Data + ", -1) <> nvl(B." + objData.Data + ", -1)"
                            End If

                        Case clsKouhoData.enumDataType.eDate
                            If Not i_blAllFlg Then
                                strAndKouho = strAndKouho + " nvl(A." + objData1.Data + ", SYSDATE) <> nvl(B." + objData.Data + ", SYSDATE)"
                            End If

                    End Select

                    blFlgTemp = True
                End If
            Next
            If Not i_blAllFlg Then
                ' The group is closed only in differences-only mode; the full mode never uses it.
                strAndKouho += ") "
            End If

            intNext = 0
            blFlgTemp = False
            ' The join uses the first table's key columns that also exist in the second, e.g.
            ' "where A.ID = B.ID\r\nand \tA.CODE = B.CODE"; key columns absent from the second
            ' table are skipped, with no placeholder.
            For Each objData1 As clsKouhoData In alColumn
                If objData1.KeyFlg Then
                    If blFlgTemp Then
                        strWhereKouho1 = strWhereKouho1 + vbCrLf + "and " + vbTab
                        blFlgTemp = False
                    End If

                    If strColumnList.ContainsKey(objData1.Data) Then
                        objData = CType(strColumnList.Item(objData1.Data), clsKouhoData)
                        strWhereKouho1 = strWhereKouho1 + "A." + objData1.Data + " = "
                        strWhereKouho1 = strWhereKouho1 + "B." + objData.Data
                        blFlgTemp = True
                    End If
                    intNext += 1
                End If
            Next
            ' Final layout: the select list, "from" with both tables as A and B on separate lines,
            ' the join, then the difference group if any, and a "/" line.
            strSelect = strSelectKouho1 + vbCrLf + "from " + vbTab + i_strTable1 + " A"
            strSelect = strSelect + vbCrLf + "," + vbTab + i_strTable2 + " B"
            strSelect = strSelect + vbCrLf + strWhereKouho1
            If Not i_blAllFlg Then
                strSelect = strSelect + vbCrLf + strAndKouho + vbCrLf + "/" + vbCrLf
            Else
                strSelect = strSelect + vbCrLf + "/" + vbCrLf
            End If


            strSelect += vbCrLf
            strSelect += vbCrLf + "-- " + "ヘッダの出力" + vbCrLf
            ' Every header label was followed by a tab, so one more tab makes a double tab at the
            ' end, which Replace removes: "X\tY\t" becomes "X\tY".
            strHed += vbTab
            strHed = strHed.Replace(vbTab + vbTab, "")
            strSelect += vbCrLf + "-- " + strHed + vbCrLf

        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try

        Return strSelect
    End Function

    ''' <summary>
    ''' カラムの日本語名を作成
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <remarks></remarks>
    Private Function MakeColumnJ(ByRef i_strTable As String) As String
        ' Produces two comment lines, a fixed heading and all first Japanese names joined by tabs;
        ' an exception inside the loop returns an empty string, since strHed is assigned only
        ' after it.
        Dim strHed As String = ""
        Dim strhedj As String
        Dim intNext As Integer = 0
        Dim alColumn As ArrayList
        Try
            strhedj = ""

            alColumn = CType(ColumnList.Item(i_strTable), ArrayList)

            For Each objData As clsKouhoData In alColumn
                If intNext <> 0 Then
                    strhedj += vbTab
                End If
                strhedj += clsCommon.AddQuoteString(objData.GetFirstJData)
                intNext += 1
            Next
            strHed = vbCrLf + "-- " + "ヘッダの出力" + vbCrLf

            strHed += vbCrLf + "-- " + strhedj + vbCrLf

        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try
        Return strHed
    End Function

    ''' <summary>
    ''' テーブルのキーを作成
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <param name="i_strNTable"></param>
    ''' <remarks></remarks>
    Private Function MakeTableKey(ByRef i_strTable As String, Optional ByRef i_strNTable As String = "<#TABLE_NAME#>") As String
        ' With key columns ID and CODE and new name EMP2 the result is "alter table EMP2 add
        ' constraint PK_EMP2 primary key (ID, CODE)\r\n/\r\n\r\n"; a table without key columns
        ' gives an empty string and so no constraint statement.
        Dim strkey As String = ""
        Dim intNext As Integer
        Dim strJcolumn As String
        Dim alColumn As ArrayList

        Try

            intNext = 0
            strJcolumn = ""

            alColumn = CType(ColumnList.Item(i_strTable), ArrayList)

            For Each objData As clsKouhoData In alColumn
                If objData.KeyFlg Then 'キーだったら

                    If intNext <> 0 Then
                        strJcolumn += ", "
                    End If
                    strJcolumn += objData.Data
                    intNext += 1
                End If
            Next
            If intNext <> 0 Then '1個でもキーが存在する場合
                strkey = "alter table " + i_strNTable + " add constraint " + "PK_" + i_strNTable + " primary key ("
                strkey += strJcolumn + ")" + vbCrLf
                strkey += "/" + vbCrLf
                strkey += vbCrLf
            End If

        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try
        Return strkey
    End Function

    ''' <summary>
    ''' テーブルカラムの説明を作成
    ''' </summary>
    ''' <param name="i_strTable"></param>
    ''' <param name="i_strNTable"></param>
    ''' <remarks></remarks>
    Private Function MakeColumnComment(ByRef i_strTable As String, Optional ByRef i_strNTable As String = "<#TABLE_NAME#>") As String
        ' One statement per column, each followed by a "/" line and a blank line between columns;
        ' double quotes are removed from the Japanese name before it is wrapped in single quotes,
        ' so column NAME named X on EMP2 gives "comment on column EMP2.NAME IS 'X'".
        Dim strkey As String = ""
        Dim intNext As Integer
        Dim strJcolumn As String
        Dim alColumn As ArrayList

        Try

            intNext = 0
            strJcolumn = ""

            alColumn = CType(ColumnList.Item(i_strTable), ArrayList)

            For Each objData As clsKouhoData In alColumn

                If intNext <> 0 Then
                    strJcolumn += vbCrLf
                End If

                strJcolumn += "comment on column " + i_strNTable + "." + objData.Data + " IS " + "'" + objData.GetFirstJData.Replace("""", "") + "'" + vbCrLf
                strJcolumn += "/" + vbCrLf

                intNext += 1
            Next

            strkey = strJcolumn

        Catch ex As Exception
            ErrorMessage = ex.Message
        End Try
        Return strkey
    End Function

    ''' <summary>
    ''' テーブルが存在するか
    ''' </summary>
    ''' <param name="i_strTable">テーブル名</param>
    ''' <returns>どちらでもtrue</returns>
    ''' <remarks></remarks>
    Public Function ExistTable(ByRef i_strTable As String) As Boolean
        ' Looks in ColumnList rather than TableList, so it is True only for tables whose columns
        ' were loaded or copied by MakeVirtualData; IsTable is the TableList test.
        Return ColumnList.ContainsKey(i_strTable)
    End Function

    ''' <summary>
    ''' メソッド補完
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckMethodList(ByRef i_objList As ListBox, ByRef i_strWord As String, ByRef i_strStored As String)
        ' PackageName is set before the worker starts because the worker picks its method list by
        ' it; AllFlg and SimpleFlg play no part in this search and are not reset.
        KouhoListBox = i_objList
        Words = i_strWord
        KouhoListBox.Items.Clear()
        Call KouhoList.Clear()
        PackageName = i_strStored
        Dim objThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf CheckMethodList))
        objThread.Start()

        While objThread.IsAlive
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(50)
        End While

        For Each str As String In KouhoList.Keys
            KouhoListBox.Items.Add(str)
        Next
    End Sub

    ''' <summary>
    ''' メソッド補完
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckMethodList()
        Dim strWords As String
        Dim objKouhoData As clsKouhoData
        Dim alMethod As ArrayList

        ' An unknown package adds nothing. An empty word lists every method, otherwise the prefix
        ' test applies, and a name already present is skipped, so a name repeated in one list
        ' gives one candidate, the first in list order.
        If MethodList.ContainsKey(PackageName) Then
            Try
                strWords = ""
                If Words <> "" Then
                    strWords = Words.ToLower
                End If

                alMethod = CType(MethodList.Item(PackageName), ArrayList)
                For Each objKouhoData In alMethod
                    If strWords = "" OrElse objKouhoData.Data.ToLower.IndexOf(strWords) = 0 Then
                        If Not KouhoList.ContainsKey(objKouhoData.Data) Then
                            KouhoList.Add(objKouhoData.Data, objKouhoData)
                        End If
                    End If
                Next

            Catch ex As Exception
                ErrorMessage = ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' ストアドが存在するか
    ''' </summary>
    ''' <param name="i_strStored">ストアド名</param>
    ''' <returns>どちらでもtrue</returns>
    ''' <remarks></remarks>
    Public Function ExistStored(ByRef i_strStored As String) As Boolean
        ' Tests MethodList keys, the names that own a method list, not StoredList.
        Return MethodList.ContainsKey(i_strStored)
    End Function

#End Region

#Region "面倒処理"

    ''' <summary>
    ''' バーチャル要素作成
    ''' </summary>
    ''' <param name="i_strMotoTable">Copy元テーブル</param>
    ''' <param name="i_strSakiTable">Copyテーブル</param>
    ''' <remarks></remarks>
    Public Sub MakeVirtualData(ByRef i_strMotoTable As String, ByRef i_strSakiTable As String)
        ' Makes i_strSakiTable known to completion as a copy of i_strMotoTable: a table entry plus
        ' a column list with the same names, types, key flags and Japanese names. Nothing happens
        ' when the names are equal or the source table is unknown; an existing entry under the new
        ' name is replaced.
        If i_strMotoTable <> i_strSakiTable AndAlso TableList.ContainsKey(i_strMotoTable) Then
            'テーブル作成
            Dim objTData As clsKouhoData
            objTData = CType(TableList.Item(i_strMotoTable), clsKouhoData)
            Dim objKouhoData As clsKouhoData
            objKouhoData = New clsKouhoData
            objKouhoData.Type = enumKouhoType.K_TYPE_TABLE
            objKouhoData.Key = i_strSakiTable
            ' Data gets a trailing space, e.g. "EMP2 ", while Key stays "EMP2".
            objKouhoData.Data = i_strSakiTable + " "
            objKouhoData.BackCursorNum = 0
            If Not TableList.ContainsKey(objKouhoData.Key) Then
                TableList.Add(objKouhoData.Key, objKouhoData)
            Else
                TableList.Item(objKouhoData.Key) = objKouhoData
            End If

            ' When the source has no column list only the table entry is made, and no column list
            ' is created for the copy.
            If ColumnList.ContainsKey(i_strMotoTable) Then
                '元のカラム一覧を取得
                Dim alColumn As ArrayList = CType(ColumnList.Item(i_strMotoTable), ArrayList)
                '先のカラム一覧を作成
                Dim alColumnNew As New ArrayList
                ' Each new column entry takes the new table name as Key, which the two-table
                ' MakeSelectColumnWhereKey uses as the qualifier; MakeJDataList fills the new
                ' entry's JData from the source entry.
                For Each objData As clsKouhoData In alColumn
                    objKouhoData = New clsKouhoData
                    objKouhoData.Type = enumKouhoType.K_TYPE_COLUMN
                    objKouhoData.Key = i_strSakiTable
                    objKouhoData.Data = objData.Data
                    objData.MakeJDataList(objKouhoData.JData)
                    objKouhoData.BackCursorNum = 0
                    objKouhoData.DataType = objData.DataType
                    objKouhoData.KeyFlg = objData.KeyFlg
                    alColumnNew.Add(objKouhoData)
                Next
                If Not ColumnList.ContainsKey(i_strSakiTable) Then
                    ColumnList.Add(i_strSakiTable, alColumnNew)
                Else
                    ColumnList.Item(i_strSakiTable) = alColumnNew
                End If
            End If
        End If
    End Sub

    '********************
    'BINDカラムデータ送信
    '********************
    Public Sub SetColumnData(ByRef i_strValue As String)
        ' Stores a filter for the column last passed to GetValueList, so that call has to come
        ' first; a later GetValueList for the same column removes the filter again before
        ' querying, while value lists of other columns of the table are narrowed by it.
        If VColumnList.ContainsKey(VColumnName) Then
            VColumnList.Item(VColumnName) = i_strValue
        Else
            VColumnList.Add(VColumnName, i_strValue)
        End If
    End Sub

    ''' <summary>
    ''' An empty value removes an existing filter and does nothing for an absent one; ErrorMessage
    ''' carries the feedback text for each change. VTableName is updated while the filters of other
    ''' columns are kept.
    ''' </summary>
    Public Sub SetColumnData(ByRef i_strTable As String, ByRef i_strColumn As String, ByRef i_strValue As String)
        VTableName = i_strTable
        If VColumnList.ContainsKey(i_strColumn) Then
            If i_strValue = "" Then
                VColumnList.Remove(i_strColumn)
                ErrorMessage = i_strColumn + "を除外しました"
            Else
                VColumnList.Item(i_strColumn) = i_strValue
                ErrorMessage = i_strColumn + "に" + i_strValue + "を設定しました"
            End If
        Else
            If i_strValue <> "" Then
                VColumnList.Add(i_strColumn, i_strValue)
                ErrorMessage = i_strColumn + "に" + i_strValue + "を設定しました"
            End If
        End If
    End Sub

    '************************
    'BINDカラムデータクリア
    '************************
    Public Sub ClearColumnData()
        ' Drops all filters but keeps the table and column, so the next GetValueList for the same
        ' table runs unfiltered.
        VColumnList.Clear()
    End Sub

    '************************
    'BINDカラムデータ全部クリア
    '************************
    Public Sub ClearValueData()
        ' Full reset; with VTableName empty, the next GetValueList for any non-empty table clears
        ' VColumnList again anyway.
        VTableName = ""
        VColumnName = ""
        VColumnList.Clear()
    End Sub

    '************************
    'ワークフォルダの設定
    '************************
    Public Sub SetInitialDirectory(ByRef i_strPath As String)
        ' Path "out" gives Data "spool out"; the entry is replaced in place when present and added
        ' otherwise.
        NowFolder = i_strPath
        Dim objKouhoData As clsKouhoData
        objKouhoData = New clsKouhoData
        objKouhoData.Key = "spool"
        objKouhoData.Data = "spool " + NowFolder
        objKouhoData.BackCursorNum = 0
        If MeireiList.ContainsKey("spool") Then
            MeireiList.Item("spool") = objKouhoData
        Else
            MeireiList.Add("spool", objKouhoData)
        End If
    End Sub

    Public Function IsTable(ByRef i_strTable As String) As Boolean
        ' TableList test, true for loaded tables and for copies made by MakeVirtualData even when
        ' no columns are known.
        Return TableList.ContainsKey(i_strTable)
    End Function

#End Region


    Public Function GetTableList() As SortedList
        ' Returns the live list, not a copy, as do the three getters below; anything a caller
        ' changes in it is seen by later searches here.
        Return TableList
    End Function

    Public Function GetColumnList() As SortedList
        Return ColumnList
    End Function

    Public Function GetStoredList() As SortedList
        Return StoredList
    End Function

    Public Function GetMethodList() As SortedList
        Return MethodList
    End Function

End Class
