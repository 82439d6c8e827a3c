''' <summary>
''' Defines the kinds of completion candidate and clsKouhoData, one candidate: Key is its label,
''' Data the text it stands for, BackCursorNum a character count from the end of Data, and JData a
''' sorted set of strings. AddJData stores the text after clsCommon.AddQuoteString and skips values
''' already present; GetFirstJData returns the first key in sort order, or an empty string when
''' JData is empty.
''' </summary>
Public Enum enumKouhoType
    K_TYPE_TABLE = 1
    K_TYPE_STORED = 2
    K_TYPE_COLUMN = 3
    K_TYPE_FUNCTION = 4
    K_TYPE_COMMAND = 8
    K_TYPE_SYSTEM = 9
End Enum

Public Class clsKouhoData
    Public Enum enumDataType
        eNVarChar = 0
        eVarChar = 1
        eChar = 2
        [eNum] = 3
        eDate = 4
    End Enum

    Public Type As Integer = 0
    Public Dousa As Integer = 0
    Public Key As String = ""
    Public Data As String = ""

    Public JData As New SortedList
    Public VData As String = ""
    Public MData As String = ""

    Public BackCursorNum As Integer = 0

    Public DataType As Integer
    Public KeyFlg As Boolean = False

    Public Sub AddJData(ByRef i_strData As String)
        Dim strData As String = clsCommon.AddQuoteString(i_strData)

        If JData.ContainsKey(strData) = False Then
            JData.Add(strData, strData)
        End If

    End Sub

    Public Sub MakeJDataList(ByRef o_aryList As SortedList)

        For Each strKey As String In JData.Keys
            o_aryList.Add(strKey, strKey)
        Next

    End Sub

    Public Function GetFirstJData() As String
        Dim strData As String = ""
        For Each tmpStr As String In JData.Keys
            strData = tmpStr
            Exit For
        Next

        Return strData
    End Function
End Class
