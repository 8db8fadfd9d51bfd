Imports System.Text
Imports Mono.Data.Sqlite

''' <summary>
''' Base of the tests. Each test makes its own data under My Documents\RPPCAL (HOME is a temporary
''' folder when the tests run), opens the program's windows from the menu, and answers the
''' program's dialogs from a timer: a message box with the next queued answer, else OK. Captions
''' records the caption of every dialog answered.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Root As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "RPPCAL")
    Protected ReadOnly NowDir As String = Path.Combine(Root, "YAKIMG_NOW")
    Protected ReadOnly OldDir As String = Path.Combine(Root, "YAKIMG_OLD")
    Protected ReadOnly NewDir As String = Path.Combine(Root, "YAKIMG_NEW")
    Protected ReadOnly Captions As New List(Of String)
    Protected ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>The file that a file dialog answers with, and the folder it last opened in.</summary>
    Protected FileAnswer As String = ""
    Protected FileDialogFolder As String = ""
    Private WithEvents answerer As New Timer With {.Interval = 50}

    ' Drugs of the database, code, name and the CSV's full-width name: YAKSUB20 holds all but the
    ' last, YAKSUB only the last.
    Protected Shared ReadOnly Drugs As String(,) = {
        {"1111111110", "ｱﾑﾛｼﾞﾝOD5MG", "アムロジンＯＤ５ｍｇ"},
        {"2222222220", "ｺｰﾄﾘﾙ10MG", "コートリル１０ｍｇ"},
        {"3333333330", "ｺ-ﾋﾟﾝ2MG", "コ－ピン２ｍｇ"},
        {"4444444440", "ﾛｷｿﾆﾝ60MG", "ロキソニン６０ｍｇ"},
        {"6666666660", "ｱｾﾄｱﾐﾉﾌｪﾝ･ｺﾃﾞｲﾝ錠剤ｶﾌﾟｾﾙﾏﾂ", "アセトアミノフェン・コデイン"},
        {"5555555550", "ｷｭｳﾔｸ100MG", "キュウヤク１００ｍｇ"}}

    Public Sub New()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
        For Each d As String In {NowDir, OldDir, NewDir}
            Directory.CreateDirectory(d)
        Next
        Using con As New SqliteConnection("Data Source=" + Path.Combine(Root, "recept.mdb"))
            con.Open()
            Dim cmd As SqliteCommand = con.CreateCommand()
            cmd.CommandText = File.ReadAllText(Path.Combine(SourceDir(), "src", "schema.sql"))
            cmd.ExecuteNonQuery()
            For i As Integer = 0 To Drugs.GetLength(0) - 1
                cmd.CommandText = "INSERT INTO " + If(i < Drugs.GetLength(0) - 1, "YAKSUB20", "YAKSUB") + " VALUES (@k, @v, @n)"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@k", Drugs(i, 0))
                cmd.Parameters.AddWithValue("@v", "1")
                cmd.Parameters.AddWithValue("@n", Drugs(i, 1))
                cmd.ExecuteNonQuery()
            Next
        End Using
        Dim csv As New StringBuilder
        For i As Integer = 0 To Drugs.GetLength(0) - 1
            Dim fields(31) As String
            fields(2) = Drugs(i, 0).Substring(0, 9)
            fields(4) = Drugs(i, 2)
            fields(6) = Drugs(i, 1)
            fields(11) = Drugs(i, 0)
            fields(31) = "1"
            csv.AppendLine("""" + String.Join(""",""", fields) + """")
        Next
        File.WriteAllText(Path.Combine(Root, "医薬品マスター.csv"), csv.ToString(), Encoding.GetEncoding("Shift_JIS"))
        answerer.Start()
    End Sub

    Private Shared Function SourceDir() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "src", "schema.sql"))
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return d
    End Function

    Private Sub answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerer.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal Then
                Captions.Add(f.Text)
                ' Under Mono a file dialog is a form whose owner field holds the dialog: its file
                ' name box is filled and its open button pressed. A folder dialog answers with the
                ' SelectedPath that the test set before it opened.
                Dim owner As Object = Field(f, "owner")
                If TypeOf owner Is FileDialog Then
                    FileDialogFolder = CType(owner, FileDialog).InitialDirectory
                    CType(Field(owner, "fileNameComboBox"), ComboBox).Text = FileAnswer
                    CType(Field(owner, "openSaveButton"), Button).PerformClick()
                Else
                    f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                End If
                Exit For
            End If
        Next
    End Sub

    Private Shared Function Field(ByVal owner As Object, ByVal name As String) As Object
        Dim type As Type = owner.GetType()
        Do Until type Is Nothing OrElse type.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) IsNot Nothing
            type = type.BaseType
        Loop
        Return If(type Is Nothing, Nothing, type.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner))
    End Function

    ''' <summary>Makes a small one-colour JPEG.</summary>
    Protected Shared Sub Photo(ByVal file As String, ByVal colour As Color)
        Using bmp As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(colour)
            End Using
            bmp.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    ''' <summary>Whether a photo, on disk or on screen, is of the colour (JPEG is lossy).</summary>
    Protected Shared Function IsColour(ByVal file As String, ByVal expected As Color) As Boolean
        Using bmp As New Bitmap(file)
            Return IsColour(bmp, expected)
        End Using
    End Function

    Protected Shared Function IsColour(ByVal image As Image, ByVal expected As Color) As Boolean
        Dim c As Color = CType(image, Bitmap).GetPixel(image.Width \ 2, image.Height \ 2)
        Return Math.Abs(CInt(c.R) - expected.R) < 40 AndAlso Math.Abs(CInt(c.G) - expected.G) < 40 AndAlso Math.Abs(CInt(c.B) - expected.B) < 40
    End Function

    ''' <summary>Raises a control's event, such as "OnClick", with the given arguments.</summary>
    Protected Shared Sub Raise(ByVal control As Control, ByVal onEvent As String, Optional ByVal e As EventArgs = Nothing)
        Dim method As Reflection.MethodInfo = control.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {If(e, EventArgs.Empty).GetType()}, Nothing)
        method.Invoke(control, {If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Picks a row as the user does: a left-button press and release on its first cell, through
    ''' the grid's own message handling (which raises the grid's Click).
    ''' </summary>
    Protected Shared Sub ClickRow(ByVal grid As DataGridView, ByVal row As Integer)
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(0, row, False)
        Dim at As New IntPtr((cell.Y + 2) << 16 Or (cell.X + 2))
        Send(grid, Message.Create(grid.Handle, &H201, New IntPtr(1), at))
        Send(grid, Message.Create(grid.Handle, &H202, IntPtr.Zero, at))
    End Sub

    ''' <summary>Presses the Down key in the grid, handed on as the message loop does.</summary>
    Protected Shared Sub PressDown(ByVal grid As DataGridView)
        Dim key As Message = Message.Create(grid.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)
        If Not grid.PreProcessMessage(key) Then Send(grid, key)
    End Sub

    Private Shared Sub Send(ByVal control As Control, ByVal m As Message)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {m})
    End Sub

    ''' <summary>The index of the first row whose cell in the column holds the value.</summary>
    Protected Shared Function RowOf(ByVal grid As DataGridView, ByVal column As Integer, ByVal value As String) As Integer
        For Each row As DataGridViewRow In grid.Rows
            If CStr(row.Cells(column).Value) = value Then Return row.Index
        Next
        Return -1
    End Function

    Protected Shared Function Column(ByVal grid As DataGridView, ByVal index As Integer) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(index).Value)).ToArray()
    End Function

    ''' <summary>Today's folder of saved photos, as the forms name it.</summary>
    Protected Function DayDir() As String
        Return Path.Combine(NewDir, Format(Now, "yyyy年MM月dd日"))
    End Function

    ''' <summary>
    ''' Archived photos: two of one drug, under a ten- and a nine-character key, and one with no
    ''' CSV line, whose look-up reads the whole drug master, which here ends in a blank line.
    ''' </summary>
    Protected Sub MakeArchive()
        Photo(Path.Combine(OldDir, "1111111110(20250101-0900).jpg"), Color.Red)
        Photo(Path.Combine(OldDir, "1111111119(20250102-0900).jpg"), Color.Blue)
        Photo(Path.Combine(OldDir, "9999999990(20250103-0900).jpg"), Color.Lime)
        File.AppendAllText(Path.Combine(Root, "医薬品マスター.csv"), vbCrLf)
    End Sub

    ''' <summary>The colour of the archived photo that a row of an archive grid names.</summary>
    Protected Function ColourOf(ByVal grid As DataGridView, ByVal row As Integer) As Color
        Return {Color.Red, Color.Blue, Color.Lime}.First(Function(c) IsColour(Path.Combine(OldDir, CStr(grid(1, row).Value)), c))
    End Function

    ''' <summary>The archived copies of a code in YAKIMG_OLD.</summary>
    Protected Function Archived(ByVal code As String) As String()
        Return Directory.GetFiles(OldDir, code + "(*).jpg")
    End Function

    Protected Function Menu() As WindowsApplication1.Form6
        Return MyProject.Forms.Form6
    End Function

    Protected Function OpenCopy() As WindowsApplication1.Form1
        Menu.Show()
        Menu.Button1.PerformClick()
        Return MyProject.Forms.Form1
    End Function

    Protected Function OpenDelete() As WindowsApplication1.Form2
        Menu.Show()
        Menu.Button2.PerformClick()
        Return MyProject.Forms.Form2
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        MyProject.Forms.Form1 = Nothing
        MyProject.Forms.Form2 = Nothing
        MyProject.Forms.Form5 = Nothing
        MyProject.Forms.Form4 = Nothing
        MyProject.Forms.Form6 = Nothing
    End Sub
End Class
