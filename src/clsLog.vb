Public Class clsLog
    Dim Writer As System.IO.StreamWriter = Nothing

    ''' <summary>
    '''Ｆが終わった時点で閉じる処理を呼ばないとデータを反映しない？
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Open(ByRef i_strFileName As String, Optional ByVal i_bolDel As Boolean = False)
        ' Appends by default; i_bolDel = True starts the file afresh. A writer still open is
        ' closed first, so its lines are written.
        Close()
        Writer = New System.IO.StreamWriter(i_strFileName, Not i_bolDel)
    End Sub

    ''' <summary>
    ''' Open must be called first, or Writer is Nothing. Each line is stamped with Now in the
    ''' current culture's format.
    ''' </summary>
    Public Sub WriteData(ByRef i_strMessage As String)
        Dim strToday As String = Now.ToString

        strToday = strToday & " " & i_strMessage
        Writer.WriteLine(strToday)

    End Sub


    Public Sub Close()

        If Writer IsNot Nothing Then
            Writer.Close()
            Writer = Nothing
        End If

    End Sub

End Class
