' Shows the URL cache entries in three list views (visited URLs, cookies and temporary files), one
' per tab, and lets the user open, delete selected or delete all entries. SelectTabName holds the
' Name of the current tab, and every handler branches on it, so the three list views never act at
' once. A tab change stores the new name and reloads that list through GetHistory. Each list
' item's Tag is the key passed to DeleteUrlCacheEntry. Status text goes to ObjfrmMain.BIStatus,
' and proListView keeps the three buttons in step with the item and selection counts.
Imports PCL.clsListViewItemSorter

Public Class frmHistory

    ''' <summary>
    ''' Shared, so every instance of this form uses one frmMain reference. It must be assigned
    ''' before the form loads, because every status update reads it.
    ''' </summary>
    Public Shared ObjfrmMain As frmMain
    ''' <summary>
    ''' A single form-level variable that every For Each loop below reuses as its loop item.
    ''' </summary>
    Dim oLVI As ListViewItem

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Starts as "TIHistory", so the first load fills the history list. Its values must match the
    ''' tab Name strings tested in every handler.
    ''' </summary>
    Private SelectTabName As String = "TIHistory"

#Region "Load IE urlcache entries"
    Private Sub frmHistory_Load(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles Me.Load
        GetHistory()
    End Sub

    Private Sub GetHistory()
        ' Each DoEvents after a status change lets the cursor and label repaint before the slow
        ' cache read blocks the UI thread.
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If SelectTabName = "TIHistory" Then
            ObjfrmMain.BIStatus.Text = "Receiving Visited URLs..."
            Application.DoEvents()
            ' The three flags choose the entry kind: history, cookie or temporary file. Each
            ' branch sets exactly one of them to True.
            GetIEURLCache(Me.livHistory, True, False, False)
            ' Updates the buttons from the list that was just filled, so an empty result disables
            ' Delete All.
            proListView(livHistory.Items.Count, livHistory.CheckedItems.Count)
            ObjfrmMain.BIStatus.Text = "Visited URLs Total: " & livHistory.Items.Count
            Application.DoEvents()
        ElseIf SelectTabName = "TICookie" Then
            ObjfrmMain.BIStatus.Text = "Receiving Cookies..."
            Application.DoEvents()
            GetIEURLCache(Me.livCookie, False, True, False)
            proListView(livCookie.Items.Count, livCookie.CheckedItems.Count)
            ObjfrmMain.BIStatus.Text = "Cookie Total: " & livCookie.Items.Count
            Application.DoEvents()
        ElseIf SelectTabName = "TITemp" Then
            ObjfrmMain.BIStatus.Text = "Receiveing Temporary Cache files..."
            Application.DoEvents()
            GetIEURLCache(Me.livTemp, False, False, True)
            proListView(livTemp.Items.Count, livTemp.CheckedItems.Count)
            ObjfrmMain.BIStatus.Text = "Temporary Cache files Total: " & livTemp.Items.Count
            Application.DoEvents()
        End If
        ' If the tab name matches no branch, nothing is loaded and only the cursor is restored.
        Cursor = Cursors.Default
    End Sub
#End Region

#Region "Delete the selected url cache"
    Private Sub btnDeleteSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSelected.Click
        If MessageBox.Show("Are you sure to delete the selected entries?", "Confirm deleting", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Try
                If SelectTabName = "TIHistory" Then 'Visited URLs
                    ObjfrmMain.BIStatus.Text = "Deleting Visited URLs..."
                    Application.DoEvents()
                    ' Each row gets its own Try, so a row that fails does not stop the others. The
                    ' entry is deleted before its row is removed, so if DeleteUrlCacheEntry
                    ' throws, the row stays visible.
                    For Each oLVI In livHistory.SelectedItems
                        Try
                            Dim locUrl As String = oLVI.Tag
                            DeleteUrlCacheEntry(locUrl)
                            Application.DoEvents()
                            oLVI.Remove()
                        Catch ex As Exception

                        End Try
                    Next
                    ' Recomputes the buttons once the loop ends, so they match what is left in the
                    ' list.
                    proListView(livHistory.Items.Count, livHistory.SelectedItems.Count)
                    ObjfrmMain.BIStatus.Text = "The selected Visited URLs deleted!"
                ElseIf SelectTabName = "TITemp" Then 'Temporary cache files
                    ObjfrmMain.BIStatus.Text = "Deleting Temporary Cache files..."
                    Application.DoEvents()
                    For Each oLVI In livTemp.SelectedItems
                        Try
                            Dim locUrl As String = oLVI.Tag
                            DeleteUrlCacheEntry(locUrl)
                            Application.DoEvents()
                            oLVI.Remove()
                        Catch ex As Exception

                        End Try
                    Next
                    proListView(livTemp.Items.Count, livTemp.SelectedItems.Count)
                    ObjfrmMain.BIStatus.Text = "The selected Temporary Cache files deleted!"
                ElseIf SelectTabName = "TICookie" Then 'Cookies
                    ObjfrmMain.BIStatus.Text = "Deleting Cookies..."
                    Application.DoEvents()
                    For Each oLVI In livCookie.SelectedItems
                        Try
                            Dim locUrl As String = oLVI.Tag
                            DeleteUrlCacheEntry(locUrl)
                            Application.DoEvents()
                            oLVI.Remove()
                        Catch ex As Exception

                        End Try
                    Next
                    proListView(livCookie.Items.Count, livCookie.SelectedItems.Count)
                    ObjfrmMain.BIStatus.Text = "The selected Cookies deleted!"
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

#Region "Delete All Cache entries"
    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        If MessageBox.Show("Are you sure to delete all the entries?", "Confirm deleting", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ObjfrmMain.BIStatus.Text = "Deleting all the entries, please wait..."
            Application.DoEvents()
            Cursor = Cursors.WaitCursor
            If SelectTabName = "TIHistory" Then
                livHistory.BeginUpdate()
                ' The items are copied into a new ArrayList, so oLVI.Remove() does not change the
                ' collection being enumerated. BeginUpdate holds back repainting until EndUpdate.
                For Each oLVI In New ArrayList(livHistory.Items)
                    Try
                        Dim locUrl As String = oLVI.Tag
                        DeleteUrlCacheEntry(locUrl)
                        Application.DoEvents()
                        oLVI.Remove()
                    Catch ex As Exception

                    End Try
                Next
                livHistory.EndUpdate()
                proListView(livHistory.Items.Count, livHistory.SelectedItems.Count)
            ElseIf SelectTabName = "TICookie" Then
                livCookie.BeginUpdate()
                For Each oLVI In New ArrayList(livCookie.Items)
                    Try
                        Dim locUrl As String = oLVI.Tag
                        DeleteUrlCacheEntry(locUrl)
                        Application.DoEvents()
                        oLVI.Remove()
                    Catch ex As Exception
                    End Try
                Next
                livCookie.EndUpdate()
                proListView(livCookie.Items.Count, livCookie.SelectedItems.Count)
            ElseIf SelectTabName = "TITemp" Then
                livTemp.BeginUpdate()
                For Each oLVI In New ArrayList(livTemp.Items)
                    Try
                        Dim locUrl As String = oLVI.Tag
                        DeleteUrlCacheEntry(locUrl)
                        Application.DoEvents()
                        oLVI.Remove()
                    Catch ex As Exception
                    End Try
                Next
                livTemp.EndUpdate()
                proListView(livTemp.Items.Count, livTemp.SelectedItems.Count)
            End If
            ' Set once after whichever branch ran. Failures swallowed per row do not change this
            ' message.
            ObjfrmMain.BIStatus.Text = "All the entries deleted!"
            Application.DoEvents()
            Cursor = Cursors.Default
        End If
    End Sub
#End Region

#Region "View IE cache"
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Cursor = Cursors.WaitCursor
        Try
            If SelectTabName = "TIHistory" Then
                ' SelectedItems(0) throws when nothing is selected. The Catch below shows that
                ' message, and proListView disables View whenever the selection count is zero.
                If livHistory.SelectedItems(0).Text.ToLower.StartsWith("http") Then
                    System.Diagnostics.Process.Start(livHistory.SelectedItems(0).Text)
                Else
                    If livHistory.SelectedItems(0).Text.ToLower.StartsWith("file") Then
                        System.Diagnostics.Process.Start(livHistory.SelectedItems(0).Text.Remove(0, 8))
                    End If
                End If
            ElseIf SelectTabName = "TICookie" Then
                ' Cookies open the text of the fifth column (index 4). Temporary files below open
                ' the item's Tag instead.
                System.Diagnostics.Process.Start(livCookie.SelectedItems(0).SubItems(4).Text)
            ElseIf SelectTabName = "TITemp" Then
                System.Diagnostics.Process.Start(livTemp.SelectedItems(0).Tag)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Cursor = Cursors.Default
    End Sub
#End Region

#Region "Tab change"
    Private Sub TabControl1_SelectedTabChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles TabControl1.SelectedTabChanged
        ' The tab's Name becomes the key every handler compares with, so tabs must be named
        ' TIHistory, TICookie or TITemp.
        SelectTabName = e.NewTab.Name
        Application.DoEvents()
        GetHistory()
    End Sub
#End Region

#Region "ListView column sort"
    Private Sub livHistory_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles livHistory.ColumnClick, livTemp.ColumnClick, livCookie.ColumnClick
        ' Name is read late-bound from sender to pick which list view to sort. A list view with
        ' any other name is not sorted.
        Dim objLV As String = sender.Name
        If objLV = "livHistory" Then
            sortListView(livHistory, e)
        ElseIf objLV = "livTemp" Then
            sortListView(livTemp, e)
        ElseIf objLV = "livCookie" Then
            sortListView(livCookie, e)
        End If
    End Sub
#End Region

#Region "ListView Item click"
    Private Sub livHistory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles livHistory.SelectedIndexChanged, livTemp.SelectedIndexChanged, livCookie.SelectedIndexChanged
        Dim objLV As ListView = CType(sender, ListView)
        ' Shared by all three list views, so the buttons always reflect whichever list raised the
        ' event.
        proListView(objLV.Items.Count, objLV.SelectedItems.Count)
    End Sub

    ''' <summary>
    ''' Delete All needs at least one item, while Delete Selected and View need at least one
    ''' selected item. For example, 5 items with 0 selected enables only Delete All, and 0 items
    ''' disables all three.
    ''' </summary>
    Private Sub proListView(ByVal itemCounts As Integer, ByVal SelectedItemCounts As Integer)
        If itemCounts > 0 Then
            btnDeleteAll.Enabled = True
        Else
            btnDeleteAll.Enabled = False
        End If
        If SelectedItemCounts <> 0 Then
            btnDeleteSelected.Enabled = True
            btnView.Enabled = True
        Else
            btnDeleteSelected.Enabled = False
            btnView.Enabled = False
        End If
    End Sub
#End Region

End Class
