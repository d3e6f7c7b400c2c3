''' <summary>
''' The main window: the buttons on the left open each screen in pnlScreen, in place of the last,
''' and every screen reports its progress through BIStatus.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The screens write to BIStatus, frmHistory already from its Load.
        frmCleaner.ObjfrmMain = Me
        frmHistory.ObjfrmMain = Me
        frmIndexDat.ObjfrmMain = Me
        frmTypedURLs.ObjfrmMain = Me
        ShowScreen(New frmCleaner)
    End Sub

    Private Sub btnCleaner_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCleaner.Click
        ShowScreen(New frmCleaner)
    End Sub

    Private Sub btnHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHistory.Click
        ShowScreen(New frmHistory)
    End Sub

    Private Sub btnIndexDat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIndexDat.Click
        ShowScreen(New frmIndexDat)
    End Sub

    Private Sub btnTypedURLs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTypedURLs.Click
        ShowScreen(New frmTypedURLs)
    End Sub

    Private Sub ShowScreen(ByVal screen As Form)
        If pnlScreen.Controls.Count > 0 Then pnlScreen.Controls(0).Dispose()
        screen.TopLevel = False
        screen.AutoScaleMode = AutoScaleMode.None
        pnlScreen.Controls.Add(screen)
        screen.Show()
    End Sub
End Class
