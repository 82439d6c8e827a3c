''' <summary>
''' A database on the stand-in (stubs/), made through the program's own clsDB.
''' </summary>
Friend Module TestDb

    ''' <summary>
    ''' Run in order by MakeDb. Tests rely on the counts: DEPT has 10 and 20, and EMP has three
    ''' rows, two in DEPTNO 20. EMP has comments on the table, EMPNO and ENAME only.
    ''' </summary>
    Private ReadOnly SETUP() As String = {
        "CREATE TABLE DEPT (DEPTNO NUMBER(2) PRIMARY KEY, DNAME VARCHAR2(14))",
        "CREATE TABLE EMP (EMPNO NUMBER(4) PRIMARY KEY, ENAME VARCHAR2(10), HIREDATE DATE, DEPTNO NUMBER(2))",
        "COMMENT ON TABLE EMP IS '社員'",
        "COMMENT ON COLUMN EMP.EMPNO IS '社員番号'",
        "COMMENT ON COLUMN EMP.ENAME IS '社員名;カナ'",
        "INSERT INTO DEPT VALUES (10, 'ACCOUNTING')",
        "INSERT INTO DEPT VALUES (20, 'RESEARCH')",
        "INSERT INTO EMP VALUES (7369, 'SMITH', '1980-12-17 00:00:00', 20)",
        "INSERT INTO EMP VALUES (7499, 'ALLEN', '1981-02-20 00:00:00', 10)",
        "INSERT INTO EMP VALUES (7521, 'WARD', '1981-02-22 00:00:00', 20)",
        "CREATE OR REPLACE PACKAGE BODY PKG_EMP AS" & vbCrLf &
        "  PROCEDURE ADD_DEPT(P_DEPTNO IN NUMBER, P_DNAME IN VARCHAR2) IS" & vbCrLf &
        "  BEGIN" & vbCrLf &
        "    INSERT INTO DEPT (DEPTNO, DNAME) VALUES (P_DEPTNO, P_DNAME);" & vbCrLf &
        "    DBMS_OUTPUT.PUT_LINE('added ' || P_DNAME);" & vbCrLf &
        "  END ADD_DEPT;" & vbCrLf &
        "END PKG_EMP;",
        "CREATE PROCEDURE RAISE_SAL(P_EMPNO IN NUMBER) IS BEGIN NULL; END RAISE_SAL;"}

    ''' <summary>
    ''' The module constructor runs before the first use of any member here, so StubFactory is
    ''' registered before MakeDb connects.
    ''' </summary>
    Sub New()
        SQLHelperS.Stubs.StubFactory.Register()
    End Sub

    ''' <summary>
    ''' The folder sits under the test binaries, and every test database lives there.
    ''' </summary>
    Public Function DataFolder() As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stubdata")
    End Function

    ''' <summary>
    ''' MakeDb deletes every file starting with name.db, writes an empty name.db, then runs SETUP
    ''' through clsDB, so a name used again starts over.
    ''' </summary>
    Public Function MakeDb(ByVal i_strName As String, ByVal i_intDBType As Integer) As clsDbData
        IO.Directory.CreateDirectory(DataFolder)
        For Each strFile As String In IO.Directory.GetFiles(DataFolder, i_strName & ".db*")
            IO.File.Delete(strFile)
        Next
        IO.File.WriteAllBytes(IO.Path.Combine(DataFolder, i_strName & ".db"), New Byte() {})

        Dim objData As New clsDbData
        objData.UserID = "scott"
        objData.Password = "tiger"
        objData.Schema = i_strName
        objData.DBType = i_intDBType
        Dim objDB As New clsDB
        ' The connection opens with the same values stored in objData, so later users reach the
        ' same database.
        Dim objConn As DbConnection = objDB.connectDB(objData.UserID, objData.Password, objData.Schema, objData.DBType)
        For Each strSQL As String In SETUP
            objDB.createDBCommand(strSQL, objConn).ExecuteNonQuery()
        Next
        objDB.closeDB(objConn)
        Return objData
    End Function

    ''' <summary>
    ''' Query runs through a separate clsSQLExecute with no header comment; its result text starts
    ''' with a column-name line.
    ''' </summary>
    Public Function Query(ByVal i_objData As clsDbData, ByVal i_strSQL As String) As String
        Dim objExec As New clsSQLExecute(i_objData, New clsKouhoKanri)
        objExec.ExecuteSQL(i_strSQL, "")
        WaitFor(Function() objExec.EndFlg)
        Return objExec.ResultData
    End Function

    ''' <summary>
    ''' WaitFor polls every 50 ms for up to 30 s. The final check lets a condition met just at the
    ''' deadline pass and fails with "timed out" otherwise.
    ''' </summary>
    Public Sub WaitFor(ByVal i_fnDone As Func(Of Boolean))
        Dim dtEnd As DateTime = Now.AddSeconds(30)
        While Not i_fnDone() AndAlso Now < dtEnd
            Threading.Thread.Sleep(50)
        End While
        Assert.True(i_fnDone(), "timed out")
    End Sub
End Module
