Public Class MainWindowTests
    Inherits Desktop

    <Fact>
    Public Sub EachScreenOpensInsideTheMainWindow()
        Assert.Equal(Path.Combine(Home, "Desktop"), Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Assert.IsType(Of frmCleaner)(Open(Main.btnCleaner))
        Assert.IsType(Of frmHistory)(Open(Main.btnHistory))
        Assert.IsType(Of frmIndexDat)(Open(Main.btnIndexDat))
        Dim screen As Form = Open(Main.btnTypedURLs)
        Assert.IsType(Of frmTypedURLs)(screen)
        Assert.Single(Main.pnlScreen.Controls)
        Assert.Equal(New Size(543, 421), screen.Size)
        Assert.True(screen.Visible)
    End Sub
End Class
