''' <summary>
''' Callback taking a String and a Boolean by reference; assignments to either reach the caller.
''' </summary>
Public Delegate Sub OnSQLExecuteT(ByRef i_strSQL As String, ByRef i_blCancel As Boolean)
