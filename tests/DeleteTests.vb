''' <summary>Form2: deleting a drug's photo.</summary>
Public Class DeleteTests
    Inherits FormTest

    ''' <summary>
    ''' Types into the search box and presses its button on the default Form2, the instance that
    ''' OpenDelete returned.
    ''' </summary>
    Private Function Search(ByVal text As String) As WindowsApplication1.Form2
        Dim f2 As WindowsApplication1.Form2 = MyProject.Forms.Form2
        f2.TextBox1.Text = text
        f2.Button1.PerformClick()
        Return f2
    End Function

    <Fact>
    Public Sub PickedDrugShowsItsPhotoOrNoImage()
        Photo(Path.Combine(NowDir, "4444444440.jpg"), Color.Red)
        Dim f2 As WindowsApplication1.Form2 = OpenDelete()
        ' The full-width text finds 4444444440, whose database name is half-width, and the label
        ' shows that half-width name.
        ClickRow(Search("ロキソ").DataGridView1, 0)
        Assert.Equal({"4444444440"}, Column(f2.DataGridView1, 0))
        Assert.True(IsColour(f2.PictureBox1.Image, Color.Red))
        Assert.Equal("取込薬品画像：ﾛｷｿﾆﾝ60MG", f2.Label1.Text)

        ' ｱﾑﾛ has no photo in this test, so the picture is cleared and the no-image label is
        ' shown.
        ClickRow(Search("ｱﾑﾛ").DataGridView1, 0)
        Assert.Null(f2.PictureBox1.Image)
        Assert.Equal("NO IMAGE", f2.Label5.Text)
    End Sub

    <Fact>
    Public Sub DoubleClickShowsTheNameCutTo24BytesWithoutMiddleDots()
        Photo(Path.Combine(NowDir, "6666666660.jpg"), Color.Red)
        Dim f2 As WindowsApplication1.Form2 = OpenDelete()
        ClickRow(Search("ｱｾﾄ").DataGridView1, 0)
        ' The expected text is the name cut to 24 bytes with its middle dot then removed: counting
        ' half-width kana as one byte and kanji as two, the cut falls after ｾﾙ (9 + 1 + 5 + 4 + 5
        ' = 24, dot included), which leaves 23 bytes once the dot goes.
        Raise(f2.DataGridView1, "OnDoubleClick")
        Assert.Equal("ｱｾﾄｱﾐﾉﾌｪﾝｺﾃﾞｲﾝ錠剤ｶﾌﾟｾﾙ", f2.Label1.Text)
    End Sub

    <Fact>
    Public Sub DeleteArchivesThePhotoUnlessCompleteDeletion()
        Photo(Path.Combine(NowDir, "4444444440.jpg"), Color.Red)
        Photo(Path.Combine(NowDir, "1111111110.jpg"), Color.Blue)
        Dim f2 As WindowsApplication1.Form2 = OpenDelete()
        ClickRow(Search("ﾛｷｿ").DataGridView1, 0)
        ' One dialog, answered OK: the photo leaves YAKIMG_NOW and a single archived copy of it
        ' appears in YAKIMG_OLD.
        f2.Button5.PerformClick()
        Assert.Equal({"画像削除"}, Captions)
        Assert.False(File.Exists(Path.Combine(NowDir, "4444444440.jpg")))
        Assert.True(IsColour(Archived("4444444440").Single(), Color.Red))
        Assert.Equal("NO IMAGE", f2.Label5.Text)

        ' With CheckBox2 checked, the photo is deleted and no archived copy is made.
        f2.CheckBox2.Checked = True
        ClickRow(Search("ｱﾑﾛ").DataGridView1, 0)
        f2.Button5.PerformClick()
        Assert.False(File.Exists(Path.Combine(NowDir, "1111111110.jpg")))
        Assert.Empty(Archived("1111111110"))
    End Sub

    <Fact>
    Public Sub DeleteNeedsAPhotoAndAsksFirst()
        Photo(Path.Combine(NowDir, "4444444440.jpg"), Color.Red)
        Dim f2 As WindowsApplication1.Form2 = OpenDelete()
        ' With nothing picked, Button5 only sets the error; a drug with no photo opens no dialog.
        f2.Button5.PerformClick()
        Assert.Equal("画像を選択してください", f2.ErrorProvider1.GetError(f2.PictureBox1))
        ClickRow(Search("ｱﾑﾛ").DataGridView1, 0)
        f2.Button5.PerformClick()
        Assert.Empty(Captions)

        ClickRow(Search("ﾛｷｿ").DataGridView1, 0)
        Assert.Equal("", f2.ErrorProvider1.GetError(f2.PictureBox1))
        ' Cancel keeps the photo and archives nothing.
        Answers.Enqueue(DialogResult.Cancel)
        f2.Button5.PerformClick()
        Assert.True(File.Exists(Path.Combine(NowDir, "4444444440.jpg")))
        Assert.Empty(Archived("4444444440"))
    End Sub

    <Fact>
    Public Sub ArchiveModeDeletesTheFoundOrPickedFile()
        MakeArchive()
        Dim f2 As WindowsApplication1.Form2 = OpenDelete()
        f2.CheckBox3.Checked = True
        Dim grid As DataGridView = f2.DataGridView2
        ' NO NAME appears for the code with no CSV line, and the CSV name appears for the
        ' nine-digit match.
        Assert.Equal("NO NAME", grid(2, RowOf(grid, 0, "9999999990")).Value)
        Assert.Equal("アムロジンＯＤ５ｍｇ", grid(2, RowOf(grid, 0, "1111111119")).Value)

        ' Of two find-next hits, the second is shown and deleted, and the first stays.
        Dim first As String = CStr(grid(1, Math.Min(RowOf(grid, 0, "1111111110"), RowOf(grid, 0, "1111111119"))).Value)
        ' first and found are the file names in column 1 of the lower and the higher hit rows; the
        ' two clicks of Button1 land on the higher row.
        Dim second As Integer = Math.Max(RowOf(grid, 0, "1111111110"), RowOf(grid, 0, "1111111119"))
        Dim found As String = CStr(grid(1, second).Value)
        Dim colour As Color = ColourOf(grid, second)
        f2.TextBox1.Text = "アムロ"
        f2.Button1.PerformClick()
        f2.Button1.PerformClick()
        Assert.Equal("検索行：" & second + 1 & "行目", f2.Label1.Text)
        Assert.True(IsColour(f2.PictureBox1.Image, colour))
        f2.Button5.PerformClick()
        Assert.False(File.Exists(Path.Combine(OldDir, found)))
        Assert.True(File.Exists(Path.Combine(OldDir, first)))
        ' After the delete the grid is listed again, so its file names match YAKIMG_OLD exactly.
        Assert.Equal(Directory.GetFiles(OldDir).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n), Column(grid, 1).OrderBy(Function(n) n))

        ' A row picked, then Down: the next row is shown and deleted.
        ClickRow(grid, 0)
        ' Down after picking row 0 moves to row 1, so the delete removes that file and leaves only
        ' row 0's file, in both the folder and the grid.
        PressDown(grid)
        Dim kept As String = CStr(grid(1, 0).Value)
        Assert.True(IsColour(f2.PictureBox1.Image, ColourOf(grid, 1)))
        f2.Button5.PerformClick()
        Assert.Equal({kept}, Directory.GetFiles(OldDir).Select(AddressOf Path.GetFileName))
        Assert.Equal({kept}, Column(grid, 1))
    End Sub

    <Fact>
    Public Sub ClearResetsAndBackClosesToTheMenu()
        Photo(Path.Combine(NowDir, "4444444440.jpg"), Color.Red)
        Dim f2 As WindowsApplication1.Form2 = OpenDelete()
        ClickRow(Search("ﾛｷｿ").DataGridView1, 0)
        f2.CheckBox3.Checked = True
        ' Clear unchecks archive mode, hides DataGridView2 and empties the grid, the photo and the
        ' search text; Button6 then closes Form2 and enables the menu again.
        f2.Button3.PerformClick()
        Assert.False(f2.CheckBox3.Checked)
        Assert.False(f2.DataGridView2.Visible)
        Assert.Equal(0, f2.DataGridView1.ColumnCount)
        Assert.Null(f2.PictureBox1.Image)
        Assert.Equal("", f2.TextBox1.Text)

        Assert.False(Menu.Enabled)
        f2.Button6.PerformClick()
        Assert.True(f2.IsDisposed)
        Assert.True(Menu.Enabled)
    End Sub
End Class
