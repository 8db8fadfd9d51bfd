''' <summary>
''' The menu the program starts on. Each button opens one window and disables the menu until that
''' window closes; the window enables it again in its FormClosing.
''' </summary>
Public Class Form6
    ''' <summary>
    ''' Folder of the last picture imported in Form1, or "" before the first import.
    ''' </summary>
    Public yomikomi_dir As String = ""

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form1.Show()
        Me.Enabled = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Form2.Show()
        Me.Enabled = False
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Form4.Show()
        Me.Enabled = False
    End Sub
End Class
