Imports System.Reflection

''' <summary>
''' The editor window's colours and find and replace, on the program's own
''' frmMain, as frmReplace reaches it.
''' </summary>
Public Class EditorTest

    Private Function MainForm() As frmMain
        ' frmReplace works on the default instance of frmMain, which My.Forms holds.
        Dim objMy As Type = GetType(frmMain).Assembly.GetType("SQLHelperS.My.MyProject")
        Dim objForms As Object = objMy.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim objMain As frmMain = objForms.GetType.GetProperty("frmMain").GetValue(objForms)
        objMain.DBDataKanri = New clsDbDataKanri
        ' Text is set as a file load sets it, with no candidate search.
        objMain.EditableFlg = False
        Return objMain
    End Function

    Private Function Editor(ByVal i_objMain As frmMain) As RichTextBox
        Return CType(i_objMain.Controls.Find("rtMain", True)(0), RichTextBox)
    End Function

    Private Function ColorAt(ByVal i_rt As RichTextBox, ByVal i_intPos As Integer) As Integer
        i_rt.Select(i_intPos, 1)
        Return i_rt.SelectionColor.ToArgb
    End Function

    <Fact>
    Public Sub ColoursMarkKeywordsCommentsLiteralsAndOverLongNames()
        Dim objMain As frmMain = MainForm()
        Dim rt As RichTextBox = Editor(objMain)
        rt.Text = "select ename -- from x" & vbLf & "from emp where job = 'from'" & vbLf & "and " & New String("x"c, 31)
        objMain.changeFontColors()

        Assert.Equal(Color.Blue.ToArgb, ColorAt(rt, 0))
        Assert.Equal(Color.Black.ToArgb, ColorAt(rt, rt.Text.IndexOf("ename")))
        Assert.Equal(Color.Green.ToArgb, ColorAt(rt, rt.Text.IndexOf("from x")))
        Assert.Equal(Color.Blue.ToArgb, ColorAt(rt, rt.Text.IndexOf("from emp")))
        Assert.Equal(Color.Blue.ToArgb, ColorAt(rt, rt.Text.IndexOf("where")))
        Assert.Equal(Color.Green.ToArgb, ColorAt(rt, rt.Text.IndexOf("'from'") + 1))
        Assert.Equal(Color.Red.ToArgb, ColorAt(rt, rt.Text.IndexOf("xxx")))
    End Sub

    <Fact>
    Public Sub FindSelectsTheNextMatchAndReplaceChangesTheSelectedOne()
        Dim objMain As frmMain = MainForm()
        Dim rt As RichTextBox = Editor(objMain)
        rt.Text = "select * from emp e, emp2 f"
        rt.Select(0, 0)
        Dim objReplace As New frmReplace
        objReplace.Controls.Find("tbMoto", True)(0).Text = "emp"
        objReplace.Controls.Find("tbSaki", True)(0).Text = "dept"
        objReplace.Show()

        CType(objReplace.Controls.Find("btFind", True)(0), Button).PerformClick()
        Assert.Equal(14, rt.SelectionStart)
        Assert.Equal("emp", rt.SelectedText)

        CType(objReplace.Controls.Find("btOkikae", True)(0), Button).PerformClick()
        Assert.Equal("select * from dept e, emp2 f", rt.Text)
        ' The next match is selected for the next click.
        Assert.Equal(22, rt.SelectionStart)
        Assert.Equal(3, rt.SelectionLength)

        ' a replacement holding the searched text goes on to the next match
        objMain.EditableFlg = False
        rt.Text = "emp emp"
        rt.Select(0, 0)
        objReplace.Controls.Find("tbSaki", True)(0).Text = "emp2"
        CType(objReplace.Controls.Find("btOkikae", True)(0), Button).PerformClick()
        CType(objReplace.Controls.Find("btOkikae", True)(0), Button).PerformClick()
        Assert.Equal("emp2 emp2", rt.Text)
        objReplace.Close()
    End Sub
End Class
