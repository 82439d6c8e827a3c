''' <summary>
''' Stand-in (stubs/), not part of the program: an ADO.NET provider that takes the place of the
''' Oracle and SQL Server clients on this machine and hands the SQL to SQLite through
''' Mono.Data.Sqlite; see StubCommand for what it translates and what it does not do.
''' Mono's DbProviderFactories keeps its own System.Data.SqlClient ahead of any config entry, so
''' Register points both invariant names at this factory in the running process; the start command
''' and the tests call it. Run as a program:
'''   SQLHelperS.Stubs.exe [SQLHelperS.exe]        starts the program with the stand-in registered
'''   SQLHelperS.Stubs.exe script.sql folder/name  makes folder/name.db from a script whose
'''                                                statements are separated by lines holding "/"
''' </summary>
Public Class StubFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New StubFactory

    Public Overrides Function CreateConnection() As DbConnection
        Return New StubConnection
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New StubCommand
    End Function

    Public Overrides Function CreateConnectionStringBuilder() As DbConnectionStringBuilder
        Return New DbConnectionStringBuilder
    End Function

    Public Shared Sub Register()
        DbProviderFactories.GetFactoryClasses()
        Dim tblProvider As DataTable = GetType(DbProviderFactories).GetField("_providerTable", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        For Each strInvariant As String In New String() {"Oracle.ManagedDataAccess.Client", "System.Data.SqlClient"}
            Dim objRow As DataRow = tblProvider.Rows.Find(strInvariant)
            If objRow IsNot Nothing Then tblProvider.Rows.Remove(objRow)
            objRow = tblProvider.NewRow
            objRow("Name") = "SQLite stand-in"
            objRow("Description") = "SQLite stand-in"
            objRow("InvariantName") = strInvariant
            objRow("AssemblyQualifiedName") = GetType(StubFactory).AssemblyQualifiedName
            tblProvider.Rows.Add(objRow)
        Next
    End Sub

    Public Shared Sub Main(ByVal i_args() As String)
        If i_args.Length < 2 Then
            ' The program's 新規Window starts this process again with no arguments.
            Dim strExe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SQLHelperS.exe")
            If i_args.Length = 1 Then strExe = IO.Path.GetFullPath(i_args(0))
            Dim objSetup As New AppDomainSetup
            objSetup.ApplicationBase = IO.Path.GetDirectoryName(strExe)
            objSetup.ConfigurationFile = strExe & ".config"
            Dim objDomain As AppDomain = AppDomain.CreateDomain("SQLHelperS", Nothing, objSetup)
            objDomain.DoCallBack(AddressOf Register)
            objDomain.ExecuteAssembly(strExe)
            Return
        End If
        IO.File.WriteAllBytes(i_args(1) & ".db", New Byte() {})
        Using objConn As New StubConnection
            objConn.ConnectionString = "Data Source=" & IO.Path.GetFullPath(i_args(1))
            objConn.Open()
            For Each strSQL As String In Regex.Split(IO.File.ReadAllText(i_args(0)), "^\s*/\s*$", RegexOptions.Multiline)
                If strSQL.Trim <> "" Then
                    Dim objCmd As DbCommand = objConn.CreateCommand
                    objCmd.CommandText = strSQL
                    objCmd.ExecuteNonQuery()
                End If
            Next
        End Using
    End Sub
End Class
