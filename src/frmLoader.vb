''' <summary>
''' Edits the settings held in the public SQLLoader object through a dialog. It fills the controls
''' from those settings, lets the user pick a table from KouhoKanri, order and check that table's
''' columns and build a key list, and writes everything back in RegistData. ShowExecute must be
''' called first, since it stores KouhoKanri, which SetTableList, SetColumnList and SetColumnInfo
''' read. A table change, or switching the header option to N, rebuilds the columns from KouhoKanri
''' and checks them all. Load instead rebuilds them from the column, check and key lists read from
''' the file.
''' </summary>
Public Class frmLoader

    ''' <summary>
    ''' Public so the caller can read what RegistData stored after ShowDialog returns; each form
    ''' instance creates its own settings object.
    ''' </summary>
    Public SQLLoader As New clsSQLLoader

    Private KouhoKanri As clsKouhoKanri = Nothing

    ''' <summary>
    ''' Check state last applied by SetAllCheck; each call inverts it before applying, so callers
    ''' reset it to False to make the next call check every column.
    ''' </summary>
    Private CheckFlg As Boolean = False
    ''' <summary>
    ''' Set by SetAllCheck, but the table and header handlers clear it after their own call, so only
    ''' the btAll button leaves it True and arms the table-change prompt.
    ''' </summary>
    Private EditFlg As Boolean = False

    ''' <summary>
    ''' Table whose columns are shown; SetColumnInfo looks it up, and the table-change handler
    ''' compares against it and restores it on Cancel.
    ''' </summary>
    Private NowTable As String = ""


    ' ------------------------------------------------------------
    ' コントロール情報を表示
    ' 【引数】 i_objKouhoKanri --- 候補管理オブジェクト
    ' 【戻値】 MsgBoxResult
    ' ------------------------------------------------------------
    Public Function ShowExecute(ByRef i_objKouhoKanri As clsKouhoKanri, ByRef i_strFileName As String) As MsgBoxResult

        '候補管理
        KouhoKanri = i_objKouhoKanri

        'ファイル名チェック
        SQLLoader.CheckFileName(i_strFileName)

        'テーブル情報
        SetTableList()

        'コントロール情報
        SetData()

        '実行
        Return Me.ShowDialog()

    End Function

    ' ------------------------------------------------------------
    ' テーブル名リストを設定する
    ' 【返値】 --- 
    ' ------------------------------------------------------------
    Private Sub SetTableList()

        Dim objKouho As clsKouhoData

        cbTableName.Items.Clear()

        Dim target As SortedList = KouhoKanri.GetTableList
        For Each sKey As String In target.Keys
            objKouho = CType(target(sKey), clsKouhoData)
            ' Only entries whose key equals their trimmed Data are listed, e.g. key "A" with Data
            ' "A " is listed, key "A" with Data "B" is not.
            If sKey = objKouho.Data.Trim Then
                cbTableName.Items.Add(sKey)
            End If
        Next
    End Sub


    ' ------------------------------------------------------------
    ' カラムリストを設定する（ファイルの情報）
    ' 【返値】 --- 
    ' ------------------------------------------------------------
    Private Sub SetColumnListForData()

        Dim sColumn As String
        Dim sCheck As String

        'カラムリスト
        clbColumn.Items.Clear()
        ' Built from the lists the loaded file filled, not from KouhoKanri, so the saved order and
        ' check marks come back.
        For Each sColumn In SQLLoader.m_ColumnList
            clbColumn.Items.Add(sColumn)
        Next

        '選択状況
        Dim iCheck As Integer = 0
        ' m_CheckList is index-aligned with m_ColumnList: "1" checks the item at the same index,
        ' any other value clears it; it must hold no more entries than the column list, since
        ' SetItemChecked needs an existing item.
        For Each sCheck In SQLLoader.m_CheckList
            clbColumn.SetItemChecked(iCheck, (sCheck = "1"))
            iCheck += 1
        Next


        'キーリスト
        lbKeyList.Items.Clear()
        For Each sKey As String In SQLLoader.m_KeyList
            lbKeyList.Items.Add(sKey)
        Next

    End Sub


    ' ------------------------------------------------------------
    ' カラムリストを設定する
    ' 【引数】 i_strTable ・・・ テーブル名
    ' 【返値】 --- 
    ' ------------------------------------------------------------
    Private Sub SetColumnList(ByRef i_strTable As String)

        'オブジェクト
        Dim objKouho As clsKouhoData

        ' Cleared before the lookup, so an unknown table shows no columns; lbKeyList is cleared
        ' only inside the branch and keeps its previous keys in that case.
        clbColumn.Items.Clear()

        Dim target As SortedList = KouhoKanri.GetColumnList
        If target.ContainsKey(i_strTable) Then

            'カラムリスト
            Dim objColumns As ArrayList = CType(target(i_strTable), ArrayList)

            'カラムの情報
            SQLLoader.m_ColumnInfoList = objColumns

            'カラムリスト
            If rbHeaderY.Checked = False Then
                ' Columns and keys are filled only when the header option is N; with Y both stay
                ' empty, matching rbHeaderY_CheckedChanged.
                For Each objKouho In objColumns
                    clbColumn.Items.Add(objKouho.Data)
                Next
            End If


            'キーリスト
            lbKeyList.Items.Clear()
            If rbHeaderY.Checked = False Then
                For Each objKouho In objColumns
                    If objKouho.KeyFlg = True Then
                        lbKeyList.Items.Add(objKouho.Data)
                    End If
                Next
            End If
        End If

    End Sub


    ' ------------------------------------------------------------
    ' コントロールにデータをセットする
    ' 【返値】 --- 
    ' ------------------------------------------------------------
    Private Sub SetData()


        cbTableName.Text = SQLLoader.m_TableName
        NowTable = SQLLoader.m_TableName
        tbKugiri.Text = SQLLoader.GetKugiri

        ' Setting either button raises rbHeaderY.CheckedChanged when the state changes, which
        ' empties or rebuilds the column and key lists.
        If SQLLoader.m_HeaderFlg = True Then
            rbHeaderY.Checked = True
        Else
            rbHeaderN.Checked = True
        End If

        ' Values 0, 1 and 2 map to rbMode1 to rbMode3; any other value leaves the mode buttons as
        ' they were.
        Select Case SQLLoader.m_Mode
            Case 0
                rbMode1.Checked = True
            Case 1
                rbMode2.Checked = True
            Case 2
                rbMode3.Checked = True
        End Select

        If SQLLoader.m_OutSQL = True Then
            rbOutY.Checked = True
        Else
            rbOutN.Checked = True
        End If

        cbRealTime.Checked = SQLLoader.m_RealTimeMode

    End Sub


    ' ------------------------------------------------------------
    ' データをレジストする
    ' 【返値】 --- 
    ' ------------------------------------------------------------
    Private Sub RegistData()

        'テーブル名
        SQLLoader.m_TableName = cbTableName.Text

        '区切り文字
        SQLLoader.m_Kugiri = tbKugiri.Text

        'ヘッダー有り
        SQLLoader.m_HeaderFlg = rbHeaderY.Checked

        'モード
        If rbMode1.Checked = True Then
            ' Inverse of SetData's mapping; if no mode button is checked, m_Mode keeps its earlier
            ' value.
            SQLLoader.m_Mode = 0
        End If

        If rbMode2.Checked = True Then
            SQLLoader.m_Mode = 1
        End If

        If rbMode3.Checked = True Then
            SQLLoader.m_Mode = 2
        End If

        '出力
        SQLLoader.m_OutSQL = rbOutY.Checked
        SQLLoader.m_RealTimeMode = cbRealTime.Checked

        Dim i As Integer

        'カラムリスト
        SQLLoader.m_ColumnList.Clear()
        SQLLoader.m_CheckList.Clear()


        ' Written in the list's current order, so Up and Down moves persist; each check becomes
        ' "1" or "0", the form SetColumnListForData reads back.
        For i = 0 To clbColumn.Items.Count - 1
            SQLLoader.m_ColumnList.Add(CType(clbColumn.Items(i), String))
            SQLLoader.m_CheckList.Add(If(clbColumn.GetItemChecked(i) = True, "1", "0"))
        Next

        'カラム情報
        SetColumnInfo()


        'キーリスト
        SQLLoader.m_KeyList.Clear()
        For i = 0 To lbKeyList.Items.Count - 1
            SQLLoader.m_KeyList.Add(CType(lbKeyList.Items(i), String))
        Next

    End Sub


    ' ------------------------------------------------------------
    ' カラム情報をセットする
    ' 【返値】 --- 
    ' ------------------------------------------------------------
    Private Sub SetColumnInfo()

        'カラムリスト
        Dim target As SortedList = KouhoKanri.GetColumnList

        ' Uses NowTable rather than the combo text; if NowTable is not in KouhoKanri,
        ' m_ColumnInfoList keeps its old value.
        If target.ContainsKey(NowTable) Then

            'カラムリスト
            Dim objColumns As ArrayList = CType(target(NowTable), ArrayList)

            'カラムの情報
            SQLLoader.m_ColumnInfoList = objColumns


        End If

    End Sub

    ' ------------------------------------------------------------
    ' カラムの全チェック処理
    ' 【返値】 --- 
    ' ------------------------------------------------------------
    Private Sub SetAllCheck()

        ' Callers that check all automatically clear this again afterwards.
        EditFlg = True

        ' Inverts and then applies: starting from False, the first call checks every column, the
        ' next clears them all.
        If CheckFlg = False Then
            'チェック状況は無し
            CheckFlg = True
        Else
            'チェック状況は有り
            CheckFlg = False
        End If

        Dim i As Integer

        For i = 0 To clbColumn.Items.Count - 1
            clbColumn.SetItemChecked(i, CheckFlg)
        Next

    End Sub

    Private Sub cbTableName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTableName.SelectedIndexChanged

        ' Prompts only after a check-all from btAll, and only if a table was set and the text
        ' differs, e.g. NowTable "A", text "B", EditFlg True.
        If EditFlg = True AndAlso NowTable <> "" AndAlso NowTable <> cbTableName.Text Then

            If MsgBox("カラム情報に変更がありますがよろしいですか？", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "テーブル変更") = MsgBoxResult.Cancel Then
                cbTableName.Text = NowTable
                Exit Sub
            End If

        End If

        EditFlg = False
        ' Reset so the following SetAllCheck checks every new column; EditFlg is cleared again
        ' after it because that call sets it.
        CheckFlg = False
        NowTable = cbTableName.Text
        SetColumnList(cbTableName.Text)
        SetAllCheck()

        EditFlg = False
    End Sub

    Private Sub btAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAll.Click

        SetAllCheck()

    End Sub


    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Controls are copied into SQLLoader first so the file matches what is on screen, not
            ' the last OK.
            RegistData()
            SQLLoader.SaveFile(SaveFileDialog1.FileName)
            MsgBox("保存しました。", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "設定保存")
        End If

    End Sub

    Private Sub btLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLoad.Click

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            SQLLoader.LoadFile(OpenFileDialog1.FileName)
            ' SetData may raise the table and header handlers, so SetColumnListForData runs
            ' afterwards to replace their lists with the file's columns, checks and keys.
            SetData()
            SetColumnListForData()
            ' Works from NowTable, which SetData has just set to the loaded table name.
            SetColumnInfo()
            MsgBox("読込ました。", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "設定読込")
        End If

    End Sub

    Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click

        ' Sets no DialogResult here; it only stores the control values in SQLLoader.
        RegistData()

    End Sub

    Private Sub btDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDown.Click

        Dim w_iCurrent As Integer = clbColumn.SelectedIndex

        ' Needs a selection that is not last; e.g. index 2 of 5 swaps text and check mark with
        ' index 3, then selects 3 so repeated clicks keep moving the same column.
        If w_iCurrent <> -1 AndAlso w_iCurrent < clbColumn.Items.Count - 1 Then

            Dim sStr As String = CType(clbColumn.Items(w_iCurrent), String)
            Dim blnCurrent As Boolean = clbColumn.GetItemChecked(w_iCurrent)

            clbColumn.Items(w_iCurrent) = clbColumn.Items(w_iCurrent + 1)
            clbColumn.SetItemChecked(w_iCurrent, clbColumn.GetItemChecked(w_iCurrent + 1))


            clbColumn.Items(w_iCurrent + 1) = sStr
            clbColumn.SetItemChecked(w_iCurrent + 1, blnCurrent)

            clbColumn.SelectedIndex = w_iCurrent + 1

        End If


    End Sub

    Private Sub btUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUp.Click

        Dim w_iCurrent As Integer = clbColumn.SelectedIndex

        ' Mirror of btDown; index 0 cannot move up.
        If w_iCurrent <> -1 AndAlso w_iCurrent > 0 Then

            Dim sStr As String = CType(clbColumn.Items(w_iCurrent), String)
            Dim blnCurrent As Boolean = clbColumn.GetItemChecked(w_iCurrent)

            clbColumn.Items(w_iCurrent) = clbColumn.Items(w_iCurrent - 1)
            clbColumn.SetItemChecked(w_iCurrent, clbColumn.GetItemChecked(w_iCurrent - 1))


            clbColumn.Items(w_iCurrent - 1) = sStr
            clbColumn.SetItemChecked(w_iCurrent - 1, blnCurrent)

            clbColumn.SelectedIndex = w_iCurrent - 1

        End If
    End Sub


    Private Sub btRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRight.Click

        Dim w_iCurrent As Integer = clbColumn.SelectedIndex

        If w_iCurrent <> -1 Then

            Dim sStr As String = CType(clbColumn.Items(w_iCurrent), String)

            ' Keeps each column name once in the key list; FindStringExact ignores case, so "ID"
            ' also blocks "id".
            If lbKeyList.FindStringExact(sStr) = -1 Then
                lbKeyList.Items.Add(sStr)
            End If
        End If

    End Sub

    Private Sub btLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btLeft.Click

        Dim w_iCurrent As Integer = lbKeyList.SelectedIndex

        ' Removes only the key; the column list and its checks are unchanged.
        If w_iCurrent <> -1 Then
            lbKeyList.Items.RemoveAt(w_iCurrent)
        End If
    End Sub

    Private Sub rbHeaderY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbHeaderY.CheckedChanged

        ' CheckedChanged fires on both transitions; with a header the lists are emptied and not
        ' rebuilt, so RegistData then saves empty column and key lists.
        If rbHeaderY.Checked = True Then
            clbColumn.Items.Clear()
            lbKeyList.Items.Clear()
            Return
        End If

        ' Switching to N rebuilds from the current combo text and checks every column, as the
        ' table-change handler does.
        CheckFlg = False
        SetColumnList(cbTableName.Text)
        SetAllCheck()
        ' As on a table change, this automatic check-all is no edit.
        EditFlg = False
    End Sub
End Class
