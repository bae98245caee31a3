''' <summary>
''' Checks that the main window, started through App.MainForm, has its title, six tabs, an icon and
''' a picture, reading each one on the window's thread.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensWithItsTabsIconAndPicture()
        Dim f As PrTest.Form1 = App.MainForm

        Assert.Equal("Pr-Tester ER 11/01/2011", Ui(Function() f.Text))
        Assert.Equal(6, Ui(Function() f.TabControl01.TabCount))
        Assert.True(Ui(Function() f.Visible))
        Assert.NotNull(Ui(Function() f.Icon))
        Assert.NotNull(Ui(Function() f.PictureBox01.Image))
    End Sub
End Class
