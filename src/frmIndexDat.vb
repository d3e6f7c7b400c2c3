''' <summary>
''' Builds a checkable ListView of the files that StartScanFile reports under a few fixed folders,
''' and queues the checked ones for removal, which the closing message says happens after a reboot.
''' Every path that changes the list or its checks ends in proListView, which sets the select,
''' unselect and delete buttons from the item and checked counts. Deleting passes the list to
''' WirteBAT and then calls WriteRunOnce, in that order. View opens the selected entry's text in
''' Notepad.
''' </summary>
Public Class frmIndexDat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared and set from outside, this must point at the main form before a search runs, because
    ''' the scan reports through its BIStatus.
    ''' </summary>
    Public Shared ObjfrmMain As frmMain
    Private oLVI As ListViewItem
#Region "Find index.dat files"
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        livIndexDat.Items.Clear()
        Dim strSenSitivePath, strDesktopPath As String
        strDesktopPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        ' Climbs two levels from the desktop folder, for example from ...\Users\someone\Desktop to
        ' ...\Users, so the first scan root sits above the current profile.
        strSenSitivePath = IO.Directory.GetParent(IO.Directory.GetParent(strDesktopPath).ToString()).ToString 'C:/user
        StartScanFile(strSenSitivePath, ObjfrmMain.BIStatus, livIndexDat)

        strDesktopPath = System.Environment.GetFolderPath(Environment.SpecialFolder.History)
        ' InStr gives 0 when the History path is not inside the first root; only then is it
        ' scanned, so the same folder is not listed twice.
        If InStr(strDesktopPath, strSenSitivePath) = 0 Then
            StartScanFile(strDesktopPath, ObjfrmMain.BIStatus, livIndexDat)
        End If

        strSenSitivePath = System.Environment.SystemDirectory & "\config\systemprofile\Local Settings"
        StartScanFile(strSenSitivePath, ObjfrmMain.BIStatus, livIndexDat)
        ' Refreshes the buttons for the new list; a search starts with no checks, so only Select
        ' All can be enabled.
        proListView(livIndexDat.Items.Count, livIndexDat.CheckedItems.Count)
        ObjfrmMain.BIStatus.Text = "Scan finished, found Index.dat total " & livIndexDat.Items.Count & "."
    End Sub
#End Region
#Region "Select & Deselect All"
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        If livIndexDat.Items.Count <> 0 Then
            ' Reuses the form-level oLVI field as the loop variable.
            For Each oLVI In livIndexDat.Items
                oLVI.Checked = True
            Next
        End If
        proListView(livIndexDat.Items.Count, livIndexDat.CheckedItems.Count)
    End Sub
    Private Sub btnUnselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnselectAll.Click
        If livIndexDat.Items.Count <> 0 Then
            For Each oLVI In livIndexDat.Items
                oLVI.Checked = False
            Next
        End If
        proListView(livIndexDat.Items.Count, livIndexDat.CheckedItems.Count)
    End Sub

#End Region
#Region "Delete index.dat files"
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        WirteBAT(livIndexDat)
        WriteRunOnce()
        MessageBox.Show("Done, the selected index.dat files will be deleted after reboot!", "Finish", MessageBoxButtons.OK)
    End Sub
#End Region
#Region "View & RemoveCheck & SelectIndexChanged"
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Try
            ' SelectedItems(0) throws when nothing is selected; the empty Catch ignores that and
            ' any other failure.
            System.Diagnostics.Process.Start("notepad.exe", livIndexDat.SelectedItems(0).Text)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub livIndexDat_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles livIndexDat.ItemCheck
        If e.CurrentValue = CheckState.Checked Then
            ' ItemCheck fires before the state changes, so CheckedItems.Count is still the old
            ' value and is adjusted by one; unchecking one of 2 checked items passes 1.
            proListView(livIndexDat.Items.Count, livIndexDat.CheckedItems.Count - 1)
        Else
            proListView(livIndexDat.Items.Count, livIndexDat.CheckedItems.Count + 1)
        End If
    End Sub
    Private Sub livIndexDat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles livIndexDat.SelectedIndexChanged
        If livIndexDat.SelectedItems.Count > 0 Then
            btnView.Enabled = True
        Else
            btnView.Enabled = False
        End If
    End Sub
    Private Sub livIndexDat_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles livIndexDat.ColumnClick
        PCL.clsListViewItemSorter.sortListView(livIndexDat, e)
    End Sub
#End Region
    ''' <summary>
    ''' No items disables all three buttons, no checks allows only Select All, and all checked
    ''' disables Select All.
    ''' </summary>
    Private Sub proListView(ByVal itemCounts As Integer, ByVal checkedItemCounts As Integer)
        If itemCounts <> 0 Then
            If checkedItemCounts = 0 Then
                btnSelectAll.Enabled = True
                btnUnselectAll.Enabled = False
                btnDelete.Enabled = False
            ElseIf itemCounts = checkedItemCounts Then
                    btnSelectAll.Enabled = False
                    btnUnselectAll.Enabled = True
                    btnDelete.Enabled = True
            ElseIf 0 < checkedItemCounts < itemCounts Then
                btnSelectAll.Enabled = True
                btnUnselectAll.Enabled = True
                btnDelete.Enabled = True
            End If
        Else
            btnSelectAll.Enabled = False
            btnUnselectAll.Enabled = False
            btnDelete.Enabled = False
        End If
    End Sub

End Class
