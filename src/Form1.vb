' Lets the user pick a drug photo as a source and copy it onto another drug's code as the target.
' The source comes from a database search in DataGridView1, from an imported or dropped JPEG, or,
' in archive mode (CheckBox2), from a file in the archive folder listed in DataGridView3 with
' names looked up in a CSV. The target comes from DataGridView2, filled from the database or from
' the CSV. Selection handlers load previews and record kikin_code1, kikin_code2 and
' sinki_fileName, and Button5 reads these to write code.jpg into the current-photo folder,
' archiving any existing file first and then copying into a per-day folder. kensaku_moji,
' kensaku_gyou and kensaku_gaitou carry an archive search across repeated Button1 clicks.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text

Public Class Form1
    ''' <summary>
    ''' CSV read by the CSV branch of Button2. It is Public, and unlike the other paths it is joined
    ''' with a literal backslash rather than Path.Combine.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\RPPCAL\医薬品マスター.csv"
    ''' <summary>
    ''' Folder paths end in the platform's separator because file names are appended directly.
    ''' </summary>
    Dim dir_gazo As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_NOW") + Path.DirectorySeparatorChar
    ''' <summary>
    ''' Database file opened by both search buttons. It is a file, not a folder, so it has no
    ''' trailing separator.
    ''' </summary>
    Dim dir_mdb As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "recept.mdb")
    ''' <summary>
    ''' Archive folder. Button5 writes time-stamped backups here, and archive mode lists every file
    ''' in it, appending the file name kept in DataGridView3 column 1.
    ''' </summary>
    Dim dir_img_old As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_OLD") + Path.DirectorySeparatorChar
    ''' <summary>
    ''' Parent of the per-day folders that receive a second copy of each saved photo.
    ''' </summary>
    Dim dir_img_new As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_NEW") + Path.DirectorySeparatorChar
    ''' <summary>
    ''' Source drug code, taken from column 0 of DataGridView1. Button5 builds the source path from
    ''' it when no file was imported and compares it with kikin_code2.
    ''' </summary>
    Dim kikin_code1 As String = ""
    ''' <summary>
    ''' Target drug code from column 0 of DataGridView2. It names every file Button5 writes: the
    ''' current photo, its backup and the daily copy.
    ''' </summary>
    Dim kikin_code2 As String = ""
    ''' <summary>
    ''' Button5 sets this to 1 on any failed check. The save runs only while it is still 0, so all
    ''' checks are shown together before anything is written.
    ''' </summary>
    Dim er_ck As Integer = 0
    ''' <summary>
    ''' Full path of an imported or dropped image. When it is not empty, Button5 copies from this
    ''' file instead of from the source code's photo. Searches, mode changes and the clear routines
    ''' reset it to "".
    ''' </summary>
    Dim sinki_fileName As String = ""
    ''' <summary>
    ''' Text of the last archive search, compared as typed (not narrowed). A different text restarts
    ''' the scan at row 0.
    ''' </summary>
    Public kensaku_moji As String = ""
    ''' <summary>
    ''' Next DataGridView3 row the archive search will test. After a hit at row 4 it holds 5, so the
    ''' next click continues below the hit.
    ''' </summary>
    Public kensaku_gyou As Integer = 0
    ''' <summary>
    ''' Row index of the last archive-search hit, or -1. Button5 copies this row in preference to
    ''' the selection, and clicks on DataGridView3 reset it to -1.
    ''' </summary>
    Public kensaku_gaitou As Integer = -1

    ''' <summary>
    ''' Fills the source side. In normal mode it queries the database into DataGridView1. In archive
    ''' mode each click finds the next DataGridView3 row whose hidden name contains the text,
    ''' wrapping to the top after the last row.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any failing statement is skipped and the next one runs. For example, a missing archive
        ' file leaves PictureBox1 empty while the search position still advances.
        On Error Resume Next
        If TextBox1.Text <> "" Then
            If CheckBox2.Checked = False Then
                Me.Cursor = Cursors.WaitCursor
                Button1.Enabled = False
                Label3.Visible = False
                ' Dropping any imported file makes Button5 take its source from the grid pick
                ' again.
                sinki_fileName = ""
                PictureBox1.Image = Nothing
                Label5.Text = ""
                Label5.Visible = False
                CheckBox2.Checked = False

                Dim dm As String = ""
                ' Full-width input is narrowed to half-width. Two variants then differ only in the
                ' long-vowel mark: "ﾃｰﾌﾟ" gives dm_hir "ﾃ-ﾌﾟ" and dm_kana "ﾃｰﾌﾟ", so a name stored
                ' with either a hyphen or ｰ matches one of the two LIKE parameters.
                dm = StrConv(TextBox1.Text, vbNarrow)
                Dim dm_hir As String = ""
                Dim dm_kana As String = ""
                dm_hir = Replace(dm, "ｰ", "-")
                dm_kana = Replace(dm, "-", "ｰ")
                ' Unchecked searches table YAKSUB20 and checked searches YAKSUB. Both return the
                ' same three columns, so the grid layout below serves both.
                If CheckBox1.Checked = False Then
                    Dim ocon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dir_mdb)
                    Dim oCmd As OleDbCommand = ocon.CreateCommand()
                    Dim da As New OleDbDataAdapter(oCmd)
                    Dim dtab As New DataTable
                    oCmd.CommandText = "SELECT knpplus,manyvol,yakname From YAKSUB20 WHERE yakname LIKE ? OR yakname LIKE ? ORDER BY yakname"
                    ' OleDb parameters are bound by position, not by name, so the order of the two
                    ' AddWithValue calls must follow the ? placeholders. The % on both sides makes
                    ' a contains match.
                    oCmd.Parameters.AddWithValue("@p1", "%" + dm_hir + "%")
                    oCmd.Parameters.AddWithValue("@p2", "%" + dm_kana + "%")
                    ' Fill opens and closes the connection itself, so no explicit Open is needed.
                    da.Fill(dtab)
                    Me.DataGridView1.DataSource = dtab
                    dtab.Dispose()
                    da.Dispose()
                    oCmd.Dispose()
                    ocon.Dispose()
                Else
                    Dim ocon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dir_mdb)
                    Dim oCmd As OleDbCommand = ocon.CreateCommand()
                    Dim da As New OleDbDataAdapter(oCmd)
                    Dim dtab As New DataTable
                    oCmd.CommandText = "SELECT knpplus,manyvol,yakname From YAKSUB WHERE yakname LIKE ? OR yakname LIKE ? ORDER BY yakname"
                    oCmd.Parameters.AddWithValue("@p1", "%" + dm_hir + "%")
                    oCmd.Parameters.AddWithValue("@p2", "%" + dm_kana + "%")
                    da.Fill(dtab)
                    Me.DataGridView1.DataSource = dtab
                    dtab.Dispose()
                    da.Dispose()
                    oCmd.Dispose()
                    ocon.Dispose()
                End If
                ' Indexes follow the SELECT order: 0 knpplus, 1 manyvol (hidden), 2 yakname. The
                ' selection handlers read cells 0 and 2, so the column order in the query must
                ' stay.
                Me.DataGridView1.Columns(1).Visible = False
                Me.DataGridView1.Columns(0).HeaderText = "基金コード"
                Me.DataGridView1.Columns(2).HeaderText = "薬品名"
                Me.DataGridView1.Columns(0).Width = 90
                Me.DataGridView1.Columns(2).Width = 268
                ' The first row is shown unselected after binding, so no source appears chosen
                ' until the user picks one.
                If DataGridView1.RowCount > 0 Then
                    DataGridView1.Rows(0).Selected = False
                End If
                Me.Cursor = Cursors.Default
                Button1.Enabled = True
            Else
                Label5.Visible = False
                Dim s As String = ""
                s = StrConv(TextBox1.Text, vbNarrow)
                ' Retyping the text starts the scan from the top. Repeating the same text resumes
                ' after the previous hit.
                If kensaku_moji <> TextBox1.Text Then kensaku_gyou = 0
                If TextBox1.Text <> "" Then
                    kensaku_moji = TextBox1.Text
                    Do While (kensaku_gyou < DataGridView3.RowCount)
                        ' The narrowed text is matched against hidden column 3, the CSV field-6
                        ' name. VB Like treats ?, # and [ in the typed text as pattern characters.
                        If DataGridView3(3, kensaku_gyou).Value Like "*" + s + "*" Then
                            DataGridView3.ClearSelection()
                            DataGridView3.Rows(kensaku_gyou).Selected = True
                            DataGridView3.FirstDisplayedScrollingRowIndex = kensaku_gyou
                            Label3.Visible = True
                            Label3.Text = "検索行：" + CStr(kensaku_gyou + 1) + "行目"
                            kensaku_gaitou = kensaku_gyou
                            Dim fn As String = ""
                            ' The archive file name in column 1 of the selected row is appended to
                            ' the archive folder.
                            fn = dir_img_old & DataGridView3.SelectedCells(1).Value

                            Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                            PictureBox1.Image = Image.FromStream(fs)
                            fs.Close()
                            ' The position moves past the hit before leaving the loop, so the next
                            ' click does not find the same row again.
                            kensaku_gyou += 1
                            Exit Do
                        Else
                            kensaku_gyou += 1
                        End If
                    Loop
                    ' A scan that runs off the end reaches RowCount. A hit on the last row also
                    ' leaves kensaku_gyou equal to RowCount, so the end message appears then as
                    ' well and the search wraps to row 0.
                    If kensaku_gyou = DataGridView3.RowCount Then
                        ' MsgBox returns OK, which is non-zero, so focus always returns to the
                        ' text box after the message.
                        If MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "検索終了") Then
                            TextBox1.Focus()
                        End If
                        kensaku_gyou = 0
                    End If
                End If
            End If

        Else
            ' An empty search box only gets the focus back.
            TextBox1.Select()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets PictureBox1 receive files dragged onto it, handled by DragEnter and DragDrop.
        PictureBox1.AllowDrop = True
        ' The binding context is made before any grid is bound: under Mono, making it when
        ' DataGridView2 is first bound moves DataGridView3 back to row 0, off the picked photo.
        Me.BindingContext = New BindingContext()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Fills the target grid DataGridView2. CheckBox3 unchecked queries YAKSUB20 (whatever
    ''' CheckBox1 says); checked scans the CSV line by line.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Errors are skipped statement by statement, so a failing step does not stop the Cursor
        ' and Button2 resets at the end.
        On Error Resume Next
        If TextBox2.Text <> "" Then
            Me.Cursor = Cursors.WaitCursor
            Button2.Enabled = False
            If CheckBox3.Checked = False Then
                Dim dm As String = ""
                dm = StrConv(TextBox2.Text, vbNarrow)
                Dim dm_hir As String = ""
                Dim dm_kana As String = ""
                ' Same long-vowel mark variants as in Button1, so both spellings of a name are
                ' matched.
                dm_hir = Replace(dm, "ｰ", "-")
                dm_kana = Replace(dm, "-", "ｰ")

                Dim ocon As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + dir_mdb)
                Dim oCmd As OleDbCommand = ocon.CreateCommand()
                Dim da As New OleDbDataAdapter(oCmd)
                Dim dtab As New DataTable
                oCmd.CommandText = "SELECT knpplus,manyvol,yakname From YAKSUB20 WHERE yakname LIKE ? OR yakname LIKE ? ORDER BY yakname"
                oCmd.Parameters.AddWithValue("@p1", "%" + dm_hir + "%")
                oCmd.Parameters.AddWithValue("@p2", "%" + dm_kana + "%")
                da.Fill(dtab)
                Me.DataGridView2.DataSource = dtab
                dtab.Dispose()
                da.Dispose()
                oCmd.Dispose()
                ocon.Dispose()
                ' Same column layout as DataGridView1. The DataGridView2 handlers read cell 0 as
                ' the code and cell 2 as the name.
                Me.DataGridView2.Columns(1).Visible = False
                Me.DataGridView2.Columns(0).HeaderText = "基金コード"
                Me.DataGridView2.Columns(2).HeaderText = "薬品名"
                Me.DataGridView2.Columns(0).Width = 90
                Me.DataGridView2.Columns(2).Width = 268
                If DataGridView2.RowCount > 0 Then
                    DataGridView2.Rows(0).Selected = False
                End If
            Else
                If TextBox2.Text <> "" Then
                    Me.Cursor = Cursors.WaitCursor
                    ' The grid is unbound from an earlier database result and rebuilt by hand
                    ' with the same three-column layout, so the index-based reads elsewhere keep
                    ' working.
                    DataGridView2.DataSource = Nothing
                    DataGridView2.Columns.Clear()
                    Dim dm2 As String = ""
                    dm2 = StrConv(TextBox2.Text, vbNarrow)
                    DataGridView2.Columns.Add(1, "knpplus")
                    DataGridView2.Columns.Add(1, "manyvol")
                    DataGridView2.Columns.Add(1, "yakname")
                    DataGridView2.Columns(1).Visible = False
                    DataGridView2.Columns(0).HeaderText = "基金コード"
                    DataGridView2.Columns(2).HeaderText = "薬品名"
                    DataGridView2.Columns(0).Width = 90
                    DataGridView2.Columns(2).Width = 268

                    Dim rowIndex As Integer = 0
                    ' The CSV is read as Shift-JIS. Fields are taken by position after a plain
                    ' comma split, with double quotes stripped from each field afterwards.
                    Dim stReader As New StreamReader(dir_csv, Encoding.GetEncoding("Shift-JIS"))
                    Dim strLine As String = stReader.ReadLine()
                    Do While Not IsNothing(strLine)
                        Dim comma_sp() As String = strLine.Split(",")
                        ' Field 2 gives the code (column 0), field 4 the displayed name narrowed
                        ' (column 2), field 31 the hidden column 1, and field 6 is the name that
                        ' is matched.
                        Dim knpplus As String = comma_sp(2)
                        knpplus = knpplus.Replace("""", "")
                        Dim yakname As String = comma_sp(4)
                        yakname = StrConv(yakname.Replace("""", ""), vbNarrow)
                        Dim manyvol As String = comma_sp(31)
                        manyvol = StrConv(manyvol.Replace("""", ""), vbNarrow)
                        Dim yakname2 As String = comma_sp(6)
                        yakname2 = yakname2.Replace("""", "")
                        ' Field 6 is compared as stored, not narrowed, against the narrowed input,
                        ' so the input must match field 6's half-width form. ?, # and [ in the
                        ' input act as Like pattern characters.
                        If yakname2 Like "*" & dm2 & "*" Then
                            ' rowIndex always equals the index of the row just added, because rows
                            ' are only appended here.
                            DataGridView2.Rows.Add()
                            DataGridView2(0, rowIndex).Value = knpplus
                            DataGridView2(1, rowIndex).Value = manyvol
                            DataGridView2(2, rowIndex).Value = yakname
                            rowIndex += 1
                        End If
                        strLine = stReader.ReadLine()
                    Loop
                    stReader.Close()
                    ' Focus moves to the grid only when something matched. With no match the grid
                    ' stays empty.
                    If DataGridView2.RowCount > 0 Then
                        DataGridView2.Focus()
                    End If
                    Me.Cursor = Cursors.Default
                Else
                    TextBox2.Focus()
                End If
            End If

            ' Runs on both branches, so the cursor and button are always restored once text was
            ' given.
            Me.Cursor = Cursors.Default
            Button2.Enabled = True
        Else
            TextBox2.Select()
        End If

    End Sub

    ''' <summary>
    ''' Saves the source image as the target code's photo. It checks first that a source image is
    ''' shown and a target is picked. Normal mode copies a grid pick or an imported file; archive
    ''' mode copies an archived file. Each path backs up an existing target, writes it, adds a daily
    ''' copy and reloads the target preview.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' Clears only the two error marks this method can set, so stale marks from an earlier
        ' click disappear.
        err_clear()
        er_ck = 0
        If PictureBox1.Image Is Nothing Then
            ErrorProvider1.SetError(PictureBox1, "複写元に画像はありません")
            er_ck = 1
        End If
        ' Label2 doubles as the target-picked flag. Only the DataGridView2 selection handlers show
        ' it, and all_clear hides it.
        If Label2.Visible = False Then
            ErrorProvider1.SetError(TextBox2, "薬品を選択してください")
            er_ck = 1
        End If
        If er_ck = 0 Then
            If CheckBox2.Checked = False Then
                ' Copying a drug's photo onto the same code does nothing and shows no message. An
                ' imported or dropped picture is copied whatever source drug was picked before it.
                If kikin_code1 <> kikin_code2 Or sinki_fileName <> "" Then
                    Dim file_fp As String = ""
                    ' The source is the imported file when there is one; otherwise it is the
                    ' source code's file in the current-photo folder.
                    If sinki_fileName = "" Then
                        file_fp = dir_gazo + kikin_code1 + ".jpg"
                    Else
                        file_fp = sinki_fileName
                    End If
                    Dim file_fp_sk As String = dir_gazo + kikin_code2 + ".jpg"
                    ' An existing target file is overwritten only after confirmation and a backup.
                    ' Otherwise a plain confirmation leads to a first save.
                    If System.IO.File.Exists(file_fp_sk) Then
                        Dim dr As Integer
                        dr = MsgBox("上書き保存してもよいですか", MsgBoxStyle.OkCancel, "上書き保存")
                        If dr = vbOK Then
                            ' The backup is named code(yyyyMMdd-HHmm).jpg, so two saves of one
                            ' code within the same minute share a name and the later one replaces
                            ' the earlier. The current photo is archived before it is overwritten.
                            Dim bmp5 As New System.Drawing.Bitmap(dir_gazo + kikin_code2 + ".jpg")
                            bmp5.Save(dir_img_old + kikin_code2 + "(" + Format(Now, "yyyyMMdd-HHmm") + ")" + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                            bmp5.Dispose()

                            ' If the target cannot be written, for example because another program
                            ' holds it, the message asks to close that program and retry. The jump
                            ' to aa then skips the daily copy and the completion message.
                            Try
                                ' The image is decoded and re-encoded, so the saved file is
                                ' JPEG-encoded whatever format the source had.
                                Dim bmp As New System.Drawing.Bitmap(file_fp)
                                bmp.Save(dir_gazo + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                                bmp.Dispose()
                            Catch ex As Exception
                                MsgBox("RPPMANを終了してから" & vbCrLf & "再度、画像複写を行って下さい")
                                ' By this point the backup is already written to the archive
                                ' folder, and it stays there.
                                GoTo aa
                            End Try

                            Dim dir_f As String = ""
                            ' There is one folder per day, named yyyy年MM月dd日 with a trailing
                            ' separator so the file name can be appended. Dir returns "" when the
                            ' folder does not exist.
                            dir_f = dir_img_new + Format(Now, "yyyy年MM月dd日") + Path.DirectorySeparatorChar
                            ' Dir returns the folder's name when it exists, so the folder is
                            ' created only on the first save of the day.
                            If Dir(dir_f, FileAttribute.Directory) = "" Then
                                System.IO.Directory.CreateDirectory(dir_f)
                            Else

                            End If

                            ' The daily copy is encoded again from the source, not copied from the
                            ' freshly written target file.
                            Dim bmp2 As New System.Drawing.Bitmap(file_fp)
                            bmp2.Save(dir_f + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                            bmp2.Dispose()

                            ' The new target photo is reloaded through a stream closed at once, so
                            ' the preview does not keep the file locked for a later overwrite.
                            Dim fs As New FileStream(dir_gazo + kikin_code2 + ".jpg", FileMode.Open, FileAccess.Read)
                            PictureBox2.Image = Image.FromStream(fs)
                            fs.Close()
                            MsgBox("保存完了", , "保存")
aa:
                        End If
                    Else
                        ' The first-save path has no backup step and no Try around the write.
                        Dim dr As Integer
                        dr = MsgBox("保存してもよいですか", MsgBoxStyle.OkCancel, "画像保存")
                        If dr = vbOK Then
                            Dim bmp As New System.Drawing.Bitmap(file_fp)
                            bmp.Save(dir_gazo + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                            bmp.Dispose()

                            Dim dir_f As String = ""
                            dir_f = dir_img_new + Format(Now, "yyyy年MM月dd日") + Path.DirectorySeparatorChar
                            If Dir(dir_f, FileAttribute.Directory) = "" Then
                                System.IO.Directory.CreateDirectory(dir_f)
                            Else

                            End If

                            Dim bmp2 As New System.Drawing.Bitmap(file_fp)
                            bmp2.Save(dir_f + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                            bmp2.Dispose()

                            Dim fs As New FileStream(dir_gazo + kikin_code2 + ".jpg", FileMode.Open, FileAccess.Read)
                            PictureBox2.Image = Image.FromStream(fs)
                            fs.Close()
                            ' The target now has a photo, so its NO IMAGE label is hidden.
                            Label6.Visible = False
                            MsgBox("保存完了", , "保存")
                        End If
                    End If
                End If
            Else
                ' In archive mode the source is an archive file named in DataGridView3 column 1.
                ' There is no same-code check and no imported file here, so a drug's own backup
                ' can be copied back over its current photo.
                Dim file_org As String = ""

                ' A search hit counts only until a row is clicked, because the DataGridView3 click
                ' handlers set kensaku_gaitou back to -1.
                If kensaku_gaitou >= 0 Then
                    file_org = dir_img_old & DataGridView3(1, kensaku_gaitou).Value
                Else
                    file_org = dir_img_old & DataGridView3.SelectedCells(1).Value
                End If
                Dim file_fp_sk2 As String = dir_gazo + kikin_code2 + ".jpg"
                ' Same overwrite-or-new-save choice as in normal mode, but without a Try around
                ' the writes.
                If System.IO.File.Exists(file_fp_sk2) Then
                    Dim dr As Integer
                    dr = MsgBox("上書き保存してもよいですか", MsgBoxStyle.OkCancel, "上書き保存")
                    If dr = vbOK Then
                        ' The current target photo is archived before the restored file replaces
                        ' it.
                        Dim bmp5 As New System.Drawing.Bitmap(dir_gazo + kikin_code2 + ".jpg")
                        bmp5.Save(dir_img_old + kikin_code2 + "(" + Format(Now, "yyyyMMdd-HHmm") + ")" + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        bmp5.Dispose()

                        Dim bmp As New System.Drawing.Bitmap(file_org)
                        bmp.Save(dir_gazo + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        bmp.Dispose()

                        Dim dir_f As String = ""
                        dir_f = dir_img_new + Format(Now, "yyyy年MM月dd日") + Path.DirectorySeparatorChar
                        If Dir(dir_f, FileAttribute.Directory) = "" Then
                            System.IO.Directory.CreateDirectory(dir_f)
                        Else

                        End If

                        Dim bmp2 As New System.Drawing.Bitmap(file_org)
                        bmp2.Save(dir_f + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        bmp2.Dispose()

                        Dim fs As New FileStream(dir_gazo + kikin_code2 + ".jpg", FileMode.Open, FileAccess.Read)
                        PictureBox2.Image = Image.FromStream(fs)
                        fs.Close()
                        MsgBox("保存完了", , "保存")
                    End If
                Else
                    Dim dr As Integer
                    dr = MsgBox("保存してもよいですか", MsgBoxStyle.OkCancel, "画像保存")
                    If dr = vbOK Then
                        Dim bmp As New System.Drawing.Bitmap(file_org)
                        bmp.Save(dir_gazo + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        bmp.Dispose()

                        Dim dir_f As String = ""
                        dir_f = dir_img_new + Format(Now, "yyyy年MM月dd日") + Path.DirectorySeparatorChar
                        If Dir(dir_f, FileAttribute.Directory) = "" Then
                            System.IO.Directory.CreateDirectory(dir_f)
                        Else

                        End If

                        Dim bmp2 As New System.Drawing.Bitmap(file_org)
                        bmp2.Save(dir_f + kikin_code2 + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        bmp2.Dispose()

                        Dim fs As New FileStream(dir_gazo + kikin_code2 + ".jpg", FileMode.Open, FileAccess.Read)
                        PictureBox2.Image = Image.FromStream(fs)
                        fs.Close()
                        Label6.Visible = False
                        MsgBox("保存完了", , "保存")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the source drug. Click, DoubleClick and CurrentCellChanged share this body, so mouse
    ''' and keyboard selection behave alike. When no photo exists, kikin_code1 is still set but
    ''' PictureBox1 stays empty, and Button5 then refuses the save.
    ''' </summary>
    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(PictureBox1, "")
        If DataGridView1.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing
            ' Cell 0 of the selection is the code column, given the column order set in Button1.
            kikin_code1 = DataGridView1.SelectedCells(0).Value
            Dim fn As String = ""
            fn = dir_gazo + kikin_code1 + ".jpg"

            Try
                ' The file is read through a stream closed right after loading, so the current
                ' photo stays free to be overwritten by Button5.
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox1.Image = Image.FromStream(fs)
                fs.Close()
                Label1.Text = DataGridView1.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = DataGridView1.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
            Label3.Visible = True
            Label3.Text = "複写元薬品画像：" + Label1.Text
        End If

    End Sub

    ''' <summary>
    ''' Same effect as DataGridView1_Click, repeated on double-click.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(PictureBox1, "")
        If DataGridView1.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing
            kikin_code1 = DataGridView1.SelectedCells(0).Value
            Dim fn As String = ""
            fn = dir_gazo + kikin_code1 + ".jpg"

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox1.Image = Image.FromStream(fs)
                fs.Close()
                Label1.Text = DataGridView1.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = DataGridView1.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
            Label3.Visible = True
            Label3.Text = "複写元薬品画像：" + Label1.Text
        End If
    End Sub

    ''' <summary>
    ''' Picks the target drug. It sets kikin_code2, shows Label2 (which Button5 treats as "target
    ''' chosen") and previews the target's current photo if there is one.
    ''' </summary>
    Private Sub DataGridView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.Click
        ErrorProvider1.SetError(TextBox2, "")
        If DataGridView2.SelectedCells.Count > 0 Then
            Label6.Visible = False
            PictureBox2.Image = Nothing
            Label2.Visible = True
            kikin_code2 = DataGridView2.SelectedCells(0).Value
            Dim fn As String = ""
            fn = dir_gazo + kikin_code2 + ".jpg"

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox2.Image = Image.FromStream(fs)
                fs.Close()
                Label2.Text = "複写先薬品：" + DataGridView2.SelectedCells(2).Value
                Label6.Text = ""
            Catch ex As Exception
                Label6.Visible = True
                Label2.Text = "複写先薬品：" + DataGridView2.SelectedCells(2).Value
                Label6.Text = "NO IMAGE"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same effect as DataGridView2_Click.
    ''' </summary>
    Private Sub DataGridView2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView2.DoubleClick
        ErrorProvider1.SetError(TextBox2, "")
        If DataGridView2.SelectedCells.Count > 0 Then
            Label6.Visible = False
            PictureBox2.Image = Nothing
            Label2.Visible = True
            kikin_code2 = DataGridView2.SelectedCells(0).Value
            Dim fn As String = ""
            fn = dir_gazo + kikin_code2 + ".jpg"

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox2.Image = Image.FromStream(fs)
                fs.Close()
                Label2.Text = "複写先薬品：" + DataGridView2.SelectedCells(2).Value
                Label6.Text = ""
            Catch ex As Exception
                Label6.Visible = True
                Label2.Text = "複写先薬品：" + DataGridView2.SelectedCells(2).Value
                Label6.Text = "NO IMAGE"
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Closing raises FormClosing, which enables Form6 again.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Removes the error marks Button5 sets on the target box and the source picture.
    ''' </summary>
    Private Sub err_clear()
        ErrorProvider1.SetError(TextBox2, "")
        ErrorProvider1.SetError(PictureBox1, "")
    End Sub

    ''' <summary>
    ''' Full reset of both sides. Unchecking CheckBox1 runs its CheckedChanged handler when it was
    ''' checked, and all_clear then resets the rest.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        CheckBox1.Checked = False
        all_clear()
    End Sub
    ''' <summary>
    ''' Returns the form to its start state. Setting CheckBox2 to False runs the archive-mode exit
    ''' handler when it was checked; CheckBox1 and the import button are then enabled again.
    ''' </summary>
    Private Sub all_clear()
        sinki_fileName = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        Label3.Text = ""
        Label3.Visible = False
        ' Removing the columns leaves the grids empty, so the selection handlers find no selected
        ' cells and do nothing.
        DataGridView1.Columns.Clear()
        DataGridView2.Columns.Clear()
        DataGridView3.Columns.Clear()
        DataGridView3.Visible = False
        Label1.Visible = False
        Label2.Visible = False
        PictureBox1.Image = Nothing
        PictureBox2.Image = Nothing
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(TextBox2, "")
        ErrorProvider1.SetError(PictureBox1, "")
        Label5.Text = ""
        Label6.Text = ""
        Label5.Visible = False
        Label6.Visible = False
        CheckBox2.Checked = False
        CheckBox1.Enabled = True
        Button4.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter moves the focus to the search button, so a second Enter runs the search.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same Enter behaviour for the target search.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            Button2.Focus()
        End If
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Form6 is enabled again when this form closes.
        Form6.Enabled = True
    End Sub

    ''' <summary>
    ''' Switching tables drops the source side's results, image and any imported file, because a
    ''' pick from the other table no longer applies. The target side keeps its state apart from its
    ''' error mark.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        sinki_fileName = ""
        TextBox1.Text = ""
        Label3.Text = ""
        Label3.Visible = False
        DataGridView1.Columns.Clear()
        Label1.Visible = False
        PictureBox1.Image = Nothing
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(TextBox2, "")
        ErrorProvider1.SetError(PictureBox1, "")
        Label5.Text = ""
        Label5.Visible = False
    End Sub
    ''' <summary>
    ''' Cuts a name to at most 24 Shift_JIS bytes, where half-width characters take 1 byte and
    ''' full-width ones 2. For example, 13 full-width characters are 26 bytes and are cut to the
    ''' first 24 bytes, which is 12 characters.
    ''' </summary>
    Private Function yakname_limit(ByVal y_name As String) As String
        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        If sjisEnc.GetByteCount(y_name) > 24 Then
            y_name = LeftB(y_name, 24)
            '文字列の左側から指定されたバイト数分の文字を戻します。
            '半角文字は1バイトで、全角文字は2バイト。
            Return y_name
        Else
            Return y_name
        End If
    End Function

    ''' <summary>
    ''' Removes both the full-width and the half-width middle dot from a name.
    ''' </summary>
    Private Function yakname_replace(ByVal yaku As String) As String
        yaku = Replace(yaku, "・", "")
        yaku = Replace(yaku, "･", "")
        Return yaku
    End Function

    ''' <summary>
    ''' Byte-based Left: MidB starting at byte 1.
    ''' </summary>
    Public Shared Function LeftB(ByVal stTarget As String, ByVal iByteSize As Integer) As String
        Return MidB(stTarget, 1, iByteSize)
    End Function
    '文字列の、開始位置から指定されたバイト分を戻します。
    Public Shared Function MidB(ByVal stTarget As String, ByVal iStart As Integer, ByVal iByteSize As Integer) As String
        ' Encodes to Shift_JIS and decodes the byte range back to text. iStart is 1-based: "ABC"
        ' with iStart 2 and size 1 gives "B". The range must lie within the encoded bytes, or
        ' GetString throws.
        Dim sjisEnc As System.Text.Encoding
        sjisEnc = System.Text.Encoding.GetEncoding("Shift_JIS")

        Dim byteArray() As Byte
        byteArray = sjisEnc.GetBytes(stTarget)

        ' iStart - 1 turns the 1-based start into the 0-based offset that GetString expects.
        Return sjisEnc.GetString(byteArray, iStart - 1, iByteSize)
    End Function

    ''' <summary>
    ''' Imports a JPEG from disk as the source. The source grid is cleared so no drug pick remains
    ''' alongside the import, and sinki_fileName then takes precedence in Button5.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ErrorProvider1.SetError(PictureBox1, "")
        Label5.Visible = False
        Label3.Visible = False
        sinki_fileName = ""
        Dim fln As New OpenFileDialog
        Dim fs As FileStream

        With fln
            .Title = "開くファイルを選択してください"
            .FileName = ""
            .FilterIndex = 1
            .Filter = "画像ﾌｧｲﾙ名(*.JPG;*.JPEG)|*.JPG;*.JPEG"

            If CheckBox2.Checked = True Then
                .InitialDirectory = dir_img_old
            Else
                ' The folder of the last import is kept in Form6.yomikomi_dir. The dialog starts
                ' there, or on the desktop when none is stored yet.
                If Form6.yomikomi_dir = "" Then
                    .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                Else
                    .InitialDirectory = Form6.yomikomi_dir
                End If
            End If
        End With

        ' Cancel leaves sinki_fileName empty, as set above, and leaves the picture unchanged.
        If fln.ShowDialog() = Windows.Forms.DialogResult.OK Then
            fs = New FileStream(fln.FileName, FileMode.Open, FileAccess.Read)
            Try
                PictureBox1.Image = Image.FromStream(fs)
            Finally
                fs.Close()
            End Try
            ' Set only after the image has loaded. A file that is not an image throws before this
            ' point, with its stream closed, and leaves sinki_fileName empty.
            sinki_fileName = fln.FileName
            ' Stores the chosen folder so the next import dialog opens there.
            Form6.yomikomi_dir = System.IO.Path.GetDirectoryName(fln.FileName)
            Label3.Visible = True
            Label3.Text = "取込画像：" + sinki_fileName
            ' kikin_code1 keeps its old value, but the non-empty sinki_fileName makes Button5
            ' ignore it.
            db1_clear()
        End If
        fln.Dispose()
    End Sub

    Private Sub db1_clear()
        DataGridView1.Columns.Clear()
    End Sub

    Private Sub db3_clear()
        DataGridView3.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Archive mode on: builds DataGridView3 with one row per archive file. Column 0 holds the
    ''' first 10 characters of the file name, column 1 the full name (hidden), column 2 the CSV
    ''' field-4 name and column 3 the CSV field-6 name (hidden). Archive mode off: resets the source
    ''' side and enables import again.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            Me.Cursor = Cursors.WaitCursor
            ' The box stays disabled while the list is built, so the mode cannot be switched
            ' halfway through the rows.
            CheckBox2.Enabled = False
            TextBox1.Text = ""
            Label1.Visible = False
            PictureBox1.Image = Nothing
            ' Setting CheckBox1 to False runs its handler when it was checked, which clears the
            ' source side again.
            CheckBox1.Checked = False
            CheckBox1.Enabled = False
            Button4.Enabled = False
            db1_clear()
            db3_clear()
            ErrorProvider1.SetError(TextBox1, "")
            ErrorProvider1.SetError(PictureBox1, "")
            Label5.Text = ""
            Label5.Visible = False

            DataGridView3.Visible = True

            DataGridView3.Columns.Add(1, "knpplus")
            DataGridView3.Columns(0).HeaderText = "knpplus"
            DataGridView3.Columns(0).Width = 90
            DataGridView3.Columns.Add(1, "knp_full")
            DataGridView3.Columns(1).HeaderText = "knp_full"
            DataGridView3.Columns(1).Width = 90
            DataGridView3.Columns.Add(1, "yakname")
            DataGridView3.Columns(2).HeaderText = "薬品名"
            DataGridView3.Columns(2).Width = 268
            DataGridView3.Columns.Add(1, "yakname_half")
            DataGridView3.Columns(3).HeaderText = "yakname_half"
            DataGridView3.Columns(3).Width = 285
            DataGridView3.Columns(1).Visible = False
            DataGridView3.Columns(3).Visible = False
            Dim rowIndex As Integer = 0
            Dim filePath As String
            Dim fp As String
            Dim yp As String
            Dim sp() As String
            Dim code As String
            Dim kj As String
            Dim yaku_k As String
            Dim yaku_h As String
            ' Every file in the archive folder is listed, not only JPEGs, in the order GetFiles
            ' returns them.
            Dim files() As String = System.IO.Directory.GetFiles _
            (dir_img_old)

            For Each filePath In files
                ' A file named "ABCDEFGHI(x).jpg" gives fp "ABCDEFGHI(" for display and yp
                ' "ABCDEFGHI", which is compared with the code in CSV field 2. Only the first 9
                ' characters take part in the match.
                fp = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(filePath), 10)
                yp = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(filePath), 9)
                yaku_k = ""
                yaku_h = ""

                ' The CSV is reopened and scanned from the top for each file, so the work grows
                ' with files times lines. The path comes from Form4.dir_csv, not from this form's
                ' dir_csv.
                Dim stReader As New StreamReader(Form4.dir_csv, Encoding.GetEncoding("Shift-JIS"))
                Dim strLine As String = stReader.ReadLine()


                Do While Not IsNothing(strLine)
                    sp = strLine.Split(",")
                    ' Field 11 is read, so a line of fewer than 12 fields, such as a blank one,
                    ' names no drug and is passed over.
                    If sp.Length < 12 Then
                        strLine = stReader.ReadLine()
                        Continue Do
                    End If
                    code = sp(2)
                    code = code.Replace("""", "")
                    kj = sp(11)
                    kj = kj.Replace("""", "")
                    ' Field 4 is the displayed name and field 6 is the name that Button1's archive
                    ' search tests.
                    yaku_k = sp(4)
                    yaku_k = yaku_k.Replace("""", "")
                    yaku_h = sp(6)
                    yaku_h = yaku_h.Replace("""", "")
                    ' The first CSV line with a matching code wins. The jump skips the NO NAME
                    ' row, but the reader is still closed at loop_0.
                    If yp = code Then
                        DataGridView3.Rows.Add()
                        DataGridView3(2, rowIndex).Value = yaku_k
                        DataGridView3(0, rowIndex).Value = fp


                        DataGridView3(1, rowIndex).Value = System.IO.Path.GetFileName(filePath)
                        DataGridView3(3, rowIndex).Value = yaku_h
                        rowIndex += 1
                        GoTo loop_0
                    End If
                    strLine = stReader.ReadLine()
                Loop

                ' A file with no matching code still gets a row, with NO NAME in both name
                ' columns, so a search for that text finds it.
                DataGridView3.Rows.Add()
                DataGridView3(2, rowIndex).Value = "NO NAME"


                DataGridView3(0, rowIndex).Value = fp


                DataGridView3(1, rowIndex).Value = System.IO.Path.GetFileName(filePath)
                DataGridView3(3, rowIndex).Value = "NO NAME"

                rowIndex += 1
loop_0:
                ' Both the matched and the unmatched paths reach this point, so each file's reader
                ' is closed.
                stReader.Close()

            Next
            ' The list starts without a visible selection, so nothing looks picked before a click
            ' or a search hit.
            If DataGridView3.RowCount > 0 Then
                DataGridView3.Rows(0).Selected = False
            End If
            CheckBox2.Enabled = True
            TextBox1.Focus()
            Me.Cursor = Cursors.Default
        Else
            ' Leaving archive mode drops the archive list, the source pick and any imported file,
            ' and enables CheckBox1 and the import button again.
            sinki_fileName = ""
            TextBox1.Text = ""
            Label3.Text = ""
            Label3.Visible = False
            DataGridView1.Columns.Clear()
            DataGridView3.Columns.Clear()
            DataGridView3.Visible = False
            Label1.Visible = False
            PictureBox1.Image = Nothing
            ErrorProvider1.SetError(TextBox1, "")
            ErrorProvider1.SetError(TextBox2, "")
            ErrorProvider1.SetError(PictureBox1, "")
            Label5.Text = ""
            Label5.Visible = False
            CheckBox1.Enabled = True
            Button4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Previews the archive file of the clicked row and sets kensaku_gaitou to -1, so Button5
    ''' copies this row rather than an earlier search hit.
    ''' </summary>
    Private Sub DataGridView3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView3.Click

        err_clear()
        kensaku_gaitou = -1
        If DataGridView3.SelectedCells.Count > 0 Then
            Label5.Visible = False
            Dim fn As String = ""
            PictureBox1.Image = Nothing
            fn = dir_img_old & DataGridView3.SelectedCells(1).Value

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox1.Image = Image.FromStream(fs)
                fs.Close()
                Label3.Visible = True
                Label3.Text = "取込薬品画像：" & DataGridView3.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label3.Visible = True
                Label3.Text = "取込薬品画像：" & DataGridView3.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same effect as DataGridView3_Click.
    ''' </summary>
    Private Sub DataGridView3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView3.DoubleClick
        err_clear()
        kensaku_gaitou = -1
        If DataGridView3.SelectedCells.Count > 0 Then
            Label5.Visible = False
            Dim fn As String = ""
            PictureBox1.Image = Nothing
            fn = dir_img_old & DataGridView3.SelectedCells(1).Value

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox1.Image = Image.FromStream(fs)
                fs.Close()
                Label3.Visible = True
                Label3.Text = "取込薬品画像：" & DataGridView3.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label3.Visible = True
                Label3.Text = "取込薬品画像：" & DataGridView3.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fires on keyboard moves and when the grid's data changes, so arrow keys update the source
    ''' just as clicks do. The SelectedCells check skips an empty or cleared grid.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(PictureBox1, "")
        If DataGridView1.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing
            kikin_code1 = DataGridView1.SelectedCells(0).Value
            Dim fn As String = ""
            fn = dir_gazo + kikin_code1 + ".jpg"

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox1.Image = Image.FromStream(fs)
                fs.Close()
                Label1.Text = DataGridView1.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = DataGridView1.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
            Label3.Visible = True
            Label3.Text = "複写元薬品画像：" + Label1.Text
        End If
    End Sub

    ''' <summary>
    ''' Keyboard and rebinding counterpart of DataGridView2_Click, with the same effect on
    ''' kikin_code2 and Label2.
    ''' </summary>
    Private Sub DataGridView2_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView2.CurrentCellChanged
        ErrorProvider1.SetError(TextBox2, "")
        If DataGridView2.SelectedCells.Count > 0 Then
            Label6.Visible = False
            PictureBox2.Image = Nothing
            Label2.Visible = True
            kikin_code2 = DataGridView2.SelectedCells(0).Value
            Dim fn As String = ""
            fn = dir_gazo + kikin_code2 + ".jpg"

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox2.Image = Image.FromStream(fs)
                fs.Close()
                Label2.Text = "複写先薬品：" + DataGridView2.SelectedCells(2).Value
                Label6.Text = ""
            Catch ex As Exception
                Label6.Visible = True
                Label2.Text = "複写先薬品：" + DataGridView2.SelectedCells(2).Value
                Label6.Text = "NO IMAGE"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keyboard counterpart of the DataGridView3 click handlers. It reads from CurrentRow and shows
    ''' the row's name in Label1 as well as Label3.
    ''' </summary>
    Private Sub DataGridView3_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView3.CurrentCellChanged
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(PictureBox1, "")
        ' As with Click, a row picked here no longer copies the last search hit.
        kensaku_gaitou = -1
        If DataGridView3.SelectedCells.Count > 0 Then
            Label5.Visible = False
            Dim fn As String = ""
            PictureBox1.Image = Nothing
            ' Here kikin_code1 holds an archive file name, not a drug code. It is read from the
            ' current row, as the selection may not have moved there yet.
            kikin_code1 = DataGridView3.CurrentRow.Cells(1).Value
            ' The folder path ends in a separator, so the archive file name is appended directly.
            fn = dir_img_old + kikin_code1

            Try
                Dim fs As New FileStream(fn, FileMode.Open, FileAccess.Read)
                PictureBox1.Image = Image.FromStream(fs)
                fs.Close()
                Label1.Text = DataGridView3.CurrentRow.Cells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = DataGridView3.CurrentRow.Cells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
            Label3.Visible = True
            Label3.Text = "取込薬品画像：" + Label1.Text
        End If
    End Sub

    Private Sub PictureBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragEnter
        ' Only file drops are accepted, and not in archive mode, where the import button is off
        ' too and Button5 copies an archived photo. Else Effect stays None and the drop is refused.
        If e.Data.GetDataPresent(DataFormats.FileDrop) And CheckBox2.Checked = False Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Takes a dropped file as the source in the same way as Button4. The source grid is cleared
    ''' and sinki_fileName is set once the image has loaded.
    ''' </summary>
    Private Sub PictureBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles PictureBox1.DragDrop
        ErrorProvider1.SetError(PictureBox1, "")
        Label5.Visible = False
        Label5.Text = ""
        Label3.Visible = False
        Label3.Text = ""
        sinki_fileName = ""
        db1_clear()

        Dim drop_data As Object = e.Data.GetData(DataFormats.FileDrop)
        ' FileDrop data is an array of paths. Only the first dropped file is used, and any others
        ' are ignored.
        Dim drop_file As String = drop_data(0)

        ' As with the other loads, the file is read through a FileStream that is closed at once,
        ' so the dropped file is not held open. A file that is not an image throws here.
        Dim fs As New FileStream(drop_file, FileMode.Open, FileAccess.Read)
        Try
            PictureBox1.Image = Image.FromStream(fs)
        Finally
            fs.Close()
        End Try
        Label3.Visible = True
        Label3.Text = "取込画像：" + drop_file
        ' Set last, as in Button4, so a file that fails to load leaves sinki_fileName empty.
        sinki_fileName = drop_file
    End Sub


End Class
