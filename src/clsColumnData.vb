''' <summary>
''' Plain data holder pairing a column name with its ColumnJName.
''' </summary>
Public Class clsColumnData
    Public ColumnName As String
    Public ColumnJName As String
End Class
