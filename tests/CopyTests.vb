''' <summary>Form1: copying a drug's photo to another drug.</summary>
Public Class CopyTests
    Inherits FormTest

    ''' <summary>
    ''' Types into the source search box and presses its button on the default Form1, the same
    ''' instance OpenCopy returned, so a call can chain straight into its grids.
    ''' </summary>
    Private Function SearchSource(ByVal text As String) As WindowsApplication1.Form1
        Dim f1 As WindowsApplication1.Form1 = MyProject.Forms.Form1
        f1.TextBox1.Text = text
        f1.Button1.PerformClick()
        Return f1
    End Function

    ''' <summary>
    ''' Runs the target search and clicks the DataGridView2 row whose first column holds the code;
    ''' the code must be among the hits, since RowOf gives -1 otherwise.
    ''' </summary>
    Private Sub PickTarget(ByVal text As String, ByVal code As String)
        Dim f1 As WindowsApplication1.Form1 = MyProject.Forms.Form1
        f1.TextBox2.Text = text
        f1.Button2.PerformClick()
        ClickRow(f1.DataGridView2, RowOf(f1.DataGridView2, 0, code))
    End Sub

    <Fact>
    Public Sub SourceSearchNarrowsTheTextAndMatchesBothDashes()
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ' Focus goes to Button3 first, so the assertions below show that the empty search moves
        ' focus to TextBox1 and builds no columns.
        f1.Button3.Select()
        SearchSource("")
        Assert.Equal(0, f1.DataGridView1.ColumnCount)
        Assert.Same(f1.TextBox1, f1.ActiveControl)

        ' The full-width text is expected to find both half-width names that begin with it, one
        ' spelled with the long-vowel mark and one with a hyphen, with 3333333330 listed first;
        ' column 1 is hidden and column 2 carries the name header.
        SearchSource("コー")
        Assert.Equal({"3333333330", "2222222220"}, Column(f1.DataGridView1, 0))
        Assert.Equal("薬品名", f1.DataGridView1.Columns(2).HeaderText)
        Assert.False(f1.DataGridView1.Columns(1).Visible)
    End Sub

    <Fact>
    Public Sub OldMasterSearchesYakSub()
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ' ｷｭｳﾔｸ100MG is the one drug that the fixture puts only in YAKSUB, so it is found only
        ' once CheckBox1 is checked.
        Assert.Equal(0, SearchSource("ｷｭｳ").DataGridView1.RowCount)
        f1.CheckBox1.Checked = True
        Assert.Equal({"5555555550"}, Column(SearchSource("ｷｭｳ").DataGridView1, 0))
    End Sub

    <Fact>
    Public Sub PickedSourceShowsItsPhotoOrNoImage()
        ' Only 1111111110 gets a photo; the ﾛｷｿ drug has none, so picking it must clear
        ' PictureBox1 and show the no-image label.
        Photo(Path.Combine(NowDir, "1111111110.jpg"), Color.Red)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ClickRow(SearchSource("ｱﾑﾛ").DataGridView1, 0)
        Assert.True(IsColour(f1.PictureBox1.Image, Color.Red))
        Assert.Equal("複写元薬品画像：ｱﾑﾛｼﾞﾝOD5MG", f1.Label3.Text)

        ClickRow(SearchSource("ﾛｷｿ").DataGridView1, 0)
        Assert.Null(f1.PictureBox1.Image)
        Assert.Equal("NO IMAGE", f1.Label5.Text)
        Assert.True(f1.Label5.Visible)
    End Sub

    <Fact>
    Public Sub PickedTargetShowsItsPhotoOrNoImage()
        Photo(Path.Combine(NowDir, "2222222220.jpg"), Color.Blue)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ' The target pane works like the source pane: the blue photo and the half-width name for
        ' 2222222220, then no image for 3333333330 from the same hits.
        PickTarget("ｺｰ", "2222222220")
        Assert.True(IsColour(f1.PictureBox2.Image, Color.Blue))
        Assert.Equal("複写先薬品：ｺｰﾄﾘﾙ10MG", f1.Label2.Text)

        ClickRow(f1.DataGridView2, RowOf(f1.DataGridView2, 0, "3333333330"))
        Assert.Null(f1.PictureBox2.Image)
        Assert.Equal("NO IMAGE", f1.Label6.Text)

        ' The hidden drug master search fills the grid that the database search bound.
        f1.CheckBox3.Checked = True
        f1.Button2.PerformClick()
        ' The expected value has nine digits, the first nine of the code, which the fixture writes
        ' into the CSV's third field; only one drug master line matches the text.
        Assert.Equal({"222222222"}, Column(f1.DataGridView2, 0))
    End Sub

    <Fact>
    Public Sub CopySavesANewTargetAndItsDayCopy()
        Photo(Path.Combine(NowDir, "1111111110.jpg"), Color.Red)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ClickRow(SearchSource("ｱﾑﾛ").DataGridView1, 0)
        PickTarget("ﾛｷｿ", "4444444440")
        ' The target has no photo, so two dialogs are answered with no overwrite question, and the
        ' red source lands both in YAKIMG_NOW and in today's folder under YAKIMG_NEW.
        f1.Button5.PerformClick()
        Assert.Equal({"画像保存", "保存"}, Captions)
        Assert.True(IsColour(Path.Combine(NowDir, "4444444440.jpg"), Color.Red))
        Assert.True(IsColour(Path.Combine(DayDir(), "4444444440.jpg"), Color.Red))
        Assert.True(IsColour(f1.PictureBox2.Image, Color.Red))
        Assert.False(f1.Label6.Visible)
    End Sub

    <Fact>
    Public Sub OverwriteAsksThenArchivesTheOldPhotoBeforeReplacingIt()
        Photo(Path.Combine(NowDir, "1111111110.jpg"), Color.Red)
        Photo(Path.Combine(NowDir, "2222222220.jpg"), Color.Blue)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ClickRow(SearchSource("ｱﾑﾛ").DataGridView1, 0)
        PickTarget("ｺｰ", "2222222220")

        ' The first dialog gets Cancel, so the blue photo must stay and nothing is archived.
        Answers.Enqueue(DialogResult.Cancel)
        f1.Button5.PerformClick()
        Assert.Equal({"上書き保存"}, Captions)
        Assert.True(IsColour(Path.Combine(NowDir, "2222222220.jpg"), Color.Blue))
        Assert.Empty(Archived("2222222220"))

        ' This time the timer answers with the default OK, so both dialogs appear; the blue photo
        ' is archived once and the red one replaces it in both folders.
        f1.Button5.PerformClick()
        Assert.Equal({"上書き保存", "上書き保存", "保存"}, Captions)
        Assert.True(IsColour(Path.Combine(NowDir, "2222222220.jpg"), Color.Red))
        Assert.True(IsColour(Archived("2222222220").Single(), Color.Blue))
        Assert.True(IsColour(Path.Combine(DayDir(), "2222222220.jpg"), Color.Red))
    End Sub

    <Fact>
    Public Sub CopyNeedsASourcePhotoAndATarget()
        Photo(Path.Combine(NowDir, "1111111110.jpg"), Color.Red)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ' With nothing picked, both errors are set; once a source is picked its error clears, but
        ' without a target no dialog opens and YAKIMG_NOW still holds only the one photo.
        f1.Button5.PerformClick()
        Assert.Equal("複写元に画像はありません", f1.ErrorProvider1.GetError(f1.PictureBox1))
        Assert.Equal("薬品を選択してください", f1.ErrorProvider1.GetError(f1.TextBox2))

        ClickRow(SearchSource("ｱﾑﾛ").DataGridView1, 0)
        f1.Button5.PerformClick()
        Assert.Equal("", f1.ErrorProvider1.GetError(f1.PictureBox1))
        Assert.Equal("薬品を選択してください", f1.ErrorProvider1.GetError(f1.TextBox2))
        Assert.Empty(Captions)
        Assert.Single(Directory.GetFiles(NowDir))
    End Sub

    <Fact>
    Public Sub ImportedPictureIsTheSourceAndTheNextDialogOpensInItsFolder()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Root, "camera")).FullName
        FileAnswer = Path.Combine(folder, "pic.jpg")
        Photo(FileAnswer, Color.Lime)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ' The drug picked as the source before the import is the target.
        ClickRow(SearchSource("ﾛｷｿ").DataGridView1, 0)
        ' The first file dialog opens on the Desktop because Menu.yomikomi_dir is still empty;
        ' after the import it holds the picture's folder, and the next dialog opens there.
        f1.Button4.PerformClick()
        Assert.Equal(My.Computer.FileSystem.SpecialDirectories.Desktop, FileDialogFolder)
        Assert.Equal("取込画像：" + FileAnswer, f1.Label3.Text)
        Assert.Equal(folder, Menu.yomikomi_dir)

        ' The imported lime picture, not a drug's photo, is what Button5 copies to the target.
        PickTarget("ﾛｷｿ", "4444444440")
        f1.Button5.PerformClick()
        Assert.True(IsColour(Path.Combine(NowDir, "4444444440.jpg"), Color.Lime))

        f1.Button4.PerformClick()
        Assert.Equal(folder, FileDialogFolder)
    End Sub

    <Fact>
    Public Sub DroppedFileIsTheSource()
        Dim dropped As String = Path.Combine(Root, "dropped.jpg")
        Photo(dropped, Color.Yellow)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ' DragEventArgs takes the data, key state, x, y, allowed effects and current effect; the
        ' enter event starts at None, so Copy can only come from the form's handler.
        Dim data As New DataObject(DataFormats.FileDrop, New String() {dropped})
        Dim enter As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Raise(f1.PictureBox1, "OnDragEnter", enter)
        Assert.Equal(DragDropEffects.Copy, enter.Effect)
        Raise(f1.PictureBox1, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal("取込画像：" + dropped, f1.Label3.Text)

        PickTarget("ﾛｷｿ", "4444444440")
        f1.Button5.PerformClick()
        Assert.True(IsColour(Path.Combine(NowDir, "4444444440.jpg"), Color.Yellow))

        ' In archive mode, where Button5 copies an archived photo, a drop is refused.
        f1.CheckBox2.Checked = True
        ' A fresh event is needed because the first one's Effect was already set to Copy.
        enter = New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Raise(f1.PictureBox1, "OnDragEnter", enter)
        Assert.Equal(DragDropEffects.None, enter.Effect)
    End Sub

    <Fact>
    Public Sub ArchiveModeListsNamesAndCopiesThePickedPhotoOrTheLastHit()
        ' MakeArchive leaves three archived files, so three rows; 1111111119 gets the CSV name
        ' through its first nine digits, and 9999999990, which has no CSV line, shows NO NAME.
        MakeArchive()
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        f1.CheckBox2.Checked = True
        Dim grid As DataGridView = f1.DataGridView3
        Assert.Equal(3, grid.RowCount)
        Assert.Equal("アムロジンＯＤ５ｍｇ", grid(2, RowOf(grid, 0, "1111111119")).Value)
        Assert.Equal("NO NAME", grid(2, RowOf(grid, 0, "9999999990")).Value)

        ' Picked, then the target searched and picked, as a user does.
        Dim picked As Color = ColourOf(grid, 2)
        ' The colour is read from the archived file that the row names, since the tests do not fix
        ' the order of the rows.
        ClickRow(grid, 2)
        Assert.True(IsColour(f1.PictureBox1.Image, picked))
        Assert.Equal("取込薬品画像：" & grid(2, 2).Value, f1.Label3.Text)
        PickTarget("ﾛｷｿ", "4444444440")
        ' Picking the target afterwards must leave the picked archive photo in PictureBox1.
        Assert.True(IsColour(f1.PictureBox1.Image, picked))
        f1.Button5.PerformClick()
        Assert.True(IsColour(Path.Combine(NowDir, "4444444440.jpg"), picked))

        ' Of two find-next hits, the second is shown and copied.
        Dim second As Integer = Math.Max(RowOf(grid, 0, "1111111110"), RowOf(grid, 0, "1111111119"))
        f1.TextBox1.Text = "OD5"
        f1.Button1.PerformClick()
        f1.Button1.PerformClick()
        ' Because + binds tighter than &, the label shows a one-based row: with second = 1, the
        ' number in the text is 2.
        Assert.Equal("検索行：" & second + 1 & "行目", f1.Label3.Text)
        Assert.True(IsColour(f1.PictureBox1.Image, ColourOf(grid, second)))
        f1.Button5.PerformClick()
        Assert.True(IsColour(Path.Combine(NowDir, "4444444440.jpg"), ColourOf(grid, second)))
    End Sub

    <Fact>
    Public Sub FindNextRestartsOnNewTextAndWrapsAtTheLastRow()
        ' Both archive files match the text; kensaku_gaitou holds the index of the current hit.
        Photo(Path.Combine(OldDir, "1111111110(20250101-0900).jpg"), Color.Red)
        Photo(Path.Combine(OldDir, "1111111119(20250102-0900).jpg"), Color.Blue)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        f1.CheckBox2.Checked = True
        f1.TextBox1.Text = "アムロ"
        f1.Button1.PerformClick()
        Assert.Equal(0, f1.kensaku_gaitou)
        Assert.Equal("検索行：1行目", f1.Label3.Text)
        ' Changing the text, even to a half-width part of it, starts again at index 0 and opens no
        ' dialog.
        f1.TextBox1.Text = "ﾑﾛ"
        f1.Button1.PerformClick()
        Assert.Equal(0, f1.kensaku_gaitou)
        Assert.Empty(Captions)

        ' The click that reaches index 1, the last of the two rows, records one dialog, and the
        ' next click wraps back to 0.
        f1.Button1.PerformClick()
        Assert.Equal(1, f1.kensaku_gaitou)
        Assert.Equal({"検索終了"}, Captions)
        f1.Button1.PerformClick()
        Assert.Equal(0, f1.kensaku_gaitou)
    End Sub

    <Fact>
    Public Sub DownKeyAfterAHitShowsAndCopiesTheNextRow()
        MakeArchive()
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ' The target is picked before archive mode is switched on, so the mode change must keep it
        ' for the copy below.
        PickTarget("ﾛｷｿ", "4444444440")
        f1.CheckBox2.Checked = True
        Dim grid As DataGridView = f1.DataGridView3
        ' Searching for the value in row 0's fourth column makes row 0 the hit; Down then moves to
        ' row 1, whose photo is shown and copied.
        f1.TextBox1.Text = CStr(grid(3, 0).Value)
        f1.Button1.PerformClick()
        Assert.Equal(0, f1.kensaku_gaitou)
        PressDown(grid)
        Assert.True(IsColour(f1.PictureBox1.Image, ColourOf(grid, 1)))
        f1.Button5.PerformClick()
        Assert.True(IsColour(Path.Combine(NowDir, "4444444440.jpg"), ColourOf(grid, 1)))
    End Sub

    <Fact>
    Public Sub ClearResetsBothPanesAndBackClosesToTheMenu()
        Photo(Path.Combine(NowDir, "1111111110.jpg"), Color.Red)
        Dim f1 As WindowsApplication1.Form1 = OpenCopy()
        ClickRow(SearchSource("ｱﾑﾛ").DataGridView1, 0)
        PickTarget("ｱﾑﾛ", "1111111110")
        f1.CheckBox2.Checked = True
        ' Clear must uncheck archive mode, hide DataGridView3, drop both grids' columns and both
        ' photos, and empty TextBox2.
        f1.Button3.PerformClick()
        Assert.False(f1.CheckBox2.Checked)
        Assert.False(f1.DataGridView3.Visible)
        Assert.Equal(0, f1.DataGridView1.ColumnCount + f1.DataGridView2.ColumnCount)
        Assert.Null(f1.PictureBox1.Image)
        Assert.Null(f1.PictureBox2.Image)
        Assert.False(f1.Label2.Visible)
        Assert.Equal("", f1.TextBox2.Text)

        ' Form6 disabled itself when it opened Form1; closing Form1 disposes it and must enable
        ' the menu again.
        Assert.False(Menu.Enabled)
        f1.Button6.PerformClick()
        Assert.True(f1.IsDisposed)
        Assert.True(Menu.Enabled)
    End Sub
End Class
