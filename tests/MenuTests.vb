''' <summary>The start and the menu.</summary>
Public Class MenuTests
    Inherits FormTest

    ''' <summary>The program's application framework, as it creates the main form at start.</summary>
    Private Class Start
        Inherits WindowsApplication1.My.MyApplication

        ''' <summary>
        ''' OnCreateMainForm is the framework's hook that sets MainForm, so calling it shows the
        ''' start form without running the message loop.
        ''' </summary>
        Public Function CreateMainForm() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    <Fact>
    Public Sub ProgramStartsOnTheMenuWhichOpensEachWindowAndWaitsForIt()
        Assert.Same(Menu(), New Start().CreateMainForm())
        Menu.Show()
        Dim windows As New List(Of Form)
        For Each button As Button In {Menu.Button1, Menu.Button2, Menu.Button3}
            button.PerformClick()
            ' Picks the window that this button opened: not the menu, not one already seen, and
            ' not Form5, which the third button opens alongside the import window.
            Dim opened As Form = Application.OpenForms.Cast(Of Form)().First(Function(f) f IsNot Menu() AndAlso Not windows.Contains(f) AndAlso TypeOf f IsNot WindowsApplication1.Form5)
            windows.Add(opened)
            Assert.False(Menu.Enabled)
            opened.Close()
            Assert.True(Menu.Enabled)
        Next
        ' The titles in button order show that each button opened a different window.
        Assert.Equal({"医薬品画像複写", "医薬品画像削除", "医薬品画像取込"}, windows.Select(Function(f) f.Text))
    End Sub
End Class
