''' <summary>
''' Builds a two-level checkbox tree of privacy-cleaning tasks under four categories, keeps the
''' check states consistent as the user toggles nodes, and runs each checked task when Clean is
''' pressed. Load fills the tree. A left click on a node's state image runs SetCheckedNode, which
''' pushes the new state down to the children and sets each parent to Checked, Unchecked or
''' Indeterminate. GetStateImage draws the state that results. The Clean button makes two passes
''' over the tree: CheckedChildNodes counts the checked tasks into checkedCounts, then
''' CleanChildNodes reports progress against that count and hands each checked node's "Options" text
''' to CleanPrivacy. ObjfrmMain must be assigned before cleaning starts, because its status text is
''' written during the run.
''' </summary>
Public Class frmCleaner
    ''' <summary>
    ''' Shared, so it is set from outside the form. The cleaning code writes to its BIStatus label
    ''' without checking for Nothing.
    ''' </summary>
    Public Shared ObjfrmMain As frmMain

    Private objMyClsPrivacyProtector As New MyClsPrivacyProtector
    Private objPD As PCL.ProgressDialog
    ''' <summary>
    ''' Number of tasks finished in the current run. It is passed to the progress dialog as the
    ''' current value. Because it is a Byte, it would overflow past 255 tasks.
    ''' </summary>
    Private iProgress As Byte '进度累数
    ''' <summary>
    ''' Total number of checked tasks found by the counting pass. It is the progress maximum, so it
    ''' must be filled before CleanChildNodes runs.
    ''' </summary>
    Private checkedCounts As Byte


    Private Sub frmClean_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode
        ' Each child's text is later read back as "Options" and matched literally in CleanPrivacy.
        ' Renaming a label without changing its Case means the task is still counted and marked
        ' Done, but nothing gets cleaned.
        Node = TreeList1.AppendNode(New Object() {"Windows History", "", 1}, -1, 0, 0, 1) 'add node for TreeList1 
        With Node.TreeList
            .AppendNode(New Object() {"Delete Common Dialogs Open Save Recent History", "", 1}, Node.Id, 4, 4, 1) 'add child node for "node" 

            .AppendNode(New Object() {"Delete Common Dialogs History", "", 1}, Node.Id, 5, 5, 1)

            .AppendNode(New Object() {"Delete last key in Registry", "", 1}, Node.Id, 6, 6, 1)

            .AppendNode(New Object() {"Delete Customize Notifications History", "", 1}, Node.Id, 7, 7, 1)

            .AppendNode(New Object() {"Delete Windows Explorer Registry Streams", "", 1}, Node.Id, 8, 8, 1)

            .AppendNode(New Object() {"Empty Recycle Bin", "", 1}, Node.Id, 9, 9, 1)

            .AppendNode(New Object() {"Empty Clipboard", "", 1}, Node.Id, 10, 10, 1)
        End With


        Node = TreeList1.AppendNode(New Object() {"Start Menu History", "", 1}, -1, 1, 1, 1) 'add node for TreeList1 
        With Node.TreeList
            .AppendNode(New Object() {"Clear the Find File History", "", 1}, Node.Id, 11, 11, 1) 'add child node for "node" 

            .AppendNode(New Object() {"Clear the Recent Documents History", "", 1}, Node.Id, 12, 12, 1)

            .AppendNode(New Object() {"Clear the Start Menu Run History", "", 1}, Node.Id, 13, 13, 1)

            .AppendNode(New Object() {"Clear the program list in StartMenu you use most open", "", 1}, Node.Id, 14, 14, 1)

            .AppendNode(New Object() {"Clear Help and Support History", "", 1}, Node.Id, 15, 15, 1)
        End With

        Node = TreeList1.AppendNode(New Object() {"Software History", "", 1}, -1, 2, 2, 1) 'add node for TreeList1 
        With Node.TreeList
            .AppendNode(New Object() {"Delete Google Find History", "", 1}, Node.Id, 16, 16, 1) 'add child node for "node" 

            .AppendNode(New Object() {"Delete Windows Media Player URLs", "", 1}, Node.Id, 17, 17, 1)

            .AppendNode(New Object() {"Delete WinRAR History", "", 1}, Node.Id, 18, 18, 1)

            .AppendNode(New Object() {"Delete Paint History", "", 1}, Node.Id, 19, 19, 1)

            .AppendNode(New Object() {"Delete Microsoft Office Recent History", "", 1}, Node.Id, 20, 20, 1)

        End With

        Node = TreeList1.AppendNode(New Object() {"Network History", "", 1}, -1, 3, 3, 1) 'add node for TreeList1 
        With Node.TreeList
            .AppendNode(New Object() {"Delete Typed URLs History", "", 1}, Node.Id, 22, 22, 1) 'add child node for "node" 

            .AppendNode(New Object() {"Delete Map Network Drives Dialog Open Recent History", "", 1}, Node.Id, 25, 25, 1)

            .AppendNode(New Object() {"Delete visited URLs History in Favorites", "", 1}, Node.Id, 26, 26, 1)
        End With

        TreeList1.ExpandAll()
    End Sub

    Private Sub btnClean_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClean.Click
        Dim i As Short
        ' The count is reset on every click. CheckedChildNodes also clears the Result column, so
        ' results from an earlier run do not linger.
        checkedCounts = 0
        ' Only the descendants of each category are visited, so category nodes never count. With
        ' every box checked the total is 7 + 5 + 5 + 3 = 20.
        For i = 0 To TreeList1.Nodes.Count - 1
            CheckedChildNodes(TreeList1.Nodes.Item(i)) '选择子节点

        Next
        If (checkedCounts = 0) Then
            MessageBox.Show("Please check a entry at least!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            iProgress = 0
            Dim ir As DialogResult = MessageBox.Show("Are you sure to remove checked entries?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If ir <> DialogResult.Yes Then
                Exit Sub
            End If
            objPD = New PCL.ProgressDialog
            'Selected style of animation
            objPD.ProgressAnimation = PCL.ProgressDialog.StandardProgressAnimations.DeleteFile
            'Always with the handle of the current form (or another one in ActiveX)
            'and with required title and description
            objPD.Show(Me.Handle.ToInt32, "WinXP Manager Privacy Protector", "Cleanning privacy files...")

            ' Blocks the UI thread for one second after the dialog is shown and before the first
            ' task runs.
            System.Threading.Thread.Sleep(1000)

            Dim j As Short
            For j = 0 To TreeList1.Nodes.Count - 1
                CleanChildNodes(TreeList1.Nodes.Item(j))
                ' CleanChildNodes disposes the dialog when the user cancels. This check stops the
                ' loop so that later categories do not call UpdateProgress on a disposed dialog.
                If objPD.IsDisposed Then Exit Sub 'Cancelled: the other categories are not cleaned
            Next
            ' Reached only when no category was cancelled. The dialog is closed and the final
            ' status is shown.
            objPD.Dispose()
            Application.DoEvents()
            ObjfrmMain.BIStatus.Text = "Cleaning privacy completed!"
        End If
    End Sub

    ''' <summary>
    ''' Recursive counting pass. It is called once per category and adds each checked descendant to
    ''' checkedCounts.
    ''' </summary>
    Private Sub CheckedChildNodes(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode)

        Dim i As Short
        For i = 0 To node.Nodes.Count - 1
            node.Nodes.Item(i).SetValue("Result", "")
            If node.Nodes.Item(i).GetValue("Checked") = CheckState.Checked Then
                checkedCounts += 1
            End If
            CheckedChildNodes(node.Nodes.Item(i))
        Next
    End Sub

    ''' <summary>
    ''' Recursive cleaning pass. For each checked node it does, in order: set the status text,
    ''' report progress and test for cancellation, mark the node "Cleaning...", run the task, mark
    ''' it "Done", then advance iProgress. DoEvents between the steps lets the tree and status bar
    ''' repaint while running on the UI thread.
    ''' </summary>
    Private Sub CleanChildNodes(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim i As Short
        For i = 0 To node.Nodes.Count - 1
            If node.Nodes.Item(i).GetValue("Checked") = CheckState.Checked Then
                ObjfrmMain.BIStatus.Text = node.Nodes.Item(i).GetValue("Options")
                System.Windows.Forms.Application.DoEvents()
                ' Progress is reported before the task runs, so with 20 checked tasks the dialog
                ' shows 0 of 20 for the first and 19 of 20 for the last. A True return is treated
                ' as a cancel.
                If (objPD.UpdateProgress(iProgress, checkedCounts, node.Nodes.Item(i).GetValue("Options"))) Then
                    objPD.Dispose()
                    ObjfrmMain.BIStatus.Text = "Cleaning Privacy cancelled!"
                    System.Windows.Forms.Application.DoEvents()
                    Exit Sub 'Cancelled by the user: the progress dialog has been disposed
                End If
                node.Nodes.Item(i).SetValue("Result", "Cleaning...")
                System.Windows.Forms.Application.DoEvents()

                CleanPrivacy(node.Nodes.Item(i).GetValue("Options"))
                node.Nodes.Item(i).SetValue("Result", "Done")
                System.Windows.Forms.Application.DoEvents()

                iProgress = iProgress + 1
                System.Windows.Forms.Application.DoEvents()
            End If
            ' Recursion happens whether or not this node is checked, so a checked grandchild would
            ' still run under an unchecked child.
            CleanChildNodes(node.Nodes.Item(i))
        Next
    End Sub

    ''' <summary>
    ''' Dispatches on the exact label text. Text that matches no Case runs nothing and raises no
    ''' error.
    ''' </summary>
    Private Sub CleanPrivacy(ByVal Options As String)


        With objMyClsPrivacyProtector
            Select Case Options

                Case "Delete Common Dialogs Open Save Recent History"
                    .OpenSaveMRU()

                Case "Delete Common Dialogs History"
                    .delCommonDialogs()
                Case "Delete last key in Registry"
                    .RemoveLastKey()
                Case "Delete Customize Notifications History"
                    .DelTrayNotify()
                Case "Delete Windows Explorer Registry Streams"
                    .delExplorerRegistryStreams()

                Case "Empty Clipboard"
                    .ClearClipboard()
                Case "Empty Recycle Bin"
                    .CleanRecyle()
                Case "Clear the Recent Documents History"
                    .RecentDoc()
                Case "Clear the Start Menu Run History"
                    .RunMRU()
                Case "Clear the Find File History"
                    .Search()
                Case "Clear the program list in StartMenu you use most open"
                    .delSMOftenUseLNK()
                Case "Clear Help and Support History"
                    .delHelpSupport()

                Case "Delete Typed URLs History"
                    .TypeURLs()
                Case "Delete visited URLs History in Favorites"
                    .delFavHistory()
                Case "Delete Map Network Drives Dialog Open Recent History"
                    .MapNetworkDrive()
                Case "Delete Windows Media Player URLs"
                    .MediaPlayer()
                Case "Delete WinRAR History"
                    .WinRAR()
                Case "Delete Paint History"
                    .Paint()
                Case "Delete Google Find History"
                    .ClearGoogle()
                Case "Delete Microsoft Office Recent History"
                    .ClearOffice()
            End Select
        End With

    End Sub


    ''' <summary>
    ''' Maps the node's "Checked" value to a checkbox image. Unchecked gives 0, Checked gives 1, and
    ''' any other value, including Indeterminate, gives 2.
    ''' </summary>
    Private Sub treeList1_GetStateImage(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetStateImageEventArgs) Handles TreeList1.GetStateImage
        Dim nodeType As CheckState = CType(e.Node.GetValue("Checked"), CheckState)
        If nodeType = CheckState.Unchecked Then
            e.NodeImageIndex = 0 '设置普通CheckBox的截面 
        Else
            If nodeType = CheckState.Checked Then
                e.NodeImageIndex = 1 '设置选中的CheckBox的截面 
            Else
                e.NodeImageIndex = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a left click that lands on the state image changes a check. Clicks on the text or
    ''' elsewhere leave the states alone.
    ''' </summary>
    Private Sub treeList1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeList1.MouseDown
        If e.Button = MouseButtons.Left Then
            Dim hitInfo As DevExpress.XtraTreeList.TreeListHitInfo = Me.TreeList1.CalcHitInfo(New Point(e.X, e.Y))
            If hitInfo.HitInfoType = DevExpress.XtraTreeList.HitInfoType.StateImage Then
                SetCheckedNode(hitInfo.Node)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unchecked and Indeterminate both become Checked, and Checked becomes Unchecked. BeginUpdate
    ''' and EndUpdate wrap the whole cascade, so the tree redraws once.
    ''' </summary>
    Private Sub SetCheckedNode(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode)    '真正设置当前节点及所有子节点的CheckBox状态 
        Dim check As CheckState = CType(node.GetValue("Checked"), CheckState)
        If (check = CheckState.Indeterminate) Or (check = CheckState.Unchecked) Then
            check = CheckState.Checked
        Else
            check = CheckState.Unchecked
        End If
        Me.TreeList1.BeginUpdate()
        node.SetValue("Checked", check)
        SetCheckedChildNodes(node, check)
        SetCheckedParentNodes(node, check)
        Me.TreeList1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Forces every descendant to the same state as the toggled node, so no child keeps an
    ''' Indeterminate value.
    ''' </summary>
    Private Sub SetCheckedChildNodes(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal check As CheckState)  '迭代所有子节点设置CheckBox状态 
        Dim i As Integer
        For i = 0 To node.Nodes.Count - 1
            node.Nodes(i).SetValue("Checked", check)
            SetCheckedChildNodes(node.Nodes(i), check)
        Next
    End Sub

    ''' <summary>
    ''' b becomes True as soon as one sibling, including the node itself, differs from check. The
    ''' parent then becomes Indeterminate; otherwise it takes check. Unchecking one of the seven
    ''' Windows History tasks while the other six stay checked leaves that category Indeterminate.
    ''' The recursion passes the original check upward, not the parent's resulting state. It stops
    ''' at a node with no parent.
    ''' </summary>
    Private Sub SetCheckedParentNodes(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal check As CheckState) '想上遍历父节点并设置CheckBox状态 
        If Not (node.ParentNode Is Nothing) Then
            Dim b As Boolean = False
            Dim i As Integer
            For i = 0 To node.ParentNode.Nodes.Count - 1
                If Not (check.Equals(CType(node.ParentNode.Nodes(i).GetValue("Checked"), CheckState))) Then
                    b = Not (b)
                    Exit For
                End If
            Next
            node.ParentNode.SetValue("Checked", IIf(b, CheckState.Indeterminate, check))
            SetCheckedParentNodes(node.ParentNode, check)
        End If
    End Sub
End Class
