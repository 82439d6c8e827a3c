''' <summary>
''' Callback signature with no parameters and no return value.
''' </summary>
Public Delegate Sub OnSQLAllCompleteT()
