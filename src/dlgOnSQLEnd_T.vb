''' <summary>
''' Parameterless callback signature that returns nothing to its invoker.
''' </summary>
Public Delegate Sub OnSQLEndT()
