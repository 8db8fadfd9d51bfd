''' <summary>
''' Lets the user pick a folder of images, and sorts each file whose name is ten digits followed by
''' .jpg or .jpeg into one of two grids on Form4. The file goes to DataGridView1 if a .jpg of the
''' same ten-digit name already exists under My Documents\RPPCAL\YAKIMG_NOW, and to DataGridView2
''' otherwise. For each such file the CSV at Form4.dir_csv is read from its start, and the first
''' line whose third field equals the name's first nine characters supplies the label for column 0;
''' if no line matches, the label is "NO NAME". Both grids are then sorted by CustomComparer, and
''' end_ck tells the closing handler whether the import finished.
''' </summary>
Public Class CustomComparer
    Implements System.Collections.IComparer

    ''' <summary>
    ''' Holds 1 for ascending or -1 for descending; multiplying by it reverses the order without a
    ''' second comparison path.
    ''' </summary>
    Private sOrder As Integer
    Private comparer As System.Collections.Comparer

    Public Sub New( _
        ByVal order As SortOrder)
        ' Every order other than Descending, including None, yields 1, so it sorts ascending.
        Me.sOrder = IIf(order = SortOrder.Descending, -1, 1)
        ' Comparer compares values using the current culture; Nothing compares as less than any
        ' value.
        Me.comparer = New System.Collections.Comparer(System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
    Implements System.Collections.IComparer.Compare
        Dim result As Integer = 0
        Dim rowX As DataGridViewRow = CType(x, DataGridViewRow)
        Dim rowY As DataGridViewRow = CType(y, DataGridViewRow)
        'すべての列を比較する
        'どこかの列で比較した結果が0以外(AとBは異なる)ときは、処理を終了する
        'すべての列が0のときは、0が返される
        For i As Integer = 0 To rowX.Cells.Count - 1
            ' Rows come from the same grid, so rowY has as many cells as rowX. For ("NO
            ' NAME","0000000002") against ("NO NAME","0000000001"), cell 0 gives 0 and cell 1
            ' gives a positive value, which ends the loop.
            result = comparer.Compare(rowX.Cells(i).Value, rowY.Cells(i).Value)
            If result <> 0 Then
                Exit For
            End If
        Next

        ' With sOrder -1, the positive result above becomes negative, so the later file name sorts
        ' first.
        Return result * sOrder

    End Function

End Class

Public Class Form5

    Dim dir_gazo As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\" & "YAKIMG_NOW\"
    ''' <summary>
    ''' Progress added per qualifying image, set from the folder's total file count.
    ''' </summary>
    Public bar_count As Integer = 0
    ''' <summary>
    ''' Stays 0 until the import completes; Form5_FormClosing reads it.
    ''' </summary>
    Public end_ck As Integer = 0

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Any statement that raises an error is skipped, and execution continues with the next
        ' one.
        On Error Resume Next

        If Me.FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Form4.FolderName changes only on OK; Cancel leaves it as it was and returns.
            Form4.FolderName = Me.FolderBrowserDialog1.SelectedPath
        Else
            Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Button1.Enabled = False
        System.Windows.Forms.Application.DoEvents()

        '取込画像数を取得してプログレスバー１パーセントの値を求める
        Dim gasu As Single = CreateObject("Scripting.FileSystemObject").GetFolder(Form4.FolderName).Files.Count
        ' The Single quotient is rounded into the Integer, to even on a tie: 4 files give 22.5,
        ' then 22; 200 files give 0.45, then 0. Because every file is counted, not only matching
        ' ones, the bar usually ends below 90 before being forced to 100.
        bar_count = 90 / gasu

        System.Windows.Forms.Application.DoEvents()
        ToolStripProgressBar1.Value = 0
        System.Windows.Forms.Application.DoEvents()

        If Form4.FolderName.Length > 1 Then
            Dim data_H_count As Integer = 0
            Dim data_N_count As Integer = 0

            ' Only files directly in the folder are listed; subfolders are not searched.
            For Each fileName As String In System.IO.Directory.GetFiles(Form4.FolderName)
                ' For "0123456789.JPG", the ten-character key is "0123456789", the CSV key is
                ' "012345678", and Mid from position 11 yields ".JPG", which matches
                ' case-insensitively.
                Dim ck_file_name As String = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(fileName), 10)
                Dim ck_file_name1 As String = Microsoft.VisualBasic.Left(System.IO.Path.GetFileName(fileName), 9)
                Dim ck_file_name2 As String = Microsoft.VisualBasic.Mid(System.IO.Path.GetFileName(fileName), 11, 4)
                Dim ck_file_name3 As String = Microsoft.VisualBasic.Mid(System.IO.Path.GetFileName(fileName), 11, 5)

                If myNumeric(ck_file_name) And (String.Compare(ck_file_name2, ".jpg", True) = 0 Or String.Compare(ck_file_name3, ".jpeg", True) = 0) Then
                    ' The existing-image path always ends in .jpg, so a .jpeg source is looked up
                    ' under its .jpg name.
                    Dim file_name As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\RPPCAL\" & "YAKIMG_NOW\" & ck_file_name & ".jpg"

                    ' Dir returns an empty string when the file is absent, which selects the
                    ' new-image branch.
                    If Dir(file_name) <> "" Then

                        Dim csv_data As String 'CSVファイルから読み込んだデータを代入するための変数
                        Dim file_name_g As String = ""
                        Dim data() As String
                        Dim data_bn As String
                        Dim data_hn As String

                        ' The CSV is reopened for every image, so each search starts at its first
                        ' line.
                        Dim myReader As New System.IO.StreamReader _
                            (Form4.dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))

                        csv_data = myReader.ReadLine 'CSVファイルを１行読み込む

                        While (IsNothing(csv_data) = False) 'データが無くなるまで繰り返す
                            ' data(11) is read, so a line of fewer than twelve comma-separated
                            ' fields, such as a blank one, names no drug and is passed over.
                            data = csv_data.Split(","c)
                            If data.Length < 12 Then
                                csv_data = myReader.ReadLine
                                Continue While
                            End If
                            ' Quotes are stripped from field 2 (matched against the nine-character
                            ' key) and from field 4 (the label written to the grid).
                            data_bn = data(2)
                            data_bn = data_bn.Replace("""", "")
                            data_hn = data(11)
                            data_hn = data_hn.Replace("""", "")
                            file_name_g = data(4)
                            file_name_g = file_name_g.Replace("""", "")

                            If ck_file_name1 = data_bn Then
                                ' Writing to row data_H_count assumes the grid held no data rows
                                ' when this method began, so the counter equals the index of the
                                ' row just added.
                                Form4.DataGridView1.Rows.Add()
                                Form4.DataGridView1.Item(0, data_H_count).Value = file_name_g
                                Form4.DataGridView1.Item(1, data_H_count).Value = ck_file_name
                                data_H_count = data_H_count + 1
                                ' The first matching line wins; the jump skips the "NO NAME" row.
                                GoTo mynext
                            End If

                            csv_data = myReader.ReadLine 'ファイルを次の行に進める
                        End While

                        ' Reached only after every line has been read without a match.
                        Form4.DataGridView1.Rows.Add()
                        Form4.DataGridView1.Item(0, data_H_count).Value = "NO NAME"
                        Form4.DataGridView1.Item(1, data_H_count).Value = ck_file_name
                        data_H_count = data_H_count + 1

mynext:
                        ' Both the match and no-match paths arrive here, so the reader is closed
                        ' either way.
                        myReader.Close() 'ファイルを閉じる

                        Label1.Visible = True
                        Label1.Text = "上書き画像チェック中"
                        ToolStripProgressBar1.Value = ToolStripProgressBar1.Value + bar_count
                        System.Windows.Forms.Application.DoEvents()

                    Else

                        Dim csv_data As String 'CSVファイルから読み込んだデータを代入するための変数
                        Dim file_name_g As String = "" '画像ファイルファイル名（グローバルファイル名）を代入するための変数
                        Dim data() As String
                        Dim data_bn As String
                        Dim data_hn As String

                        Dim myReader As New System.IO.StreamReader _
                            (Form4.dir_csv, System.Text.Encoding.GetEncoding("Shift-JIS"))

                        csv_data = myReader.ReadLine 'CSVファイルを１行読み込む

                        While (IsNothing(csv_data) = False) 'データが無くなるまで繰り返す
                            data = csv_data.Split(","c)
                            If data.Length < 12 Then
                                csv_data = myReader.ReadLine
                                Continue While
                            End If
                            data_bn = data(2)
                            data_bn = data_bn.Replace("""", "")
                            data_hn = data(11)
                            data_hn = data_hn.Replace("""", "")
                            file_name_g = data(4)
                            file_name_g = file_name_g.Replace("""", "")
                            ' Same lookup as above, but the rows go to DataGridView2 and are
                            ' counted by data_N_count.
                            If ck_file_name1 = data_bn Then
                                Form4.DataGridView2.Rows.Add()
                                Form4.DataGridView2.Item(0, data_N_count).Value = file_name_g
                                Form4.DataGridView2.Item(1, data_N_count).Value = ck_file_name
                                data_N_count = data_N_count + 1
                                GoTo mynext2
                            End If
                            csv_data = myReader.ReadLine 'ファイルを次の行に進める
                        End While

                        Form4.DataGridView2.Rows.Add()
                        Form4.DataGridView2.Item(0, data_N_count).Value = "NO NAME"
                        Form4.DataGridView2.Item(1, data_N_count).Value = ck_file_name
                        data_N_count = data_N_count + 1

mynext2:
                        myReader.Close() 'ファイルを閉じる

                        Label1.Visible = True
                        Label1.Text = "新規画像チェック中"
                        ToolStripProgressBar1.Value = ToolStripProgressBar1.Value + bar_count
                        System.Windows.Forms.Application.DoEvents()

                    End If

                End If

            Next fileName
        End If

        Label1.Text = "画像チェック終了"
        ' Set to 100 regardless of how much the per-image steps added up to.
        ToolStripProgressBar1.Value = 100
        System.Windows.Forms.Application.DoEvents()

        ' Rows are ordered by label first, then by the ten-digit key.
        Form4.DataGridView1.Sort(New CustomComparer(SortOrder.Ascending))
        Form4.ck_shoki = 1
        Form4.DataGridView2.Sort(New CustomComparer(SortOrder.Ascending))
        ' Set before Close, so Form5_FormClosing leaves Form4 open.
        end_ck = 1

        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Close()

    End Sub

    Private Sub Form5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A maximum of 100 leaves room for the per-image steps plus the final value of 100.
        ToolStripProgressBar1.Maximum = 100
    End Sub

    Private Sub Form5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Closing before the import completes, for example after cancelling the folder dialog,
        ' closes Form4 and re-enables Form6.
        If end_ck = 0 Then
            Form4.Close()
            Form6.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns the Boolean True or False converted to a String; it is True only if every character
    ''' passes IsNumeric, and an empty name gives True.
    ''' </summary>
    Private Function suji_ck(ByVal file_name As String) As String

        For s_count As Integer = 1 To Len(file_name)
            If IsNumeric(Mid(file_name, s_count, 1)) = False Then
                suji_ck = False
                Exit Function
            End If
        Next s_count

        Return True

    End Function
    ''' <summary>
    ''' Requires each of the first ten characters to pass IsNumeric and characters 11 to 14 to be
    ''' exactly ".jpg"; unlike the test in Button1_Click, this comparison is case-sensitive.
    ''' </summary>
    Private Function jpg_ck(ByVal file_name As String) As Boolean

        For s_count As Integer = 1 To 10
            If IsNumeric(Mid(file_name, s_count, 1)) = False Then
                jpg_ck = False
                Exit Function
            End If
        Next

        If Mid(file_name, 11, 4) <> ".jpg" Then
            jpg_ck = False
            Exit Function
        End If

        Return True

    End Function


    Public Function myNumeric(ByVal inString As String) As Boolean
        ' The pattern matches any string containing a non-digit, so the negation is True only for
        ' all digits: "0123456789" gives True and "01234a6789" gives False. An empty string also
        ' gives True.
        Return Not inString Like "*[!0-9]*"
    End Function

End Class
