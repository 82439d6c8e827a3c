''' <summary>
''' Find-and-replace dialog that works on the main form's rich text box through frmMain.FindSelect,
''' which selects the next match from a given position and returns -1 when none is found. Each
''' button reads tbMoto and tbSaki, picks a start position, overwrites the selected match through
''' SelectedText, and recolours the text with changeFontColors.
''' </summary>
Public Class frmReplace
    Private NowPos As Integer = 0

    Private Sub btFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFind.Click
        Dim moto As String = tbMoto.Text
        ' Searching from the selection end steps past the current match, so repeated clicks walk
        ' forward.
        Dim NowPos As Integer = frmMain.rtMain.SelectionStart + frmMain.rtMain.SelectionLength
        frmMain.FindSelect(moto, NowPos)

        frmMain.rtMain.Focus()
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub btOkikae_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOkikae.Click
        Dim moto As String = tbMoto.Text
        Dim saki As String = tbSaki.Text
        ' Starting at the selection start lets an already selected match be replaced rather than
        ' skipped.
        Dim NowPos As Integer = frmMain.rtMain.SelectionStart

        frmMain.EditableFlg = False
        If frmMain.FindSelect(moto, NowPos) <> -1 Then
            ' This is taken before the overwrite: a match at 10 with replacement "ab" resumes at
            ' 12.
            NowPos = frmMain.rtMain.SelectionStart + saki.Length
            frmMain.rtMain.SelectedText = saki
            frmMain.changeFontColors()
        End If
        frmMain.EditableFlg = True
        ' Selects the next match after the replaced text, ready for another click.
        frmMain.FindSelect(moto, NowPos)

        frmMain.rtMain.Focus()
    End Sub

    Private Sub btAllOkikae_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAllOkikae.Click
        Dim moto As String = tbMoto.Text
        Dim saki As String = tbSaki.Text
        ' From the start of the text, wherever the caret is.
        Dim NowPos As Integer = 0
        frmMain.EditableFlg = False

        While NowPos <> -1
            NowPos = frmMain.FindSelect(moto, NowPos)
            If NowPos <> -1 Then
                frmMain.rtMain.SelectedText = saki
                ' Skipping the inserted text stops a replacement that contains the search text
                ' from matching again.
                NowPos += saki.Length
            End If
        End While
        frmMain.changeFontColors()
        frmMain.EditableFlg = True
        MsgBox("全て置換しました", MsgBoxStyle.Information, "一括置換")
        frmMain.rtMain.Focus()
    End Sub
End Class
