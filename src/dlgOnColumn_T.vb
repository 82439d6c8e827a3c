''' <summary>
''' Callback signature taking a Hashtable by reference, so a handler may replace the caller's table.
''' </summary>
Public Delegate Sub OnColumnT(ByRef i_htColumn As Hashtable)
