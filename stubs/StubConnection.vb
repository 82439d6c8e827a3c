''' <summary>
''' Stand-in (stubs/): a connection to the SQLite file named by Data Source (and Database, as
''' "source@db") in the folder of the StubDataFolder setting (default: the program's folder).
''' A name with no file is refused. It keeps the DBMS_OUTPUT lines of its session.
''' </summary>
Public Class StubConnection
    Inherits DbConnection

    Private m_strConnectionString As String = ""
    Private m_strName As String = ""
    Friend Inner As SqliteConnection = Nothing
    Friend UserID As String = ""
    Friend OutputLines As New Queue(Of String)

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(StubLengthB))
        SqliteFunction.RegisterFunction(GetType(StubToDate))
        SqliteFunction.RegisterFunction(GetType(StubNvl))
    End Sub

    Public Overrides Property ConnectionString As String
        Get
            Return m_strConnectionString
        End Get
        Set(value As String)
            m_strConnectionString = value
        End Set
    End Property

    Public Overrides ReadOnly Property Database As String
        Get
            ' Database and DataSource both give the same "source@db" name, whereas SqlClient gives
            ' the database in Database and the server in DataSource.
            Return m_strName
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return m_strName
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            ' A fixed text, unlike the real clients, which report the server's version.
            Return "SQLite stand-in"
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return If(Inner Is Nothing, ConnectionState.Closed, ConnectionState.Open)
        End Get
    End Property

    Public Overrides Sub ChangeDatabase(databaseName As String)
        Throw New NotSupportedException("ChangeDatabase")
    End Sub

    Public Overrides Sub Open()
        Dim objBuilder As New DbConnectionStringBuilder
        objBuilder.ConnectionString = m_strConnectionString
        m_strName = objBuilder("Data Source")
        If objBuilder.ContainsKey("Database") Then m_strName &= "@" & objBuilder("Database")
        If objBuilder.ContainsKey("User ID") Then UserID = objBuilder("User ID")

        Dim strFolder As String = Configuration.ConfigurationManager.AppSettings("StubDataFolder")
        strFolder = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(strFolder, ""))
        Dim strFile As String = IO.Path.Combine(strFolder, m_strName & ".db")
        If Not IO.File.Exists(strFile) Then
            Throw New IO.FileNotFoundException("データベース「" & m_strName & "」がありません（スタンドイン: " & strFile & "）")
        End If

        Inner = New SqliteConnection("Data Source=" & strFile & ";Journal Mode=WAL")
        Inner.Open()
        Execute("PRAGMA busy_timeout=10000")
        StubCatalog.Prepare(Me)
    End Sub

    Public Overrides Sub Close()
        If Inner IsNot Nothing Then
            Inner.Close()
            Inner.Dispose()
            Inner = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A deferred BEGIN: a reader is not blocked while another session holds a write transaction.
    ''' </summary>
    Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
        ' The requested isolation level is ignored and ReadCommitted is always asked of SQLite,
        ' whereas the real clients use the level they are given.
        Return New StubTransaction(Me, Inner.BeginTransaction(IsolationLevel.ReadCommitted))
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Dim objCmd As New StubCommand
        objCmd.Connection = Me
        Return objCmd
    End Function

    Friend Function Execute(ByVal i_strSQL As String, ParamArray i_aryValues() As Object) As Integer
        Using objCmd As SqliteCommand = Inner.CreateCommand
            objCmd.CommandText = i_strSQL
            For i As Integer = 0 To i_aryValues.Length - 1
                objCmd.Parameters.Add(New SqliteParameter("@p" & i, i_aryValues(i)))
            Next
            Return objCmd.ExecuteNonQuery()
        End Using
    End Function
End Class

''' <summary>
''' Stand-in (stubs/): a real SQLite transaction.
''' </summary>
Public Class StubTransaction
    Inherits DbTransaction

    Private m_objConn As StubConnection
    Friend Inner As SqliteTransaction

    Public Sub New(ByVal i_objConn As StubConnection, ByVal i_objTran As SqliteTransaction)
        m_objConn = i_objConn
        Inner = i_objTran
    End Sub

    Protected Overrides ReadOnly Property DbConnection As DbConnection
        Get
            Return m_objConn
        End Get
    End Property

    Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
        Get
            Return Inner.IsolationLevel
        End Get
    End Property

    Public Overrides Sub Commit()
        Inner.Commit()
    End Sub

    Public Overrides Sub Rollback()
        Inner.Rollback()
    End Sub
End Class
