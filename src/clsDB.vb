' Opens database connections through ADO.NET provider factories, then builds commands, column-name
' lists and null-converted values on top of them. connectDB picks a factory from a numeric type
' code and keeps it in a field. It then builds the connection string from the user, the password
' and the data-source text, and returns the connection open. createDBCommand reuses that stored
' factory, so it yields Nothing until connectDB has run on the same instance. Connections go back
' through closeDB.
Imports System.Data.Common

Public Class clsDB

    ''' <summary>
    ''' Set by connectDB and read by createDBCommand; stays Nothing until a connect call meets a
    ''' known type code.
    ''' </summary>
    Dim factory As DbProviderFactory = Nothing


    Public Function connectDB(ByVal i_strUser As String, ByVal i_strPass As String, ByVal i_strDB As String, ByVal i_intDBType As Integer) As DbConnection
        Dim connection As DbConnection
        Dim blUseOLE As Boolean = False

        Select Case i_intDBType
            Case 1
                ' Tries the managed Oracle provider, then the unmanaged one, then falls back to
                ' OLE DB and flags blUseOLE so the Oracle OLE DB provider name is added below; if
                ' OLE DB also fails, that exception propagates.
                Try
                    factory = DbProviderFactories.GetFactory("Oracle.ManagedDataAccess.Client")
                Catch ex As Exception
                    Try
                        factory = DbProviderFactories.GetFactory("Oracle.DataAccess.Client")
                    Catch ex2 As Exception
                        factory = DbProviderFactories.GetFactory("System.Data.OleDb")
                        blUseOLE = True
                    End Try
                End Try

                '　sqlserver
            Case 2
                factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
                '  OLE(accessとか)
            Case 3
                factory = DbProviderFactories.GetFactory("System.Data.OleDb")

        End Select

        Dim builder = factory.CreateConnectionStringBuilder()
        ' Example: "srv@sales" gives Data Source srv and Database sales, and "orcl" sets only Data
        ' Source. "a@b@c" splits into three parts, so Database stays unset and only "a" is used.
        Dim strData() As String = Strings.Split(i_strDB, "@")
        builder("Data Source") = strData(0)
        builder("User ID") = i_strUser
        builder("Password") = i_strPass
        If strData.Length = 2 Then
            builder("Database") = strData(1)
        End If

        If blUseOLE Then
            builder("Provider") = "OraOLEDB.Oracle"
        End If

        ' The comparison is case-sensitive, so "sys" does not get SYSDBA.
        If i_intDBType = 1 AndAlso i_strUser = "SYS" Then
            builder("DBA Privilege") = "SYSDBA"
        End If

        connection = factory.CreateConnection()
        connection.ConnectionString = builder.ConnectionString
        ' Open throws if the connection fails; on success the caller owns the open connection.
        connection.Open()
        Return connection

    End Function

    Public Sub closeDB(ByRef i_objConn As DbConnection)
        i_objConn.Close()
        i_objConn.Dispose()
    End Sub

    Public Function createDBCommand(ByRef strSQL As String, ByRef i_objConn As DbConnection) As DbCommand
        Dim cmd As DbCommand = Nothing
        ' Yields Nothing when no connectDB call has set a factory yet.
        If factory IsNot Nothing Then
            cmd = factory.CreateCommand()
            cmd.Connection = i_objConn
            cmd.CommandType = CommandType.Text
            cmd.CommandText = strSQL
        End If

        Return cmd
    End Function

    Public Function makeHeaderFromSQL(ByRef i_objDataReader As DbDataReader) As ArrayList
        ' With zero fields intMax is -1, the loop never runs and an empty list comes back.
        Dim intMax As Integer = i_objDataReader.FieldCount - 1
        Dim ary As New ArrayList
        For idx As Integer = 0 To intMax
            ary.Add(i_objDataReader.GetName(idx))
        Next

        Return ary
    End Function


    Public Function ConvertValue(ByRef i_object As Object) As Object

        ' Maps DBNull to Nothing so callers test one null form; every other value is returned as
        ' is.
        If i_object Is System.DBNull.Value Then
            Return Nothing
        Else
            Return i_object
        End If

    End Function


    Public Sub New()

    End Sub


End Class
