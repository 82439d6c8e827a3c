''' <summary>
''' Stand-in (stubs/): a command run by SQLite. What it does beyond handing the SQL on as it is:
''' - COMMENT ON TABLE|COLUMN and CREATE [OR REPLACE] PROCEDURE|FUNCTION|PACKAGE [BODY] are kept
'''   in the database file (StubCatalog); nothing is compiled.
''' - A BEGIN ... END; block runs its statements in order (no variables, IF, loops or exception
'''   handlers); DBMS_OUTPUT.PUT_LINE(expr) evaluates expr and keeps the line for
'''   DBMS_OUTPUT.GET_LINE (CommandType.StoredProcedure with the out parameters line and status).
''' - CommandType.StoredProcedure PACKAGE.PROCEDURE or PROCEDURE runs the kept procedure's body as
'''   a block, its parameters replaced by the command's parameters of the same names (in values
'''   only: nothing is assigned to out parameters).
''' - Oracle's "a = b(+)" outer join becomes a LEFT JOIN, SYSDATE the local time; LENGTHB and
'''   TO_DATE are SQLite functions of StubCatalog.
''' </summary>
Public Class StubCommand
    Inherits DbCommand

    Private m_objCmd As New SqliteCommand
    ' SQLite's parameters take no output direction, so the command keeps plain ADO.NET ones.
    Private m_objParams As DbParameterCollection = New SqlClient.SqlCommand().Parameters
    Private m_objConn As StubConnection = Nothing
    Private m_objTran As StubTransaction = Nothing

    Public Overrides Property CommandText As String = ""
    Public Overrides Property CommandTimeout As Integer = 30
    Public Overrides Property CommandType As CommandType = CommandType.Text
    Public Overrides Property UpdatedRowSource As UpdateRowSource
    Public Overrides Property DesignTimeVisible As Boolean

    Protected Overrides Property DbConnection As DbConnection
        Get
            Return m_objConn
        End Get
        Set(value As DbConnection)
            m_objConn = value
        End Set
    End Property

    Protected Overrides Property DbTransaction As DbTransaction
        Get
            Return m_objTran
        End Get
        Set(value As DbTransaction)
            m_objTran = value
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return m_objParams
        End Get
    End Property

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return New SqlClient.SqlParameter
    End Function

    Public Overrides Sub Cancel()
    End Sub

    Public Overrides Sub Prepare()
    End Sub

    Public Overrides Function ExecuteScalar() As Object
        Using objReader As DbDataReader = ExecuteDbDataReader(CommandBehavior.Default)
            Return If(objReader.Read, objReader(0), Nothing)
        End Using
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        If CommandType = CommandType.StoredProcedure Then
            Return CallProcedure()
        End If
        Dim strSQL As String = StripEnd(CommandText)
        If StubCatalog.KeepComment(m_objConn, strSQL) OrElse StubCatalog.KeepProgram(m_objConn, strSQL) Then
            Return 0
        End If
        Dim objBlock As Match = Regex.Match(strSQL, "^\s*(?:DECLARE\b.*?)?\bBEGIN\b(.*)\bEND\b\s*[\w$#]*\s*;?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If objBlock.Success Then
            RunBlock(objBlock.Groups(1).Value)
            Return -1
        End If
        Return Inner(strSQL).ExecuteNonQuery()
    End Function

    Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
        Return Inner(StripEnd(CommandText)).ExecuteReader(behavior)
    End Function

    ''' <summary>
    ''' The SQLite command for one statement, in this command's connection, with its parameters.
    ''' </summary>
    Private Function Inner(ByVal i_strSQL As String) As SqliteCommand
        m_objCmd.Connection = m_objConn.Inner
        m_objCmd.Transaction = If(m_objTran Is Nothing, Nothing, m_objTran.Inner)
        m_objCmd.CommandText = Translate(i_strSQL)
        m_objCmd.Parameters.Clear()
        For Each objParam As DbParameter In m_objParams
            ' ":type" in the SQL takes the parameter named "TYPE"
            Dim objName As Match = Regex.Match(m_objCmd.CommandText, "[:@$]" & Regex.Escape(objParam.ParameterName.TrimStart(":"c, "@"c, "$"c)) & "\b", RegexOptions.IgnoreCase)
            If objName.Success Then m_objCmd.Parameters.Add(New SqliteParameter(objName.Value, If(objParam.Value, DBNull.Value)))
        Next
        Return m_objCmd
    End Function

    ''' <summary>
    ''' Drops a closing "/" line and the closing ";" that SQL*Plus-style text carries.
    ''' </summary>
    Private Shared Function StripEnd(ByVal i_strSQL As String) As String
        Dim strSQL As String = Regex.Replace(i_strSQL, "[\s/]+$", "")
        If Not Regex.IsMatch(strSQL, "\bEND\b\s*[\w$#]*\s*;$", RegexOptions.IgnoreCase) Then
            strSQL = strSQL.TrimEnd(";"c)
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' Oracle SQL that SQLite lacks, outside quoted text.
    ''' </summary>
    Private Shared Function Translate(ByVal i_strSQL As String) As String
        Dim strSQL As String = ReplaceOutsideQuotes(i_strSQL, "\bSYSDATE\b", "datetime('now', 'localtime')")
        If strSQL.Contains("(+)") Then strSQL = OuterJoin(strSQL)
        Return strSQL
    End Function

    Private Shared Function ReplaceOutsideQuotes(ByVal i_strSQL As String, ByVal i_strPattern As String, ByVal i_strReplace As String) As String
        Dim aryPart() As String = Regex.Split(i_strSQL, "('(?:[^']|'')*')")
        For i As Integer = 0 To aryPart.Length - 1 Step 2
            aryPart(i) = Regex.Replace(aryPart(i), i_strPattern, i_strReplace, RegexOptions.IgnoreCase)
        Next
        Return String.Join("", aryPart)
    End Function

    ''' <summary>
    ''' "FROM a, b, (...) C WHERE ... AND x = C.y(+)" becomes "FROM a, b LEFT JOIN (...) C ON x = C.y WHERE ...".
    ''' </summary>
    Private Shared Function OuterJoin(ByVal i_strSQL As String) As String
        Dim reCond As New Regex("\s+(where|and)\s+([\w.]+)\s*=\s*(\w+)\.(\w+)\s*\(\+\)", RegexOptions.IgnoreCase)
        Dim htOn As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each m As Match In reCond.Matches(i_strSQL)
            Dim strOn As String = m.Groups(2).Value & " = " & m.Groups(3).Value & "." & m.Groups(4).Value
            htOn(m.Groups(3).Value) = If(htOn.ContainsKey(m.Groups(3).Value), htOn(m.Groups(3).Value) & " AND ", "") & strOn
        Next
        Dim strSQL As String = reCond.Replace(i_strSQL, Function(m) If(m.Groups(1).Value.ToLower = "where", " where 1 = 1", ""))
        For Each strAlias As String In htOn.Keys
            Dim reItem As New Regex(",(\s*(?:\((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!))\)|[\w.]+)\s+" & strAlias & ")\b", RegexOptions.IgnoreCase)
            strSQL = reItem.Replace(strSQL, " LEFT JOIN$1 ON " & htOn(strAlias), 1)
        Next
        Return strSQL
    End Function

    ''' <summary>
    ''' Runs the statements of a block body in order, in this command's transaction.
    ''' </summary>
    Private Sub RunBlock(ByVal i_strBody As String)
        Dim strBody As String = Regex.Split(i_strBody, "\bEXCEPTION\b", RegexOptions.IgnoreCase)(0)
        For Each strStatement As String In SplitStatements(strBody)
            Dim objPut As Match = Regex.Match(strStatement, "^DBMS_OUTPUT\.PUT_LINE\s*\((.*)\)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If objPut.Success Then
                Dim objValue As Object = Inner("SELECT " & objPut.Groups(1).Value).ExecuteScalar
                m_objConn.OutputLines.Enqueue(Convert.ToString(objValue))
            ElseIf Regex.IsMatch(strStatement, "^(NULL|DBMS_OUTPUT\.ENABLE\b.*)$", RegexOptions.IgnoreCase) Then
            Else
                Inner(strStatement).ExecuteNonQuery()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The statements of a body, split at each ";" outside quoted text.
    ''' </summary>
    Private Shared Function SplitStatements(ByVal i_strBody As String) As List(Of String)
        Dim aryRet As New List(Of String)
        For Each objMatch As Match In Regex.Matches(i_strBody, "(?:'(?:[^']|'')*'|[^;'])+")
            If objMatch.Value.Trim <> "" Then aryRet.Add(objMatch.Value.Trim)
        Next
        Return aryRet
    End Function

    ''' <summary>
    ''' DBMS_OUTPUT.GET_LINE: the next kept line in "line" with status 0, or status 1 when none.
    ''' </summary>
    Private Function CallProcedure() As Integer
        If CommandText.Trim.ToUpper = "DBMS_OUTPUT.GET_LINE" Then
            If m_objConn.OutputLines.Count > 0 Then
                m_objParams("line").Value = m_objConn.OutputLines.Dequeue
                m_objParams("status").Value = 0
            Else
                m_objParams("line").Value = DBNull.Value
                m_objParams("status").Value = 1
            End If
            Return -1
        End If
        Return RunProcedure()
    End Function

    ''' <summary>
    ''' A kept procedure (PACKAGE.PROCEDURE or PROCEDURE): its body runs as a block, with the
    ''' command's parameters in place of the procedure's parameters of the same names.
    ''' </summary>
    Private Function RunProcedure() As Integer
        Dim aryName() As String = CommandText.Trim.ToUpper.Split("."c)
        Dim strProc As String = Regex.Escape(aryName(aryName.Length - 1))
        Dim objSource As Object
        Using objCmd As SqliteCommand = m_objConn.Inner.CreateCommand
            objCmd.CommandText = "SELECT source FROM stub_objects WHERE name = @p0 AND type = @p1"
            objCmd.Parameters.Add(New SqliteParameter("@p0", aryName(0)))
            objCmd.Parameters.Add(New SqliteParameter("@p1", If(aryName.Length > 1, "PACKAGE BODY", "PROCEDURE")))
            objSource = objCmd.ExecuteScalar
        End Using
        Dim objBody As Match = Regex.Match(Convert.ToString(objSource), "\bPROCEDURE\s+""?" & strProc & "\b.*?\b(?:IS|AS)\b.*?\bBEGIN\b(.*?)\bEND\b\s*(?:""?" & strProc & """?)?\s*;", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not objBody.Success Then
            Throw New InvalidOperationException("スタンドイン: ストアド " & CommandText & " がありません")
        End If
        Dim strBody As String = objBody.Groups(1).Value
        For Each objParam As DbParameter In m_objParams
            strBody = ReplaceOutsideQuotes(strBody, "(?<![:@$\w])" & Regex.Escape(objParam.ParameterName) & "\b", ":" & objParam.ParameterName)
        Next
        RunBlock(strBody)
        Return -1
    End Function
End Class
