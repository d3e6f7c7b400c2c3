''' <summary>
''' Opens each of the four screens in turn from the main window's buttons. It checks each screen's
''' form type, that the history screen opens empty when no URL cache file exists, and that the panel
''' then holds only the last screen, visible at 543 by 421.
''' </summary>
Public Class MainWindowTests
    Inherits Desktop

    <Fact>
    Public Sub EachScreenOpensInsideTheMainWindow()
        ' With no URL cache at all, IE History opens with an empty list.
        IO.File.Delete(Path.Combine(Home, ".wininet", "urlcache.txt"))
        Assert.IsType(Of frmCleaner)(Open(Main.btnCleaner))
        Assert.Empty(CType(Open(Main.btnHistory), frmHistory).livHistory.Items)
        Assert.Equal("Visited URLs Total: 0", Main.BIStatus.Text)
        Assert.IsType(Of frmIndexDat)(Open(Main.btnIndexDat))
        Dim screen As Form = Open(Main.btnTypedURLs)
        Assert.IsType(Of frmTypedURLs)(screen)
        Assert.Single(Main.pnlScreen.Controls)
        Assert.Equal(New Size(543, 421), screen.Size)
        Assert.True(screen.Visible)
    End Sub
End Class
