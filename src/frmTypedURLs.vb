' Lists the value names and URLs stored under the current user's Internet Explorer TypedURLs
' registry key, all checked at first, and deletes the checked ones from the registry after
' confirmation. The Load, check and button handlers all finish by passing the total and checked
' counts to proListView, which enables or disables Select All, Unselect All and Delete. The shared
' ObjfrmMain must be assigned before Delete is confirmed, because deletion writes progress to its
' BIStatus label.
Imports PCL.clsListViewItemSorter
Imports Microsoft.Win32

Public Class frmTypedURLs

    Public Shared ObjfrmMain As frmMain
    ''' <summary>
    ''' Form-level loop variable reused by the Select All, Unselect All and Delete loops.
    ''' </summary>
    Dim oLVI As ListViewItem

    Private Sub frmTypedURL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Two-slot row buffer: slot 0 is the registry value name (column one) and slot 1 its data
        ' (column two).
        Dim strValueNames As String() = New String(1) {}
        Try
            ' If the key does not exist, OpenSubKey returns Nothing, so the next line throws, the
            ' Catch swallows it and the list stays empty.
            Dim rgkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\TypedURLs", False)
            For Each strValueName As String In rgkey.GetValueNames
                strValueNames(0) = strValueName
                strValueNames(1) = CStr(rgkey.GetValue(strValueName, ""))
                Dim lvi As New ListViewItem(strValueNames)
                lvi.Checked = True
                livTypedURLs.Items.Add(lvi)
            Next
            rgkey.Close()
        Catch
        End Try

        ' With an empty list this disables all three buttons.
        proListView(livTypedURLs.Items.Count, livTypedURLs.CheckedItems.Count)

    End Sub

    Private Sub btnView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnView.Click
        Try
            If livTypedURLs.SelectedItems.Count > 0 Then
                ' The second column holds the URL, which is handed to the shell to open; any
                ' failure is ignored.
                Process.Start(livTypedURLs.SelectedItems(0).SubItems(1).Text)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' A nonzero count converts to True, so the loop is skipped for an empty list.
        If livTypedURLs.Items.Count Then
            For Each oLVI In livTypedURLs.Items
                oLVI.Checked = True
            Next
        End If

        proListView(livTypedURLs.Items.Count, livTypedURLs.CheckedItems.Count)
    End Sub

    Private Sub btnUnselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnselectAll.Click
        If livTypedURLs.Items.Count Then
            For Each oLVI In livTypedURLs.Items
                oLVI.Checked = False
            Next
        End If

        proListView(livTypedURLs.Items.Count, livTypedURLs.CheckedItems.Count)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If livTypedURLs.CheckedItems.Count = 0 Then
            Exit Sub
        Else
            If MessageBox.Show("Are you sure to delete the checked entries?", "Confirm delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ObjfrmMain.BIStatus.Text = "Deleting typed URLs..."
                ' Lets the status text repaint before the delete loop starts.
                Application.DoEvents()
                Dim strValueName As String
                For Each oLVI In livTypedURLs.CheckedItems
                    ' The first column is the registry value name, which is the key used for
                    ' deletion.
                    strValueName = oLVI.Text
                    delTypedURLs(strValueName)
                    Application.DoEvents()
                    ' The row is removed from the list whether or not the registry delete
                    ' succeeded.
                    oLVI.Remove()
                Next

                proListView(livTypedURLs.Items.Count, livTypedURLs.CheckedItems.Count)
                ObjfrmMain.BIStatus.Text = "Typed URLs deleted."
            Else
                Exit Sub
            End If
        End If
    End Sub

    Private Sub delTypedURLs(ByVal ValueName As String)
        Try
            Dim rgkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\TypedURLs", True)
            ' A missing value or a key that cannot be opened for writing raises an exception that
            ' is silently caught.
            rgkey.DeleteValue(ValueName)
            rgkey.Close()
        Catch
        End Try
    End Sub

    Private Sub livTypedURLs_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles livTypedURLs.ItemCheck
        ' ItemCheck fires before the check state changes, so CheckedItems still holds the old
        ' count and is adjusted by one toward the new state.
        If e.CurrentValue = CheckState.Checked Then
            proListView(livTypedURLs.Items.Count, livTypedURLs.CheckedItems.Count - 1)
        Else
            proListView(livTypedURLs.Items.Count, livTypedURLs.CheckedItems.Count + 1)
        End If
    End Sub

    Private Sub livTypedURLs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles livTypedURLs.SelectedIndexChanged
        If livTypedURLs.SelectedItems.Count > 0 Then
            btnView.Enabled = True
        Else
            btnView.Enabled = False
        End If
    End Sub

    Private Sub livTypedURLs_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles livTypedURLs.ColumnClick
        sortListView(livTypedURLs, e)
    End Sub

    ''' <summary>
    ''' Example: 5 items with 0 checked enables only Select All; 5 of 5 checked enables Unselect All
    ''' and Delete; 2 of 5 enables all three; 0 items disables all.
    ''' </summary>
    Private Sub proListView(ByVal itemCounts As Integer, ByVal checkedItemCounts As Integer)
        If itemCounts Then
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
