''' <summary>
''' The script window's session: statements, messages, commit and rollback, blocks
''' with DBMS_OUTPUT, stored programs, and SQL run through its transaction.
''' </summary>
Public Class PlusTest

    ''' <summary>
    ''' Filled by OnSimpleMessage and read after each Run; xUnit gives every test a new instance, so
    ''' these never carry over between tests.
    ''' </summary>
    Private m_aryMessage As New List(Of String)
    Private m_blEnd As Boolean

    ''' <summary>
    ''' NewPlus wires the session's message, start and end callbacks into the two fields.
    ''' </summary>
    Private Function NewPlus(ByVal i_objData As clsDbData) As clsSQLHelperPlus
        Dim objPlus As New clsSQLHelperPlus(i_objData)
        objPlus.OnSimpleMessage = Sub(ByRef i_strMessage As String) m_aryMessage.Add(i_strMessage)
        ' OnStart also clears the flag, so an OnEnd left over from an earlier run cannot be taken
        ' for this one.
        objPlus.OnStart = Sub() m_blEnd = False
        objPlus.OnEnd = Sub() m_blEnd = True
        Return objPlus
    End Function

    ''' <summary>
    ''' Run clears the messages and the flag before starting, then blocks until OnEnd or the timeout
    ''' in WaitFor.
    ''' </summary>
    Private Sub Run(ByVal i_fnStart As Action)
        m_aryMessage.Clear()
        m_blEnd = False
        i_fnStart()
        WaitFor(Function() m_blEnd)
    End Sub

    <Fact>
    Public Sub StatementsCommitAndRollbackInTheSessionTransaction()
        Dim objData As clsDbData = MakeDb("plus", 1)
        Using objPlus As clsSQLHelperPlus = NewPlus(objData)
            ' One message per statement: the insert adds 30, and the update hits DEPTNO 20 and 30,
            ' hence "2件更新".
            Run(Sub() objPlus.ExecuteSQLs("insert into DEPT values (30, 'SALES');" & vbCrLf & "update DEPT set DNAME = 'OPS' where DEPTNO >= 20;" & vbCrLf))
            Assert.Equal(New String() {"1件追加しました。", "2件更新しました。"}, m_aryMessage.ToArray)
            ' Query opens its own connection, so the session's uncommitted OPS rows are not
            ' visible yet.
            Assert.DoesNotContain("OPS", Query(objData, "select DNAME from DEPT"))

            ' Ctrl+P: SQL through the session's connection sees its uncommitted rows
            Dim objExec As New clsSQLExecute(objData, New clsKouhoKanri)
            ' Handing over the session's database object, connection and transaction makes
            ' ExecuteSQL_Plus run inside the open transaction.
            objExec.m_objDB = objPlus.m_objDB
            objExec.m_objCon = objPlus.m_objConn
            objExec.m_objTran = objPlus.m_objTran
            objExec.ExecuteSQL_Plus("select count(*) from DEPT where DNAME = 'OPS'", "")
            WaitFor(Function() objExec.EndFlg)
            ' The count line follows the header line, so "2" is found after an LF.
            Assert.Contains(vbLf & "2", objExec.ResultData)

            Run(Sub() objPlus.ExecuteSQLs("commit;"))
            Assert.Equal(New String() {"コミットしました。"}, m_aryMessage.ToArray)
            ' After commit, the separate connection sees OPS.
            Assert.Contains("OPS", Query(objData, "select DNAME from DEPT"))

            Run(Sub() objPlus.ExecuteSQLs("delete from DEPT;" & vbCrLf & "rollback;" & vbCrLf))
            ' Rows 10, 20 and 30 are deleted, hence three, then rolled back, so OPS survives.
            Assert.Equal(New String() {"3件削除しました。", "ロールバックしました。"}, m_aryMessage.ToArray)
            Assert.Contains("OPS", Query(objData, "select DNAME from DEPT"))
        End Using
    End Sub

    <Fact>
    Public Sub ADroppedFileReachesTheDatabaseInItsOwnLetterCase()
        Dim objData As clsDbData = MakeDb("plusfile", 1)
        Dim strFile As String = IO.Path.Combine(DataFolder, "drop.sql")
        ' Lower-case table name and value, to check the text is sent as written.
        IO.File.WriteAllText(strFile, "insert into dept values (91, 'drop1');" & vbCrLf & "commit;" & vbCrLf)
        Using objPlus As clsSQLHelperPlus = NewPlus(objData)
            Run(Sub() objPlus.ExecuteSQLFile(strFile))

            ' a procedure that ends the file with its terminator
            IO.File.WriteAllText(strFile, "CREATE OR REPLACE PROCEDURE P_DROP IS BEGIN NULL; END P_DROP;")
            Run(Sub() objPlus.ExecuteSQLFile(strFile))
            ' Stored-program creation reports one generic success message ending in CRLF.
            Assert.Contains("正常に実行しました。" & vbCrLf, m_aryMessage)

            ' a file that is gone is reported
            Run(Sub() objPlus.ExecuteSQLFile(strFile & ".gone"))
            ' The message for a missing file contains its name.
            Assert.Contains(m_aryMessage, Function(s) s.Contains("drop.sql.gone"))
        End Using
        ' Checked after the session is disposed: the file's own commit kept the row, and 'drop1'
        ' stays lower case.
        Assert.Contains(vbLf & "drop1", Query(objData, "select DNAME from DEPT where DEPTNO = 91"))
    End Sub

    <Fact>
    Public Sub AFailingStatementStopsTheRestAndReportsTheError()
        Dim objData As clsDbData = MakeDb("plusng", 1)
        Using objPlus As clsSQLHelperPlus = NewPlus(objData)
            Dim strError As String = ""
            ' SQL errors reach OnSQLException rather than OnSimpleMessage.
            objPlus.OnSQLException = Sub(ByRef i_strMessage As String) strError = i_strMessage
            Run(Sub() objPlus.ExecuteSQLs("insert into NOSUCH values (1);" & vbCrLf & "insert into DEPT values (50, 'X');" & vbCrLf))
            Assert.Contains("NOSUCH", strError)
            ' The count stays at one, so the second insert, into DEPT, was never run after the
            ' first failed.
            Assert.Equal(1, m_aryMessage.Count)
        End Using
    End Sub

    <Fact>
    Public Sub BlocksPrintTheirLinesAndStoredProgramsAreKept()
        Dim objData As clsDbData = MakeDb("plsql", 1)
        Using objPlus As clsSQLHelperPlus = NewPlus(objData)
            ' A block runs as one unit, and its PUT_LINE output comes out as a message. The count,
            ' 3, includes the row the block just inserted.
            Run(Sub() objPlus.ExecuteSQLs("BEGIN" & vbCrLf & "  INSERT INTO DEPT VALUES (30, 'SALES');" & vbCrLf & "  DBMS_OUTPUT.PUT_LINE('部署数 ' || (SELECT count(*) FROM DEPT));" & vbCrLf & "END;" & vbCrLf))
            Assert.Equal("部署数 3" & vbCrLf, m_aryMessage.Last)

            Run(Sub() objPlus.ExecuteSQLs("CREATE OR REPLACE PACKAGE PKG_NEW AS" & vbCrLf & "  FUNCTION CNT RETURN NUMBER;" & vbCrLf & "END PKG_NEW;" & vbCrLf))
            ' A package specification gets only the generic success message.
            Assert.Equal(New String() {"正常に実行しました。" & vbCrLf}, m_aryMessage.ToArray)

            ' a name holding BEGIN makes no block of the statements
            Run(Sub() objPlus.ExecuteSQLs("create table T_WORK (BEGIN_DATE TEXT);" & vbCrLf & "insert into T_WORK values ('2020');" & vbCrLf))
            ' BEGIN inside the column name BEGIN_DATE must not start a block, so the two
            ' statements run separately with a message each.
            Assert.Equal(New String() {"テーブルが作成されました。", "1件追加しました。"}, m_aryMessage.ToArray)

            ' Committing lets the new clsKouhoKanri connection below see PKG_NEW.
            Run(Sub() objPlus.ExecuteSQLs("commit;"))
        End Using
        Dim objKouho As New clsKouhoKanri(objData)
        WaitFor(Function() objKouho.CompleteFlg)
        Assert.True(objKouho.ExistStored("PKG_NEW"))
    End Sub
End Class
