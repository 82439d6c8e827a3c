''' <summary>
''' Callback taking a String by reference, so a handler can replace the caller's text.
''' </summary>
Public Delegate Sub OnSQLExceptionT(ByRef o_strMessage As String)
