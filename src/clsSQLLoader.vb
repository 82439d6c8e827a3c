' Holds the settings for loading one delimited data file into a table. The settings come either
' from the data file's name through CheckFileName or from a saved settings file through LoadFile,
' and SaveFile writes them back. Each source sets only the fields it covers, so any field it skips
' keeps its earlier value. SaveFile and LoadFile share a five-line layout: a #-joined line of
' seven basic values, the column count, and then the column, check and key lists, with each item
' followed by #.
Imports System.IO

Public Class clsSQLLoader
	'ファイル設定一覧
	Public m_Filename As String				'ファイル名
	Public m_TableName As String			'テーブル名
	Public m_ColumnList As New ArrayList	'カラム一覧
	Public m_CheckList As New ArrayList		'チェック一覧
	Public m_KeyList As New ArrayList		'キー一覧
	Public m_Kugiri As String = ""			'区切り文字
	Public m_HeaderFlg As Boolean = False	'ヘッダーフラグ
	''' <summary>
	''' 0, 1 or 2, set by CheckFileName from the words APPEND, ALLDELADD and DELADD.
	''' </summary>
	Public m_Mode As Integer = 0			'実行モード
	Public m_OutSQL As Boolean = False		'SQL出力フラグ
	Public m_RealTimeMode As Boolean = False		'リアルタイムフラグ
	Public m_ColumnInfoList As ArrayList = Nothing '項目情報
	Public m_TypeList As New ArrayList
	Public m_DateType As String = "YYYY/MM/DD FMHH24:MI:SS"		' 時間型

	''' <summary>
	''' ファイル名より初期設定項目を取得
	''' </summary>
	''' <param name="i_strFileName">ファイル名</param>
	''' <remarks></remarks>
	Public Sub CheckFileName(ByRef i_strFileName As String)
		m_Filename = i_strFileName
		Dim arrs() As String = System.IO.Path.GetFileNameWithoutExtension(i_strFileName).Split("@")
		Dim pint As Integer = 0
		For Each wStr As String In arrs
			If wStr <> "" Then
				wStr = wStr.ToUpper()
			End If
			Select Case pint
				Case 0
					m_TableName = wStr

				Case 1
					' An unrecognised delimiter word keeps the previous m_Kugiri, and the mode
					' segment below behaves the same way.
					If wStr = "TAB" Then
						m_Kugiri = ControlChars.Tab
					ElseIf wStr = "COMMA" Then
						m_Kugiri = ","
					End If

				Case 2
					If wStr = "Y" Then
						m_HeaderFlg = True
					Else
						m_HeaderFlg = False
					End If

				Case 3
					If wStr = "APPEND" Then
						m_Mode = 0
					ElseIf wStr = "ALLDELADD" Then
						m_Mode = 1
					ElseIf wStr = "DELADD" Then
						m_Mode = 2
					End If

				Case 4
					If wStr = "Y" Then
						m_OutSQL = True
					Else
						m_OutSQL = False
					End If

			End Select
			pint = pint + 1
		Next

	End Sub

	''' <summary>
	''' 区切り文字取得
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetKugiri() As String
		' Maps the delimiter back to the TAB or COMMA word that CheckFileName accepts; any other
		' delimiter is returned unchanged.
		Select Case m_Kugiri
			Case ","
				Return "COMMA"
			Case ControlChars.Tab
				Return "TAB"
			Case Else
				Return m_Kugiri
		End Select
	End Function

	''' <summary>
	''' ファイル保存
	''' </summary>
	''' <param name="i_strFile"></param>
	''' <remarks></remarks>
	Public Sub SaveFile(ByRef i_strFile As String)

		' False overwrites any existing file.
		Using sw As New System.IO.StreamWriter(i_strFile, False)
			Dim wStr As String

			'基本情報の保存
			wStr = m_TableName & "#" & m_Kugiri & "#" + If(m_HeaderFlg, "Y", "N") & "#" & m_Mode & "#" & If(m_OutSQL, "Y", "N") & "#" & If(m_RealTimeMode, "Y", "N") & "#" + m_DateType
			sw.WriteLine(wStr)

			'列情報の保存
			wStr = m_ColumnList.Count
			sw.WriteLine(wStr)
			wStr = ""
			For Each wStr2 As String In m_ColumnList
				wStr = wStr & wStr2 & "#"
			Next
			sw.WriteLine(wStr)

			'式の保存
			wStr = ""
			For Each wStr2 As String In m_CheckList
				wStr = wStr & wStr2 & "#"
			Next
			sw.WriteLine(wStr)

			'キー情報の保存
			wStr = ""
			For Each wStr2 As String In m_KeyList
				wStr = wStr & wStr2 & "#"
			Next
			sw.WriteLine(wStr)

		End Using
	End Sub

	''' <summary>
	''' ファイル読込み
	''' </summary>
	''' <param name="i_strFile"></param>
	''' <remarks></remarks>
	Public Sub LoadFile(ByRef i_strFile As String)

		' A missing file leaves every field as it was.
		If File.Exists(i_strFile) = False Then
			Exit Sub
		End If

		Using sr As New System.IO.StreamReader(i_strFile)
			'基本情報の読込み
			Dim wStr As String() = sr.ReadLine().Split("#")
			Dim pint As Integer = 0
			For Each aWork As String In wStr
				Select Case pint
					Case 0
						m_TableName = aWork
					Case 1
						m_Kugiri = aWork
					Case 2
						If aWork = "Y" Then m_HeaderFlg = True Else m_HeaderFlg = False
					Case 3
						' The saved mode text is converted back to an Integer implicitly.
						m_Mode = aWork
					Case 4
						If aWork = "Y" Then m_OutSQL = True Else m_OutSQL = False
					Case 5
						If aWork = "Y" Then m_RealTimeMode = True Else m_RealTimeMode = False
					Case 6
						m_DateType = aWork
				End Select
				pint = pint + 1
			Next

			'列情報の読込み
			sr.ReadLine()
			wStr = sr.ReadLine().Split("#")
			' Each list is cleared before it is refilled, and empty items are dropped, including
			' the one after each trailing #.
			m_ColumnList.Clear()
			For Each aWork As String In wStr
				If aWork <> "" Then
					m_ColumnList.Add(aWork)
				End If
			Next

			'式の読込み
			wStr = sr.ReadLine().Split("#")
			m_CheckList.Clear()
			For Each aWork As String In wStr
				If aWork <> "" Then
					m_CheckList.Add(aWork)
				End If
			Next

			'キー情報
			wStr = sr.ReadLine().Split("#")
			m_KeyList.Clear()
			For Each aWork As String In wStr
				If aWork <> "" Then
					m_KeyList.Add(aWork)
				End If
			Next

		End Using

	End Sub
End Class
