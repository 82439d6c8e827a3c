''' <summary>
''' The stored procedure runner: procedures from the candidate lists, parameters from the
''' argument catalog, and the call through the script window's session.
''' </summary>
Public Class StoredTest

    ''' <summary>
    ''' getParameter fills the method's ParamList from the catalog; the engine is closed before the
    ''' names are read.
    ''' </summary>
    Private Function Parameters(ByVal i_objData As clsDbData, ByVal i_objMethod As clsSPMethod) As String()
        Dim objEngine As clsBaseEngine = clsDBEngineFactory.CreateDBEngine(i_objData)
        objEngine.getParameter(i_objMethod)
        objEngine.Close()
        Return i_objMethod.ParamList.Select(Function(p) p.Name).ToArray
    End Function

    <Fact>
    Public Sub PackageProcedureRunsWithTheValuesTyped()
        Dim objData As clsDbData = MakeDb("stored", 1)
        Dim objKouho As New clsKouhoKanri(objData)
        WaitFor(Function() objKouho.CompleteFlg)
        Dim objMethod As New clsSPMethod
        objMethod.ShikibetsuName = "PKG_EMP"
        ' The name is the Key of PKG_EMP's first method, ADD_DEPT in SETUP.
        objMethod.Name = CType(CType(objKouho.GetMethodList("PKG_EMP"), ArrayList)(0), clsKouhoData).Key
        ' The parameter names come back in declaration order.
        Assert.Equal(New String() {"P_DEPTNO", "P_DNAME"}, Parameters(objData, objMethod))

        Dim aryMessage As New List(Of String)
        Dim blEnd As Boolean = False
        Using objPlus As New clsSQLHelperPlus(objData)
            objPlus.OnSQLExecute = Sub(ByRef i_strSQL As String, ByRef i_blCancel As Boolean) aryMessage.Add(i_strSQL)
            objPlus.OnSimpleMessage = Sub(ByRef i_strMessage As String) aryMessage.Add(i_strMessage)
            objPlus.OnEnd = Sub() blEnd = True
            ' Both values are passed as strings; the apostrophe in O'BRIEN tests quoting of the
            ' call.
            objPlus.ExecuteStored(objMethod, New ArrayList From {"30", "O'BRIEN"})
            WaitFor(Function() blEnd)
            ' The echoed call lists the values without quotes, and the success message carries the
            ' PUT_LINE output.
            Assert.Equal(New String() {"PKG_EMP.ADD_DEPT(30, O'BRIEN)", "正常に実行しました。" & vbCrLf & "added O'BRIEN" & vbCrLf}, aryMessage.ToArray)
            ' The insert made by the procedure stays uncommitted until Commit.
            Assert.DoesNotContain("O'BRIEN", Query(objData, "select DNAME from DEPT"))
            objPlus.Commit()
        End Using
        ' Query tab-joins the columns of each row.
        Assert.Contains("30" & vbTab & "O'BRIEN", Query(objData, "select DEPTNO, DNAME from DEPT"))
    End Sub

    <Fact>
    Public Sub SqlServerProcedureParametersComeFromSyscolumns()
        Dim objMethod As New clsSPMethod
        ' RAISE_SAL is not in a package, so the same name serves as ShikibetsuName and as Name.
        objMethod.ShikibetsuName = "RAISE_SAL"
        objMethod.Name = "RAISE_SAL"
        Assert.Equal(New String() {"P_EMPNO"}, Parameters(MakeDb("storedms", 2), objMethod))
    End Sub
End Class
