Imports System.IO

''' <summary>
''' Lists the images of a folder that Form5 has checked: DataGridView1 holds the replacements
''' (the code already has a photo in YAKIMG_NOW) and DataGridView2 the new ones, each row the
''' drug's name and the ten-digit code. Button1 imports them all into YAKIMG_NOW.
''' </summary>
Public Class Form4
    ''' <summary>
    ''' The drug master CSV that Form5's check and the archive lists of Form1 and Form2 read.
    ''' </summary>
    Public dir_csv As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments + "\RPPCAL\医薬品マスター.csv"
    Dim dir_gazo As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_NOW") + Path.DirectorySeparatorChar
    Dim dir_img_old As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_OLD") + Path.DirectorySeparatorChar
    Dim dir_img_new As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "RPPCAL", "YAKIMG_NEW") + Path.DirectorySeparatorChar
    ''' <summary>
    ''' The folder Form5 checked; its images are named code.jpg or code.jpeg, in any case.
    ''' </summary>
    Public FolderName As String = ""
    ''' <summary>
    ''' Set to 1 by Form5 when its check is done. Until then the window asks for the folder.
    ''' </summary>
    Public ck_shoki As Integer = 0

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ck_shoki = 0 Then
            Form5.Show()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If MsgBox("画像を取り込んでもよいですか", MsgBoxStyle.OkCancel, "画像取込") = vbOK Then
            Me.Cursor = Cursors.WaitCursor
            Dim dir_f As String = dir_img_new + Format(Now, "yyyy年MM月dd日") + Path.DirectorySeparatorChar
            If Dir(dir_f, FileAttribute.Directory) = "" Then
                System.IO.Directory.CreateDirectory(dir_f)
            End If

            For Each grid As DataGridView In New DataGridView() {DataGridView1, DataGridView2}
                For Each row As DataGridViewRow In grid.Rows
                    Dim code As String = row.Cells(1).Value
                    ' The image as Form5 listed it, by its name in the folder: code.jpg, else
                    ' code.jpeg, the extension in any case.
                    Dim file_fp As String = Directory.GetFiles(FolderName, code + ".*").Where(Function(f) {".jpg", ".jpeg"}.Contains(Path.GetExtension(f).ToLower())).OrderBy(Function(f) f.Length).First()
                    ' As in Form1's Button5, the photo being replaced is archived first as
                    ' code(yyyyMMdd-HHmm).jpg.
                    If System.IO.File.Exists(dir_gazo + code + ".jpg") Then
                        Dim bmp5 As New System.Drawing.Bitmap(dir_gazo + code + ".jpg")
                        bmp5.Save(dir_img_old + code + "(" + Format(Now, "yyyyMMdd-HHmm") + ")" + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                        bmp5.Dispose()
                    End If

                    Dim bmp As New System.Drawing.Bitmap(file_fp)
                    bmp.Save(dir_gazo + code + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                    bmp.Save(dir_f + code + ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                    bmp.Dispose()
                Next
            Next
            Me.Cursor = Cursors.Default
            MsgBox("保存完了", , "保存")
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

    Private Sub Form4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Form6.Enabled = True
    End Sub
End Class
