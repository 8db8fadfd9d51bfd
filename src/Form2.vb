' Browses, imports and deletes drug photos in two modes, switched by CheckBox3. In the first mode,
' Button1 runs a name search on table YAKSUB20 in the Access file and fills DataGridView1; picking
' a row loads "<code>.jpg" from the current image folder and stores the code in kikin_code1 for
' Button5 to delete. In the second mode, CheckBox3 fills DataGridView2 with every file in the
' archive folder, naming each from the CSV at Form4.dir_csv, and repeated Button1 presses step
' through matches using the kensaku_* fields, which keep their values between clicks. Button4
' loads an outside JPEG into sinki_fileName, and closing the form re-enables Form6.
Imports System.IO
Imports System.Text
Public Class Form2
    ''' <summary>
    ''' Current-image folder. The trailing separator is needed because paths are built by plain
    ''' concatenation, as in dir_gazo &amp; code &amp; ".jpg".
    ''' </summary>
    Dim dir_gazo As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_NOW") + Path.DirectorySeparatorChar             '画像があるディレクトリ173
    ''' <summary>
    ''' Holds the path of the .mdb file itself, which is passed as the Jet "Data Source".
    ''' </summary>
    Dim dir_mdb As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "recept.mdb")       'accessファイルが入ったディレクトリ
    ''' <summary>
    ''' Archive folder. Deleted images are copied here with a timestamp, and the second mode lists
    ''' and deletes files directly in it.
    ''' </summary>
    Dim dir_img_old As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_OLD") + Path.DirectorySeparatorChar             '画像があるディレクトリ173

    ''' <summary>
    ''' Code from column 0 of the row last picked in DataGridView1. Button5 builds the file to
    ''' delete from it, so it must be set by a row click before deleting.
    ''' </summary>
    Dim kikin_code1 As String = ""
    ''' <summary>
    ''' Full path chosen in Button4. It is reset to "" at the start of each Button4 click and set
    ''' only after the image loads.
    ''' </summary>
    Dim sinki_fileName As String = ""
    ''' <summary>
    ''' Set to 1 when Button5's check fails, which blocks any deletion in that click.
    ''' </summary>
    Dim er_ck As Integer = 0
    ''' <summary>
    ''' kensaku_moji is the text of the last search, kensaku_gyou is the next DataGridView2 row to
    ''' test, and kensaku_gaitou is the row of the last match, or -1 after any manual pick.
    ''' </summary>
    Public kensaku_moji As String = ""
    Public kensaku_gyou As Integer = 0
    Public kensaku_gaitou As Integer = -1

    ''' <summary>
    ''' In the first mode this runs the database query. In the second mode it finds the next
    ''' DataGridView2 row, after the last match, whose hidden half-width name contains the typed
    ''' text.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any error skips only the failing statement and the handler goes on. For example, a
        ' database failure still leads to the cursor reset and the button being re-enabled.
        On Error Resume Next

        If CheckBox3.Checked = False Then
            Me.Cursor = Cursors.WaitCursor
            Button1.Enabled = False
            Label5.Visible = False

            Dim text_name As String = ""
            ' Full-width input is narrowed to half-width first, so for example full-width "ＡＢ"
            ' searches as "AB" in both modes.
            text_name = StrConv(TextBox1.Text, VbStrConv.Narrow, 0)

            '基金のAccessにつなぐ
            If CheckBox1.Checked = False Then
                ' Both branches run the same query and layout. Only column 0's header differs,
                ' reading "基金コード" when CheckBox1 is checked.
                Dim con2 As New System.Data.OleDb.OleDbConnection( _
                "Provider=Microsoft.Jet.OLEDB.4.0;" + _
                "Data Source=" + dir_mdb)
                Dim com2 As System.Data.OleDb.OleDbCommand = con2.CreateCommand()
                Dim da2 As New System.Data.OleDb.OleDbDataAdapter(com2)
                Dim dt2 As New System.Data.DataTable

                ' OleDb parameters are positional, so the single "?" takes the one value added
                ' next.
                com2.CommandText = "SELECT knpplus,manyvol,yakname From YAKSUB20 WHERE yakname LIKE ? ORDER BY yakname"
                ' Wrapping in % makes a contains-match. For example, typing "アム" gives the pattern
                ' "%アム%".
                com2.Parameters.AddWithValue("?", "%" + text_name + "%")

                'クエリの実行
                da2.Fill(dt2)
                DataGridView1.DataSource = dt2

                'System.Data.OleDb.OleDbConnectionを閉じる
                dt2.Dispose()
                da2.Dispose()
                com2.Dispose()
                con2.Dispose()
                ' Column indexes follow the SELECT order: 0 = knpplus, 1 = manyvol (hidden), 2 =
                ' yakname. The click handlers read cells 0 and 2 by these positions.
                DataGridView1.Columns(1).Visible = False
                DataGridView1.Columns(0).HeaderText = "knpplus"
                DataGridView1.Columns(2).HeaderText = "薬品名"
                DataGridView1.Columns(0).Width = 90
                DataGridView1.Columns(2).Width = 268
            Else
                'System.Data.OleDb.OleDbConnectionオブジェクトの作成
                Dim con2 As New System.Data.OleDb.OleDbConnection( _
                "Provider=Microsoft.Jet.OLEDB.4.0;" + _
                "Data Source=" + dir_mdb)
                Dim com2 As System.Data.OleDb.OleDbCommand = con2.CreateCommand()
                Dim da2 As New System.Data.OleDb.OleDbDataAdapter(com2)
                Dim dt2 As New System.Data.DataTable

                com2.CommandText = "SELECT knpplus,manyvol,yakname From YAKSUB20 WHERE yakname LIKE ? ORDER BY yakname"
                com2.Parameters.AddWithValue("?", "%" + text_name + "%")

                'クエリの実行
                da2.Fill(dt2)
                DataGridView1.DataSource = dt2

                'System.Data.OleDb.OleDbConnectionを閉じる
                dt2.Dispose()
                da2.Dispose()
                com2.Dispose()
                con2.Dispose()
                DataGridView1.Columns(1).Visible = False
                DataGridView1.Columns(0).HeaderText = "基金コード"
                DataGridView1.Columns(2).HeaderText = "薬品名"
                DataGridView1.Columns(0).Width = 90
                DataGridView1.Columns(2).Width = 268
            End If
            '2008.12.18
            If DataGridView1.RowCount > 0 Then
                ' Clears the automatic selection of the first row, so nothing looks chosen until
                ' the user clicks.
                DataGridView1.Rows(0).Selected = False
            End If
            Me.Cursor = Cursors.Default
            Button1.Enabled = True
        Else
            Label5.Visible = False
            Dim text_name As String = ""
            text_name = StrConv(TextBox1.Text, VbStrConv.Narrow, 0)
            ' A changed search text restarts the scan at row 0. The same text pressed again
            ' resumes after the previous match.
            If kensaku_moji <> TextBox1.Text Then
                kensaku_gyou = 0
            End If


            If TextBox1.Text <> "" Then
                kensaku_moji = TextBox1.Text

                ' The scan stops at the first match. It shows that row, records it in
                ' kensaku_gaitou for Button5, and loads its archived image.
                Do While kensaku_gyou < DataGridView2.RowCount
                    ' Matching uses VB Like of the narrowed text on the hidden half-width name, so
                    ' ?, # and [ typed in the box act as pattern characters, not literals.
                    If DataGridView2.Item(3, kensaku_gyou).Value Like "*" + text_name + "*" Then
                        DataGridView2.ClearSelection()
                        DataGridView2.Rows(kensaku_gyou).Selected = True
                        DataGridView2.FirstDisplayedScrollingRowIndex = kensaku_gyou
                        Label1.Visible = True
                        Label1.Text = "検索行：" + CStr(kensaku_gyou + 1) + "行目"

                        kensaku_gaitou = kensaku_gyou

                        Dim pic_dir As String = ""
                        ' Column 1 of DataGridView2 holds the full archive file name, so this path
                        ' points at the actual file.
                        pic_dir = dir_img_old & DataGridView2.SelectedCells(1).Value
                        Dim fs_ As New System.IO.FileStream(pic_dir, IO.FileMode.Open, IO.FileAccess.Read)
                        PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
                        fs_.Close()
                        ' Moves past the match so the next press resumes below it. With 6 rows and
                        ' matches at rows 2 and 5: the first press stops at 2 (next = 3), the
                        ' second stops at 5 (next = 6 = RowCount), so the end message also appears
                        ' on that press.
                        kensaku_gyou = kensaku_gyou + 1
                        Exit Do
                    End If
                    kensaku_gyou = kensaku_gyou + 1
                Loop

                ' Reaching RowCount, whether by a match on the last row or by no match at all,
                ' shows the message and wraps the scan back to row 0.
                If kensaku_gyou = DataGridView2.RowCount Then
                    ' An OkOnly box returns OK, which is non-zero, so focus always returns to the
                    ' text box here.
                    If MsgBox("最終行まで検索しました", MsgBoxStyle.OkOnly, "検索終了") <> 0 Then
                        TextBox1.Focus()
                    End If
                    kensaku_gyou = 0
                End If
            End If

        End If
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Deletes the displayed image, and first requires one to be showing. In the first mode,
    ''' CheckBox1 and CheckBox2 pick between an archived delete, a plain delete, or deleting the
    ''' imported file. In the second mode, it deletes the archive file and its grid row.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim i As Integer
        Call err_clear()
        er_ck = 0

        ' ErrorProvider marks the picture box instead of showing a dialog. err_clear removes the
        ' mark on the next grid pick.
        If PictureBox1.Image Is Nothing Then
            Me.ErrorProvider1.SetError(PictureBox1, "画像を選択してください")
            er_ck = 1
        End If

        If er_ck = 0 Then
            If CheckBox3.Checked = False Then

                Dim Filename As String = ""

                ' For example, kikin_code1 "1234567890" gives dir_gazo & "1234567890.jpg".
                Filename = dir_gazo & kikin_code1 & ".jpg"
                ' Either the current photo or an imported file being present allows deletion.
                If System.IO.File.Exists(Filename) = True Or System.IO.File.Exists(sinki_fileName) = True Then
                    i = MsgBox("画像を削除してもよいですか", MsgBoxStyle.OkCancel, "画像削除")
                    If i = vbOK Then
                        '通常削除

                        If CheckBox2.Checked = False And CheckBox1.Checked = False Then
                            ' A Bitmap built from a file holds that file open, so Dispose must
                            ' come before File.Delete or the delete fails.
                            Dim bmp As Bitmap = New Bitmap(Filename)
                            ' The archive name is the code plus a yyyyMMdd-HHmm stamp in
                            ' parentheses. The second mode later takes the first 10 characters of
                            ' this name as knpplus and the first 9 to look up the CSV.
                            bmp.Save(dir_img_old & kikin_code1 & "(" + Format(Now, "yyyyMMdd-HHmm") + ").jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                            bmp.Dispose()
                            System.IO.File.Delete(Filename)
                            Label5.Text = "NO IMAGE"
                            PictureBox1.Image = Nothing
                            Label5.Visible = True
                        End If
                        ' Only CheckBox2 checked: the file is removed with no archive copy.
                        If CheckBox2.Checked = True And CheckBox1.Checked = False Then
                            '完全削除
                            System.IO.File.Delete(Filename)
                            Label5.Text = "NO IMAGE"
                            PictureBox1.Image = Nothing
                            Label5.Visible = True
                        End If
                        ' CheckBox1 always forces CheckBox2 on, so this case never overlaps the
                        ' two above. It removes the file picked in Button4.
                        If CheckBox1.Checked = True Then
                            System.IO.File.Delete(sinki_fileName)
                            Label5.Text = "NO IMAGE"
                            PictureBox1.Image = Nothing
                            Label5.Visible = True
                        End If

                    End If
                End If
            Else
                '2008.09.16
                Dim j As Integer = MsgBox("画像を削除してもよいですか", MsgBoxStyle.OkCancel, "画像削除")
                ' After a Button1 search, the matched row (kensaku_gaitou) is removed. After a
                ' manual pick, the grid click handlers have set it to -1, so the current row is
                ' removed instead.
                If j = vbOK Then
                    System.IO.File.Delete(dir_img_old & DataGridView2.SelectedCells(1).Value)
                    PictureBox1.Image = Nothing
                    If kensaku_gaitou >= 0 Then
                        DataGridView2.Rows.RemoveAt(kensaku_gaitou)
                    Else
                        DataGridView2.Rows.RemoveAt(DataGridView2.CurrentRow.Index)
                    End If
                    If DataGridView2.RowCount > 0 Then
                        ' Clears the automatic selection that follows a removal, so the next
                        ' delete needs a fresh pick or search.
                        DataGridView2.Rows(0).Selected = False
                    End If
                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Click, CurrentCellChanged and DoubleClick each load the picked row's image. In the first
    ''' mode the path is dir_gazo &amp; code &amp; ".jpg"; with CheckBox3 on, it is dir_img_old plus
    ''' cell 1. A missing or unreadable file shows "NO IMAGE".
    ''' </summary>
    Private Sub DataGridView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Click
        Call err_clear()

        If DataGridView1.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing
            Label1.Visible = True
            ' Stored before the load, so Button5 targets this row even when its image is missing.
            kikin_code1 = DataGridView1.SelectedCells(0).Value
            Dim pic_dir As String = ""
            If CheckBox3.Checked = False Then
                pic_dir = dir_gazo & kikin_code1 & ".jpg"
            Else
                pic_dir = dir_img_old & DataGridView1.SelectedCells(1).Value
            End If

            Try
                ' Loading through a stream that is then closed leaves the file free for Button5 to
                ' archive or delete while it is still displayed.
                Dim fs_ As New System.IO.FileStream(pic_dir, IO.FileMode.Open, IO.FileAccess.Read)
                PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
                fs_.Close()

                Label1.Text = "取込薬品画像：" & DataGridView1.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = "取込薬品画像：" & DataGridView1.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
        End If

    End Sub

    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged
        Call err_clear()

        If DataGridView1.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing
            Label1.Visible = True
            kikin_code1 = DataGridView1.SelectedCells(0).Value

            Dim pic_dir As String = ""
            If CheckBox3.Checked = False Then
                pic_dir = dir_gazo & kikin_code1 & ".jpg"
            Else
                pic_dir = dir_img_old & DataGridView1.SelectedCells(1).Value
            End If
            Try
                Dim fs_ As New System.IO.FileStream(pic_dir, IO.FileMode.Open, IO.FileAccess.Read)
                PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
                fs_.Close()

                Label1.Text = "取込薬品画像：" & DataGridView1.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = "取込薬品画像：" & DataGridView1.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try

        End If

    End Sub
    Private Sub DataGridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        Call err_clear()
        If DataGridView1.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing
            Label1.Visible = True
            kikin_code1 = DataGridView1.SelectedCells(0).Value
            Dim pic_dir As String = ""
            If CheckBox3.Checked = False Then
                pic_dir = dir_gazo & kikin_code1 & ".jpg"
            Else
                pic_dir = dir_img_old & DataGridView1.SelectedCells(1).Value
            End If

            Try
                Dim fs_ As New System.IO.FileStream(pic_dir, IO.FileMode.Open, IO.FileAccess.Read)
                PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
                fs_.Close()
                ' Only a double-click shows the bare name cut to 24 Shift_JIS bytes with middle
                ' dots removed. The other handlers prefix "取込薬品画像：" and show it untruncated.
                Label1.Text = yakname_replace(yakname_limit(DataGridView1.SelectedCells(2).Value))
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = "取込薬品画像：" & DataGridView1.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Close()
    End Sub

    ''' <summary>
    ''' Clears only the picture-box mark set by Button5. The text-box mark is cleared by all_clear
    ''' and the CheckBox3 handler.
    ''' </summary>
    Private Sub err_clear()

        ErrorProvider1.SetError(PictureBox1, "")


    End Sub

    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Runs on every close, whether by Button6 or the window's close box, so Form6 is
        ' re-enabled either way.
        Form6.Enabled = True
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter only moves focus to Button1. The search runs when that button is then pressed.
        If e.KeyCode = Keys.Enter Then
            Button1.Focus()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        all_clear()
    End Sub
    ''' <summary>
    ''' Resets both modes. Setting CheckBox3 to False also runs its handler's clearing branch when
    ''' it had been checked.
    ''' </summary>
    Private Sub all_clear()
        TextBox1.Text = ""
        DataGridView1.Columns.Clear()
        Label1.Visible = False
        PictureBox1.Image = Nothing
        ErrorProvider1.SetError(TextBox1, "")
        ErrorProvider1.SetError(PictureBox1, "")
        Label5.Text = ""
        Label5.Visible = False
        CheckBox3.Checked = False
        DataGridView2.Visible = False
        CheckBox2.Checked = False
        CheckBox2.Enabled = True

        kensaku_moji = ""
        kensaku_gyou = 0


        TextBox1.Focus()
        ' Back to -1 so a later Button5 does not remove a stale search row.
        kensaku_gaitou = -1

    End Sub
    ''' <summary>
    ''' Cuts names over 24 Shift_JIS bytes down to the first 24 bytes. Full-width characters count 2
    ''' bytes, so a 15-character full-width name (30 bytes) keeps 12 characters, while half-width
    ''' katakana count 1 byte each.
    ''' </summary>
    Private Function yakname_limit(ByVal y_name As String) As String
        Const limitsize As Integer = 24
        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        ' Truncation only runs when the name is longer than the limit, so MidB's 24-byte range
        ' always fits inside the byte array.
        If enc.GetByteCount(y_name) > limitsize Then
            y_name = LeftB(y_name, limitsize)
            Return y_name
        Else
            Return y_name
        End If

    End Function
    ''' <summary>
    ''' Removes both the full-width "・" and the half-width "･" middle dot.
    ''' </summary>
    Private Function yakname_replace(ByVal yaku As String) As String
        yaku = Replace(yaku, "・", "")
        yaku = Replace(yaku, "･", "")
        Return yaku

    End Function
    ''' <summary>
    ''' Takes the first iByteSize bytes by calling MidB from byte 1.
    ''' </summary>
    Public Shared Function LeftB(ByVal stTarget As String, ByVal iByteSize As Int32) As String
        LeftB = MidB(stTarget, 1, iByteSize)
    End Function
    ''' <summary>
    ''' iStart is 1-based, like VB's Mid, so iStart - 1 gives the 0-based offset. GetString throws
    ''' if start plus size goes past the encoded length.
    ''' </summary>
    Public Shared Function MidB(ByVal stTarget As String, ByVal iStart As Int32, ByVal iByteSize As Int32) As String
        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim byteTarget() As Byte = enc.GetBytes(stTarget)
        MidB = enc.GetString(byteTarget, iStart - 1, iByteSize)
    End Function


    ''' <summary>
    ''' Importing implies no archive copy is wanted, so CheckBox2 is forced on and locked while
    ''' CheckBox1 is checked, and restored when it is unchecked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            CheckBox2.Checked = True
            CheckBox2.Enabled = False
        End If
        If CheckBox1.Checked = False Then
            CheckBox2.Checked = False
            CheckBox2.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a JPEG to show and possibly delete. The dialog starts in the archive
    ''' folder when CheckBox1 is checked, otherwise on the desktop.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ErrorProvider1.SetError(PictureBox1, "")
        Label5.Visible = False
        Label5.Text = ""

        sinki_fileName = ""
        Dim ofd As OpenFileDialog
        ofd = New OpenFileDialog()
        With ofd
            .Title = "開くファイルを選択してください"
            .FileName = ""
            .FilterIndex = 1
            .Filter = "画像ﾌｧｲﾙ名(*.JPG;*.JPEG)|*.JPG;*.JPEG"

            '初期表示するディレクトリ
            If CheckBox1.Checked = True Then
                .InitialDirectory = dir_img_old
            Else
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            End If

        End With
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Finally closes the stream even if the file is not a valid image, so the chosen file
            ' is never left held open.
            Dim fs_ As New System.IO.FileStream(ofd.FileName, IO.FileMode.Open, IO.FileAccess.Read)
            Try
                PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
            Finally
                fs_.Close()
            End Try

            ' Recorded only after the image has loaded, so Button5's CheckBox1 branch deletes the
            ' file actually on screen.
            sinki_fileName = ofd.FileName
            Label1.Visible = True
            Label1.Text = "取込画像：" + sinki_fileName
            ' Empties DataGridView1 so its rows no longer appear to belong to the imported
            ' picture.
            Call db1_clear()
        End If
        ofd.Dispose()
    End Sub
    Private Sub db1_clear()
        DataGridView1.Columns.Clear()

    End Sub
    Private Sub db2_clear()
        DataGridView2.Columns.Clear()

    End Sub

    ''' <summary>
    ''' Checking rebuilds DataGridView2 from the archive folder, and unchecking clears both grids
    ''' and the display.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        'CheckBox3.Checked = 元画像の検索
        If CheckBox3.Checked = True Then
            Me.Cursor = Cursors.WaitCursor
            ' The box is disabled during the rebuild so it cannot be toggled partway through, and
            ' it is re-enabled at the end.
            CheckBox3.Enabled = False
            TextBox1.Text = ""
            Label1.Visible = False
            PictureBox1.Image = Nothing
            Me.ErrorProvider1.SetError(TextBox1, "")
            Me.ErrorProvider1.SetError(PictureBox1, "")
            Label5.Text = ""
            Label5.Visible = False

            Call db1_clear()
            Call db2_clear()

            DataGridView2.Visible = True
            ' Resulting layout: 0 = first 10 characters of the file name, 1 = full file name, 2 =
            ' drug name, 3 = half-width name. Columns 1 and 3 are hidden but are read by the image
            ' loaders and by the Button1 search.
            DataGridView2.Columns.Add(1, "knpplus")
            DataGridView2.Columns(0).HeaderText = "knpplus"
            DataGridView2.Columns(0).Width = 90
            DataGridView2.Columns.Add(1, "knp_full")
            DataGridView2.Columns(1).HeaderText = "knp_full"
            DataGridView2.Columns(1).Width = 90
            DataGridView2.Columns.Add(1, "yakname")
            DataGridView2.Columns(2).HeaderText = "薬品名"
            DataGridView2.Columns(2).Width = 268
            DataGridView2.Columns.Add(1, "yakname_half")
            DataGridView2.Columns(3).HeaderText = "yakname_half"
            DataGridView2.Columns(3).Width = 285

            DataGridView2.Columns(1).Visible = False
            DataGridView2.Columns(3).Visible = False

            Dim row_cnt As Integer = 0

            ' Each file in the archive folder becomes exactly one row, either named from the CSV
            ' or marked "NO NAME".
            For Each f As String In System.IO.Directory.GetFiles(dir_img_old)


                Dim knpplus As String = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(f), 10)
                ' For example, "1234567890(stamp).jpg" gives knpplus "1234567890" and knp_full
                ' "123456789". The 9-character prefix is what gets matched against CSV field 2.
                Dim knp_full As String = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(f), 9)
                Dim yakname_ As String = ""
                Dim yakname_half_ As String = ""

                ' The CSV is reopened and scanned from the top for every file, so build time grows
                ' with the number of files times the number of CSV lines.
                Dim sr As New IO.StreamReader(Form4.dir_csv, Encoding.GetEncoding("Shift-JIS"))
                Dim stBuffer As String

                Dim stCsv() As String
                Dim knpplus_temp As String
                Dim knp_full_temp As String


                '1行づつ読み込む
                stBuffer = sr.ReadLine()
                Do Until IsNothing(stBuffer)

                    '末尾まで読み込んだ時は、stBufferの値が"Nothing"になる

                    '読み込んだデータを,で分割し、配列stCsvに格納
                    stCsv = stBuffer.Split(","c)

                    ' Index 11 is read, so a line of fewer than 12 fields, such as a blank one,
                    ' names no drug and is passed over.
                    If stCsv.Length < 12 Then
                        stBuffer = sr.ReadLine()
                        Continue Do
                    End If
                    ' Fields are split on plain commas, then quote characters are stripped. Field
                    ' 2 is the code compared, 4 the name and 6 the half-width name.
                    knpplus_temp = stCsv(2)
                    knpplus_temp = knpplus_temp.Replace("""", "")
                    knp_full_temp = stCsv(11)
                    knp_full_temp = knp_full_temp.Replace("""", "")
                    yakname_ = stCsv(4)
                    yakname_ = yakname_.Replace("""", "")
                    yakname_half_ = stCsv(6)
                    yakname_half_ = yakname_half_.Replace("""", "")

                    ' The first CSV line whose code equals the prefix wins. Exit Do leaves
                    ' stBuffer non-Nothing, which tells the check below that a name was found.
                    If knp_full = knpplus_temp Then
                        DataGridView2.Rows.Add()
                        DataGridView2.Item(2, row_cnt).Value = yakname_
                        DataGridView2.Item(0, row_cnt).Value = knpplus
                        DataGridView2.Item(1, row_cnt).Value = System.IO.Path.GetFileName(f)
                        DataGridView2.Item(3, row_cnt).Value = yakname_half_
                        row_cnt = row_cnt + 1
                        Exit Do
                    End If

                    stBuffer = sr.ReadLine()
                Loop

                ' Only a scan that ran to the end of the file leaves stBuffer as Nothing. The row
                ' then gets "NO NAME" in both name columns, so searching "NO NAME" finds unnamed
                ' files.
                If IsNothing(stBuffer) Then
                    DataGridView2.Rows.Add()
                    DataGridView2.Item(2, row_cnt).Value = "NO NAME"
                    DataGridView2.Item(0, row_cnt).Value = knpplus
                    DataGridView2.Item(1, row_cnt).Value = System.IO.Path.GetFileName(f)
                    DataGridView2.Item(3, row_cnt).Value = "NO NAME"
                    row_cnt = row_cnt + 1
                End If

                sr.Close()

            Next f

            ' Clears the automatic first-row selection, so a later Button5 will not act on row 0
            ' without a pick.
            If DataGridView2.RowCount > 0 Then
                DataGridView2.Rows(0).Selected = False
            End If

            ' The archive-mode delete ignores CheckBox2, so the box is locked while this mode is
            ' on.
            CheckBox2.Enabled = False
            CheckBox3.Enabled = True
            TextBox1.Focus()

            Me.Cursor = Cursors.Default
        Else
            TextBox1.Text = ""
            DataGridView2.Visible = False
            Call db1_clear()
            Call db2_clear()
            CheckBox2.Enabled = True
            Label1.Visible = False
            PictureBox1.Image = Nothing
            Me.ErrorProvider1.SetError(TextBox1, "")
            Me.ErrorProvider1.SetError(PictureBox1, "")
            Label5.Text = ""
            Label5.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each manual pick in DataGridView2 sets kensaku_gaitou to -1, so Button5 removes the row the
    ''' user chose rather than an earlier search match.
    ''' </summary>
    Private Sub DataGridView2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.Click
        Call err_clear()
        kensaku_gaitou = -1

        If DataGridView2.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing

            Label1.Visible = True
            Dim pic_dir As String = ""
            pic_dir = dir_img_old & DataGridView2.SelectedCells(1).Value

            Try
                Dim fs_ As New System.IO.FileStream(pic_dir, IO.FileMode.Open, IO.FileAccess.Read)
                PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
                fs_.Close()

                Label1.Text = "取込薬品画像：" & DataGridView2.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = "取込薬品画像：" & DataGridView2.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Also runs when Button5 removes a row and the current cell moves, which reloads the newly
    ''' current row's image.
    ''' </summary>
    Private Sub DataGridView2_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.CurrentCellChanged
        Call err_clear()
        kensaku_gaitou = -1

        If DataGridView2.SelectedCells.Count > 0 Then

            Label5.Visible = False
            PictureBox1.Image = Nothing
            Label1.Visible = True

            Dim pic_dir As String = ""
            ' Read from the current row, as the selection may not have moved there yet.
            pic_dir = dir_img_old & DataGridView2.CurrentRow.Cells(1).Value
            Try
                Dim fs_ As New System.IO.FileStream(pic_dir, IO.FileMode.Open, IO.FileAccess.Read)
                PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
                fs_.Close()

                Label1.Text = "取込薬品画像：" & DataGridView2.CurrentRow.Cells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = "取込薬品画像：" & DataGridView2.CurrentRow.Cells(2).Value
                Label5.Text = "NO IMAGE"
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Same load as the click handler. Unlike DataGridView1's double-click, the label keeps the
    ''' full name with its prefix.
    ''' </summary>
    Private Sub DataGridView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView2.DoubleClick
        Call err_clear()
        kensaku_gaitou = -1

        If DataGridView2.SelectedCells.Count > 0 Then
            Label5.Visible = False
            PictureBox1.Image = Nothing
            Label1.Visible = True

            Dim pic_dir As String = ""
            pic_dir = dir_img_old & DataGridView2.SelectedCells(1).Value

            Try
                Dim fs_ As New System.IO.FileStream(pic_dir, IO.FileMode.Open, IO.FileAccess.Read)
                PictureBox1.Image = System.Drawing.Image.FromStream(fs_)
                fs_.Close()

                Label1.Text = "取込薬品画像：" & DataGridView2.SelectedCells(2).Value
                Label5.Text = ""
            Catch ex As Exception
                Label5.Visible = True
                Label1.Text = "取込薬品画像：" & DataGridView2.SelectedCells(2).Value
                Label5.Text = "NO IMAGE"
            End Try
        End If
    End Sub
End Class
