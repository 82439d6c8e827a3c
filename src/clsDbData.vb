''' <summary>
''' Holds the login values for one connection and converts them to and from one line of text. The
''' order is UserID, the password through clsCommon.MakeAngoOn, Schema and DBType, joined by
''' "&lt;#KUGIRI#&gt;". LoadData reads the same order back; missing fields keep their old values and
''' extra fields are ignored.
''' </summary>
Public Class clsDbData
    Public UserID As String
    Public Password As String
    Public Schema As String
    Public DBType As Integer = 1

    Public Sub LoadData(ByRef i_strData As String)
        Dim strData As String()
        strData = Split(i_strData, "<#KUGIRI#>")
        Dim i As Integer = 0
        For Each s As String In strData
            Select Case i
                Case 0
                    UserID = s
                Case 1
                    Password = clsCommon.MakeAngoOff(s)
                Case 2
                    Schema = s
                Case 3
                    ' TryParse sets DBType to 0 on failure, so it is put back to 1.
                    If Not Integer.TryParse(s, DBType) Then
                        DBType = 1
                    End If
            End Select
            i = i + 1
        Next
    End Sub

    Public Function SaveData()
        SaveData = UserID + "<#KUGIRI#>" + clsCommon.MakeAngoOn(Password) + "<#KUGIRI#>" + Schema + "<#KUGIRI#>" & DBType
    End Function

    Public Sub FromCopy(ByRef i_objTitleData As clsTitleData)
        UserID = i_objTitleData.User
        Password = i_objTitleData.Password
        Schema = i_objTitleData.Schema
        DBType = i_objTitleData.DBType
    End Sub
End Class
