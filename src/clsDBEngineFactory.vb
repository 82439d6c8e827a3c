''' <summary>
''' Maps a connection record's DBType to an engine: 1 gives Oracle, 2 SQL Server, any other code
''' returns Nothing.
''' </summary>
Public Class clsDBEngineFactory

    Public Shared Function CreateDBEngine(ByRef i_objDBData As clsDbData) As clsBaseEngine
        Dim objEngine As clsBaseEngine = Nothing
        Select Case i_objDBData.DBType
            Case 1
                objEngine = New clsOracleEngine(i_objDBData)
            Case 2
                objEngine = New clsSQLServerEngine(i_objDBData)
        End Select

        Return objEngine


    End Function


End Class
