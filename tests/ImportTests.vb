''' <summary>The import: Form5 checks a folder and fills Form4, which imports it.</summary>
Public Class ImportTests
    Inherits FormTest

    ''' <summary>
    ''' Opens the import from the menu and checks a folder holding a replacement (a code that has
    ''' a photo), a new .jpeg with a CSV name, a new upper-case .JPG without, and a file that
    ''' doesn't qualify.
    ''' </summary>
    Private Function CheckFolder() As WindowsApplication1.Form4
        ' The red photo already stored under this code makes the blue one in the camera folder a
        ' replacement, which the import test later tells apart by colour.
        Photo(Path.Combine(NowDir, "1111111110.jpg"), Color.Red)
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Root, "camera")).FullName
        Photo(Path.Combine(folder, "1111111110.jpg"), Color.Blue)
        Photo(Path.Combine(folder, "4444444440.jpeg"), Color.Lime)
        Photo(Path.Combine(folder, "9999999990.JPG"), Color.Yellow)
        ' The folder holds four files, but "photo.jpg" has no ten-digit code for a name and ends
        ' up in neither grid.
        Photo(Path.Combine(folder, "photo.jpg"), Color.Yellow)
        Menu.Show()
        Menu.Button3.PerformClick()
        Dim f5 As WindowsApplication1.Form5 = MyProject.Forms.Form5
        Assert.True(f5.Visible)
        f5.FolderBrowserDialog1.SelectedPath = folder
        f5.Button1.PerformClick()
        ' The backslash is integer division, so the expected count is 22, not 22.5.
        Assert.Equal(90 \ 4, f5.bar_count)
        Assert.Equal(100, f5.ToolStripProgressBar1.Value)
        ' The check disposes Form5 before it returns, so Form4 is fetched only after the check has
        ' run.
        Assert.True(f5.IsDisposed)
        Return MyProject.Forms.Form4
    End Function

    <Fact>
    Public Sub FolderCheckListsReplacementsAndNewImagesByName()
        Dim f4 As WindowsApplication1.Form4 = CheckFolder()
        Assert.True(f4.Visible)
        Assert.Equal(1, f4.ck_shoki)
        ' Replacements go to DataGridView1 and new images to DataGridView2, with the name in
        ' column 0 and the code in column 1.
        Assert.Equal({"アムロジンＯＤ５ｍｇ"}, Column(f4.DataGridView1, 0))
        Assert.Equal({"1111111110"}, Column(f4.DataGridView1, 1))
        ' The .JPG has no CSV name and is listed as "NO NAME", ahead of the .jpeg.
        Assert.Equal({"NO NAME", "ロキソニン６０ｍｇ"}, Column(f4.DataGridView2, 0))
        Assert.Equal({"9999999990", "4444444440"}, Column(f4.DataGridView2, 1))
        Assert.False(Menu.Enabled)
    End Sub

    <Fact>
    Public Sub ClosingTheCheckUnfinishedClosesTheImport()
        Menu.Show()
        Menu.Button3.PerformClick()
        Dim f4 As WindowsApplication1.Form4 = MyProject.Forms.Form4
        ' Closing Form5 before a folder is chosen also disposes Form4 and gives the menu back.
        MyProject.Forms.Form5.Close()
        Assert.True(f4.IsDisposed)
        Assert.True(Menu.Enabled)
    End Sub

    <Fact>
    Public Sub ImportArchivesReplacedPhotosAndSavesEachImage()
        Dim f4 As WindowsApplication1.Form4 = CheckFolder()
        ' The queued Cancel answers the first click's prompt, so nothing is written: the red photo
        ' stays and it is the only file in NowDir.
        Answers.Enqueue(DialogResult.Cancel)
        f4.Button1.PerformClick()
        Assert.True(IsColour(Path.Combine(NowDir, "1111111110.jpg"), Color.Red))
        Assert.Single(Directory.GetFiles(NowDir))

        f4.Button1.PerformClick()
        ' Each dialog's caption is recorded in order: the folder browser, one "画像取込" prompt per
        ' click, then "保存".
        Assert.Equal({"Browse For Folder", "画像取込", "画像取込", "保存"}, Captions)
        Assert.True(IsColour(Path.Combine(NowDir, "1111111110.jpg"), Color.Blue))
        Assert.True(IsColour(Archived("1111111110").Single(), Color.Red))
        ' The .jpeg and the upper-case .JPG are both saved with a lower-case ".jpg" extension.
        Assert.True(IsColour(Path.Combine(NowDir, "4444444440.jpg"), Color.Lime))
        Assert.True(IsColour(Path.Combine(NowDir, "9999999990.jpg"), Color.Yellow))
        ' DayDir gets a copy of each of the three imported images, including the blue replacement.
        Assert.Equal(3, Directory.GetFiles(DayDir()).Length)
        Assert.True(IsColour(Path.Combine(DayDir(), "1111111110.jpg"), Color.Blue))

        f4.Button6.PerformClick()
        Assert.True(Menu.Enabled)
    End Sub
End Class
