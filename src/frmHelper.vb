' Shows a candidate list beside the editor of a frmMain and inserts the chosen candidate into that
' editor. Each Check method records the typed fragment and caret position, has the clsKouhoKanri
' fill lbKouho, then shows or hides the form. ExecuteRichText later uses the recorded fragment and
' caret to pick the text range to replace, and updates the main form's mode, table list or package
' according to the candidate's type. NowMain must be assigned before any public method or key
' handler runs, since each one dereferences it. The form also hosts a wait panel that is opened
' and closed separately.
Imports System.Threading

Public Class frmHelper

    ''' <summary>
    ''' Fragment and caret from the latest Check call; ExecuteRichText reads both to locate the text
    ''' being replaced.
    ''' </summary>
    Dim CheckMojiW As String
    Dim SelectionStartW As Integer

    ''' <summary>
    ''' Starts as Nothing, so the caller must set it before the form is used.
    ''' </summary>
    Public NowMain As frmMain = Nothing
    ''' <summary>
    ''' AllFlg and SimpleFlg are one-shot: either forces the list to show on the next Check call,
    ''' which then clears both.
    ''' </summary>
    Public AllFlg As Boolean = False
    Public SimpleFlg As Boolean = False

    ''' <summary>
    ''' Last mouse location over the list, so repeated MouseMove events at the same point are
    ''' ignored.
    ''' </summary>
    Private MousePos As Point = New Point()

    ''' <summary>
    ''' Fills the list with CheckMeireiSList; the other Check methods follow the same steps and
    ''' differ only in which clsKouhoKanri fill method they call.
    ''' </summary>
    Public Sub CheckMeireiS(ByRef i_objKouho As clsKouhoKanri, ByRef i_strMoji As String)

        CheckMojiW = i_strMoji
        SelectionStartW = NowMain.rtMain.SelectionStart

        i_objKouho.CheckMeireiSList(lbKouho, i_strMoji)

        ' Blocks the UI thread for 100 ms, then processes pending messages before the item count
        ' is read.
        Thread.Sleep(100)
        Application.DoEvents()

        ' Shows when a flag is set, or when the fragment is non-empty and the list has items; an
        ' empty fragment with no flag hides the form even if the list has items.
        If SimpleFlg = True OrElse AllFlg = True OrElse (i_strMoji <> "" AndAlso lbKouho.Items.Count > 0) Then
            Me.Visible = True
            ' Gives focus back to the main form so typing continues while the list is shown.
            NowMain.Focus()
        Else
            Me.Visible = False
        End If
        ' Both flags are reset whether or not the form was shown.
        AllFlg = False
        SimpleFlg = False

    End Sub

    Public Sub CheckKata(ByRef i_objKouho As clsKouhoKanri, ByRef i_strMoji As String)

        CheckMojiW = i_strMoji
        SelectionStartW = NowMain.rtMain.SelectionStart

        i_objKouho.CheckKataList(lbKouho, i_strMoji)

        Thread.Sleep(100)
        Application.DoEvents()

        If SimpleFlg = True OrElse AllFlg = True OrElse (i_strMoji <> "" AndAlso lbKouho.Items.Count > 0) Then
            Me.Visible = True
            NowMain.Focus()
        Else
            Me.Visible = False
        End If
        AllFlg = False
        SimpleFlg = False

    End Sub

    Public Sub CheckMoji(ByRef i_objKouho As clsKouhoKanri, ByRef i_strMoji As String)

        CheckMojiW = i_strMoji
        SelectionStartW = NowMain.rtMain.SelectionStart

        i_objKouho.CheckList(lbKouho, i_strMoji)

        Thread.Sleep(100)
        Application.DoEvents()

        If SimpleFlg = True OrElse AllFlg = True OrElse (i_strMoji <> "" AndAlso lbKouho.Items.Count > 0) Then
            Me.Visible = True
            NowMain.Focus()
        Else
            Me.Visible = False
        End If
        AllFlg = False
        SimpleFlg = False

    End Sub


    ''' <summary>
    ''' Column candidates for a single table named by a string; the overload below takes a Hashtable
    ''' of tables.
    ''' </summary>
    Public Sub CheckTableMoji(ByRef i_objKouho As clsKouhoKanri, ByRef i_strMoji As String, ByRef i_strTable As String)

        CheckMojiW = i_strMoji
        SelectionStartW = NowMain.rtMain.SelectionStart

        i_objKouho.CheckColumnList(lbKouho, i_strMoji, i_strTable)

        Thread.Sleep(100)
        Application.DoEvents()

        If SimpleFlg = True OrElse AllFlg = True OrElse (i_strMoji <> "" AndAlso lbKouho.Items.Count > 0) Then
            Me.Visible = True
            NowMain.Focus()
        Else
            Me.Visible = False
        End If
        AllFlg = False
        SimpleFlg = False

    End Sub

    Public Sub CheckTableMoji(ByRef i_objKouho As clsKouhoKanri, ByRef i_strMoji As String, ByRef i_htTableList As Hashtable)

        CheckMojiW = i_strMoji
        SelectionStartW = NowMain.rtMain.SelectionStart

        i_objKouho.CheckColumnList(lbKouho, i_strMoji, i_htTableList)

        Thread.Sleep(100)
        Application.DoEvents()

        If SimpleFlg = True OrElse AllFlg = True OrElse (i_strMoji <> "" AndAlso lbKouho.Items.Count > 0) Then
            Me.Visible = True
            NowMain.Focus()
        Else
            Me.Visible = False
        End If
        AllFlg = False
        SimpleFlg = False

    End Sub

    Public Sub CheckStoredMoji(ByRef i_objKouho As clsKouhoKanri, ByRef i_strMoji As String, ByRef i_strStored As String)

        CheckMojiW = i_strMoji
        SelectionStartW = NowMain.rtMain.SelectionStart

        i_objKouho.CheckMethodList(lbKouho, i_strMoji, i_strStored)

        Thread.Sleep(100)
        Application.DoEvents()

        If SimpleFlg = True OrElse AllFlg = True OrElse (i_strMoji <> "" AndAlso lbKouho.Items.Count > 0) Then
            Me.Visible = True
            NowMain.Focus()
        Else
            Me.Visible = False
        End If
        AllFlg = False
        SimpleFlg = False

    End Sub

    Public Sub CheckValueMoji(ByRef i_objKouho As clsKouhoKanri, ByRef i_strMoji As String)

        CheckMojiW = i_strMoji
        SelectionStartW = NowMain.rtMain.SelectionStart

        i_objKouho.CheckValueList(lbKouho, i_strMoji)

        Thread.Sleep(100)
        Application.DoEvents()

        If SimpleFlg = True OrElse AllFlg = True OrElse (i_strMoji <> "" AndAlso lbKouho.Items.Count > 0) Then
            Me.Visible = True
            NowMain.Focus()
        Else
            Me.Visible = False
        End If
        AllFlg = False
        SimpleFlg = False

    End Sub

    ''' <summary>
    ''' Enter or Space commits the selected item; Back returns focus to the editor but leaves the
    ''' list visible; Escape only hides the form.
    ''' </summary>
    Private Sub lbKouho_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbKouho.KeyUp
        Select Case e.KeyValue
            Case System.Windows.Forms.Keys.Enter
                ExecuteRichText()
            Case System.Windows.Forms.Keys.Space
                ExecuteRichText()
            Case System.Windows.Forms.Keys.Back
                NowMain.rtMain.Focus()
            Case System.Windows.Forms.Keys.Escape
                Me.Visible = False
        End Select
    End Sub

    Private Sub lbKouho_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbKouho.MouseDoubleClick

        ExecuteRichText()

    End Sub

    Private Sub ExecuteRichText()
        'リストから選択した単語を選択し、クリックしたときの動作を行う

        If lbKouho.SelectedIndex <> -1 Then

            Try

                Dim wkKey As String = CType(lbKouho.Items(lbKouho.SelectedIndex), String)
                Dim wkKouhoData As clsKouhoData = Nothing
                ' KouhoList is checked first, so a key present in both tables resolves to its
                ' KouhoList entry.
                If NowMain.KouhoKanri.KouhoList.ContainsKey(wkKey) Then
                    wkKouhoData = CType(NowMain.KouhoKanri.KouhoList(wkKey), clsKouhoData)
                ElseIf NowMain.KouhoKanri.KouhoSubList.ContainsKey(wkKey) Then
                    wkKouhoData = CType(NowMain.KouhoKanri.KouhoSubList(wkKey), clsKouhoData)
                End If

                If wkKouhoData Is Nothing Then
                    ' Returns without hiding the form, because this exit skips the final Visible =
                    ' False.
                    Exit Sub
                End If


                Select Case wkKouhoData.Dousa
                    Case 1
                        ' Dousa 1 asks for a name, defaulting to MData; an empty answer hides the
                        ' form and inserts nothing.
                        Dim wkData As String = InputBox("ワークテーブル名を入力してください", "入力支援", wkKouhoData.MData)

                        If wkData = "" Then
                            Me.Visible = False
                            Exit Sub
                        End If

                        ' Every occurrence of the old VData is replaced, e.g. Data "FROM W1" with
                        ' VData "W1" and input "W2" gives "FROM W2", and W2 becomes the VData kept
                        ' on the candidate for later picks.
                        wkKouhoData.Data = wkKouhoData.Data.Replace(wkKouhoData.VData, wkData)
                        wkKouhoData.VData = wkData

                End Select

                If wkKouhoData.VData <> "" Then
                    NowMain.KouhoKanri.MakeVirtualData(wkKouhoData.MData, wkKouhoData.VData)   'v2.0 仮想取り込み
                    NowMain.SetNowTableList(wkKouhoData.VData)   'v2.0 Table:Alias 取り込み
                End If

                Dim wkRemove As Integer = 0
                ' With no selection, the typed fragment is selected so it gets replaced. Example:
                ' SelectionStartW 10 and fragment "sel" select start 7, length 3; if the caret has
                ' moved to 9, wkRemove is 1 and the length becomes 2; at 11, wkRemove is -1 and
                ' the length becomes 4.
                If NowMain.rtMain.SelectedText = "" Then

                    If NowMain.rtMain.SelectionStart <> SelectionStartW Then
                        wkRemove = SelectionStartW - NowMain.rtMain.SelectionStart
                    End If

                    NowMain.rtMain.SelectionStart = SelectionStartW - CheckMojiW.Length   'v1.3.2 空白コメント誤作動対策
                    NowMain.rtMain.SelectionLength = CheckMojiW.Length - wkRemove      'v2.1 変な動きすると逆になるので補正
                End If

                ' EditableFlg stays False while the text is replaced and recolored, and is set
                ' back to True afterwards.
                NowMain.EditableFlg = False
                ' CRLF is turned into LF to match the rich text box's own line breaks.
                NowMain.rtMain.SelectedText = wkKouhoData.Data.Replace(vbCrLf, vbLf)
                NowMain.changeFontColors()
                NowMain.EditableFlg = True

                ' Moves the caret back BackCursorNum characters from the end of the inserted text;
                ' for example, inserting "()" with a value of 1 leaves the caret between the
                ' parentheses.
                NowMain.rtMain.SelectionStart = NowMain.rtMain.SelectionStart - wkKouhoData.BackCursorNum    'IF, ORの分


                ' Only table names go into the history.
                If NowMain.KouhoKanri.IsTable(wkKouhoData.Data.Trim) Then
                    NowMain.AddHistory(wkKouhoData.Data.Trim)
                End If

                ' Type 1 sets the current table and mode 1; type 2 stores the key as the package
                ' and sets mode 2; type 7 loads its columns and sets mode 0; type 8 sets
                ' TableEditFlg; type 9 sets mode 0; type -1 clears the table list and the package.
                ' Other types change nothing here.
                Select Case wkKouhoData.Type

                    Case 1
                        NowMain.SetNowTableList(wkKouhoData.Data.Trim)

                        NowMain.SetMode(1)

                    Case 2
                        NowMain.NowPackage = wkKouhoData.Key

                        NowMain.SetMode(2)

                    Case 7

                        NowMain.KouhoKanri.SetColumnData(wkKouhoData.Data)
                        NowMain.NowMode = 0

                    Case 8
                        NowMain.TableEditFlg = True
                    Case 9
                        NowMain.NowMode = 0
                    Case -1
                        NowMain.ClearNowTableList()
                        NowMain.NowPackage = ""

                End Select

                NowMain.rtMain.Focus()

            Catch ex As Exception
                ' The error text is stored for the main form, and the form is still hidden below.
                NowMain.KouhoKanri.ErrorMessage = ex.Message
            End Try

        End If

        ' Runs after success, after a caught error and when nothing is selected.
        Me.Visible = False 'v2.0 安全対策に移動

    End Sub

    Private Sub frmHelper_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turns off the cross-thread access check for every control in the process, not only this
        ' form.
        Control.CheckForIllegalCrossThreadCalls = False
    End Sub

    ''' <summary>
    ''' Shows the wait panel with the message, lets the main form position this form, then shows it.
    ''' </summary>
    Public Sub WaitOpen(ByRef i_strMessage As String)
        pnlWait.Visible = True
        lbMessage.Text = i_strMessage
        NowMain.SetHelperPosition()
        Me.Visible = True
    End Sub
    ''' <summary>
    ''' Hides only the panel; the form itself stays visible.
    ''' </summary>
    Public Sub WaitClose()
        pnlWait.Visible = False
    End Sub

    ''' <summary>
    ''' Up on the first item leaves the list and returns to the editor; Left or Right hides the list
    ''' and returns to the editor.
    ''' </summary>
    Private Sub lbKouho_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lbKouho.KeyDown

        Select Case e.KeyValue
            Case System.Windows.Forms.Keys.Up
                If lbKouho.SelectedIndex = 0 Then
                    Me.Visible = False
                    NowMain.rtMain.Focus()
                    Exit Sub
                End If
            Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                Me.Visible = False
                NowMain.rtMain.Focus()
        End Select
    End Sub


    Private Sub frmHelper_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged

        ' Hiding the form while the main form is in mode 4 resets it to mode 0.
        If Me.Visible = False AndAlso NowMain.NowMode = 4 Then
            NowMain.NowMode = 0
        End If

    End Sub


    'v2.1 マウスオーバーでツール候補をToolTipに表示
    Private Sub lbKouho_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbKouho.MouseMove   '時間が掛かるらしく　ちらつく

        ' The item under the pointer becomes the tooltip text; when the pointer is not over an
        ' item, the tooltip is deactivated.
        If MousePos.X <> e.Location.X OrElse MousePos.Y <> e.Location.Y Then
            MousePos = e.Location

            Dim wkIndex As Integer = lbKouho.IndexFromPoint(MousePos)
            If wkIndex <> -1 Then
                Dim wkStr As String = CType(lbKouho.Items.Item(wkIndex), String)
                ttKoumoku.SetToolTip(lbKouho, wkStr)
                ttKoumoku.Active = True
            Else
                ttKoumoku.Active = False
            End If
        End If
    End Sub
End Class
