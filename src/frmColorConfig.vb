''' <summary>
''' A modal dialog that edits five display colors of a clsDbDataKanri object, using five labels'
''' background colors as the working copy. ShowExecute loads the colors into the labels, shows the
''' form, and writes them back only on OK, so Cancel leaves the object unchanged.
''' </summary>
Public Class frmColorConfig

    ''' <summary>
    ''' ダイアログの表示を行います。
    ''' </summary>
    Public Function ShowExecute(ByRef i_objDBDataKanri As clsDbDataKanri) As DialogResult

        ' Labels must be filled before ShowDialog, which blocks until the form closes.
        Call SetData(i_objDBDataKanri)
        Dim l_enmDialogResult As DialogResult

        l_enmDialogResult = Me.ShowDialog()

        ' Any other result discards the label edits.
        If l_enmDialogResult = DialogResult.OK Then
            Call RegistData(i_objDBDataKanri)
        End If

        Return l_enmDialogResult
    End Function

    ''' <summary>
    ''' データをフォームにセットするメソッドです。
    ''' </summary>
    Private Sub SetData(ByRef i_objDBDataKanri As clsDbDataKanri)

        Me.lbBack.BackColor = i_objDBDataKanri.ScreenColor
        Me.lbNormal.BackColor = i_objDBDataKanri.NormalColor
        Me.lbMeirei.BackColor = i_objDBDataKanri.MeireiColor
        Me.lbComment.BackColor = i_objDBDataKanri.CommentColor
        Me.lbError.BackColor = i_objDBDataKanri.ErrorColor

    End Sub

    ''' <summary>
    ''' データをセットしたフォームからオブジェクトに反映するメソッド
    ''' </summary>
    Private Sub RegistData(ByRef i_objDBDataKanri As clsDbDataKanri)

        i_objDBDataKanri.ScreenColor = Me.lbBack.BackColor
        i_objDBDataKanri.NormalColor = Me.lbNormal.BackColor
        i_objDBDataKanri.MeireiColor = Me.lbMeirei.BackColor
        i_objDBDataKanri.CommentColor = Me.lbComment.BackColor
        i_objDBDataKanri.ErrorColor = Me.lbError.BackColor

    End Sub

    ''' <summary>
    ''' クリック時に色を選択させ、各Labelの色を変更します。
    ''' </summary>
    Private Sub lbBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbBack.Click, lbNormal.Click, lbError.Click, lbComment.Click, lbMeirei.Click

        Dim l_lbControl As Label

        ' One handler serves all five labels, so sender identifies which label to recolor.
        l_lbControl = CType(sender, Label)

        ' Cancelling the picker leaves the label's color as it was.
        If Me.ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            l_lbControl.BackColor = Me.ColorDialog1.Color
        End If

    End Sub

End Class
