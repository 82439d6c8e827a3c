''' <summary>
''' Holds one title entry: a display title, an in-use flag, connection details, and favourite and
''' history lists. LoadData and SaveData turn the main fields into one "&lt;#KUGIRI#&gt;"-joined
''' line, the password passing through clsCommon.MakeAngoOn on save and MakeAngoOff on load. The two
''' lists are kept as separate lines through their own Load and Save methods; FileName and UseFlg
''' are in neither line.
''' </summary>
Public Class clsTitleData
    Public FileName As String = ""
    Public Title As String = ""
    'タイトル設定で使用する
    Public OpenFlg As String = "0"

    'DB選択で使用する
    Public User As String = ""
    Public Password As String = ""
    Public Schema As String = ""
    Public DBType As Integer = 1
    Public UpdateEnable As String = "1"

    'メニュー
    Public FavoriteList As New ArrayList
    Public HistryList As New ArrayList

    'システムでのみ使用
    Public UseFlg As Boolean = False

    Sub New()

    End Sub

    ''' <summary>
    ''' Fields are taken by index in SaveData's order; a shorter line leaves the rest unchanged, so
    ''' a five-field line keeps DBType and UpdateEnable as they were.
    ''' </summary>
    Public Sub LoadData(ByRef i_strData As String)
        Dim strTitleData() As String = Split(i_strData, "<#KUGIRI#>")

        Dim cnt As Integer = 0
        For Each strData As String In strTitleData

            Select Case cnt
                Case 0
                    Me.Title = strData
                Case 1
                    Me.OpenFlg = strData
                Case 2
                    Me.User = strData
                Case 3
                    Me.Password = clsCommon.MakeAngoOff(strData)
                Case 4
                    Me.Schema = strData
                Case 5
                    ' TryParse writes 0 into DBType before returning False, so DBType has to be
                    ' set back explicitly.
                    If Integer.TryParse(strData, Me.DBType) = False Then
                        '数値じゃないときは強制Oracle
                        Me.DBType = 1
                    End If
                Case 6
                    Me.UpdateEnable = strData
            End Select

            cnt = cnt + 1
        Next

    End Sub

    ''' <summary>
    '''お気に入りListの読込み
    ''' </summary>
    ''' <param name="i_strData">ListのHTML保存</param>
    ''' <remarks></remarks>
    Public Sub LoadFavoriteList(ByRef i_strData As String)
        Me.FavoriteList.Clear()
        Dim strJokenData() As String = Split(i_strData, "<#KUGIRI#>")

        For Each strData As String In strJokenData
            ' Empty pieces are dropped, including the one after the trailing delimiter that
            ' SaveFavoriteList writes.
            If strData <> "" Then
                Me.FavoriteList.Add(strData)
            End If
        Next
    End Sub

    ''' <summary>
    '''履歴Listの読込み
    ''' </summary>
    ''' <param name="i_strData">ListのHTML保存</param>
    ''' <remarks></remarks>
    Public Sub LoadHistoryList(ByRef i_strData As String)
        Me.HistryList.Clear()

        Dim strJokenData() As String = Split(i_strData, "<#KUGIRI#>")

        For Each strData As String In strJokenData
            If strData <> "" Then
                Me.HistryList.Add(strData)
            End If
        Next
    End Sub

    Public Function SaveData()
        Dim strData As Object = Me.Title & "<#KUGIRI#>" & Me.OpenFlg & "<#KUGIRI#>" & Me.User & "<#KUGIRI#>" & clsCommon.MakeAngoOn(Password) & "<#KUGIRI#>" & Me.Schema & "<#KUGIRI#>" & Me.DBType & "<#KUGIRI#>" & Me.UpdateEnable

        Return strData
    End Function

    Public Function SaveFavoriteList()
        Dim strData As Object = ""
        For Each strData2 As String In Me.FavoriteList
            ' Every item, the last included, is followed by the delimiter: "a" and "b" give
            ' "a<#KUGIRI#>b<#KUGIRI#>".
            strData = strData & strData2 & "<#KUGIRI#>"
        Next

        Return strData
    End Function

    Public Function SaveHistoryList()
        Dim strData As Object = ""
        For Each strData2 As String In Me.HistryList
            strData = strData & strData2 & "<#KUGIRI#>"
        Next

        Return strData
    End Function

    ''' <summary>
    ''' Lists are copied item by item, so later changes to the source lists do not show here;
    ''' FileName and UpdateEnable are not copied.
    ''' </summary>
    Public Sub CopyData(ByRef i_InData As clsTitleData)
        Me.Title = i_InData.Title
        Me.OpenFlg = i_InData.OpenFlg
        Me.User = i_InData.User
        Me.Password = i_InData.Password
        Me.Schema = i_InData.Schema
        Me.DBType = i_InData.DBType
        Me.UseFlg = i_InData.UseFlg

        Me.FavoriteList.Clear()
        For Each strFav As String In i_InData.FavoriteList
            Me.FavoriteList.Add(strFav)
        Next

        '履歴
        Me.HistryList.Clear()
        For Each strHis As String In i_InData.HistryList
            Me.HistryList.Add(strHis)
        Next
    End Sub

    Public Function GetTitle() As String
        ' OpenFlg "1", User "APP", Schema "DB1" and Title "Main" give "【使用中】APP@DB1 Main"; any
        ' other OpenFlg omits the prefix.
        Dim strReturn As String = (If(Me.OpenFlg = "1", "【使用中】", "")) & Me.User & "@" & Me.Schema & " " & Me.Title

        Return strReturn
    End Function

End Class
