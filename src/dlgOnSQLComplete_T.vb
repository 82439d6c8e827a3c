''' <summary>
''' Callback taking an ArrayList and a Boolean by reference, so a handler's assignments reach the
''' caller's variables.
''' </summary>
Public Delegate Sub OnSQLCompleteT(ByRef i_aryCompleteData As ArrayList, ByRef i_blCancel As Boolean)
