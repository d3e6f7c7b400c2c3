Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

''' <summary>
''' Drives the privacy cleaner screen and checks what each Clean run erases, using a tree of four
''' categories holding twenty options, all ticked when the screen opens. The constructor opens the
''' screen from the main window, then plants one trace for each option. The traces are registry keys
''' from Keys, values under Regedit and TrayNotify, files under the scratch Home, a URL cache and
''' clipboard text. TraceLeft tells from an option's text whether its trace survives, so the tests
''' can compare it with each node's Checked and Result columns after Clean. ClickOn finds a node's
''' box or text by probing hit tests, so every tick goes through the tree's own mouse handling.
''' </summary>
Public Class CleanerTests
    Inherits Desktop

    ''' <summary>
    ''' Ends with a backslash so that subkey names can be appended directly, as in Explorer &amp;
    ''' "RunMRU".
    ''' </summary>
    Private Const Explorer As String = "Software\Microsoft\Windows\CurrentVersion\Explorer\"
    Private Const Regedit As String = "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit"
    ''' <summary>
    ''' For the notifications option, the values under this key are the trace rather than the key
    ''' itself; TraceLeft counts whatever value names remain.
    ''' </summary>
    Private Const TrayNotify As String = Explorer & "TrayNotify"
    ''' <summary>
    ''' One tab-separated entry per line; MakeTraces fills it with two Visited lines and one Cookie
    ''' line.
    ''' </summary>
    Private Shared ReadOnly Cache As String = Path.Combine(Home, ".wininet", "urlcache.txt")
    ''' <summary>
    ''' These files lie under the scratch Home's .local/share and .config folders; Desktop unsets
    ''' XDG_DATA_HOME and XDG_CONFIG_HOME before any test runs.
    ''' </summary>
    Private Shared ReadOnly Trashed As String = Path.Combine(Home, ".local", "share", "Trash", "files", "old.txt")
    Private Shared ReadOnly HelpFile As String = Path.Combine(Home, ".local", "share", "Microsoft", "HelpCtr", "help.xml")
    Private Shared ReadOnly OfficeFile As String = Path.Combine(Home, ".config", "Microsoft", "Office", "Recent", "doc.lnk")

    ' The registry keys that each option erases (the other options' traces are values or files).
    Private Shared ReadOnly Keys As New Dictionary(Of String, String()) From {
        {"Delete Common Dialogs Open Save Recent History", {Explorer & "ComDlg32\OpenSaveMRU\txt"}},
        {"Delete Common Dialogs History", {Explorer & "ComDlg32\LastVisitedMRU"}},
        {"Delete Windows Explorer Registry Streams", {Explorer & "Streams\0", Explorer & "StreamMRU"}},
        {"Clear the Find File History", {"Software\Microsoft\Search Assistant\ACMru\5603"}},
        {"Clear the Recent Documents History", {Explorer & "RecentDocs"}},
        {"Clear the Start Menu Run History", {Explorer & "RunMRU"}},
        {"Clear the program list in StartMenu you use most open", {Explorer & "UserAssist\Count"}},
        {"Delete Google Find History", {"Software\Google\NavClient\1.1\History"}},
        {"Delete Windows Media Player URLs", {"Software\Microsoft\MediaPlayer\Player\RecentURLList", "Software\Microsoft\MediaPlayer\Player\RecentFileList"}},
        {"Delete WinRAR History", {"Software\WinRAR\ArcHistory", "Software\WinRAR\DialogEditHistory"}},
        {"Delete Paint History", {"Software\Microsoft\Windows\CurrentVersion\Applets\Paint\Recent File List"}},
        {"Delete Typed URLs History", {"Software\Microsoft\Internet Explorer\TypedURLs"}},
        {"Delete Map Network Drives Dialog Open Recent History", {Explorer & "Map Network Drive MRU"}}}

    ''' <summary>
    ''' The cleaner form as opened inside the main window; tree is its option tree, with categories
    ''' at the top level and options one level below.
    ''' </summary>
    Private ReadOnly screen As frmCleaner
    Private ReadOnly tree As TreeList

    ''' <summary>
    ''' Runs once per test after Desktop has shown the main window, so each test starts from a fresh
    ''' screen and a full set of traces.
    ''' </summary>
    Public Sub New()
        screen = CType(Open(Main.btnCleaner), frmCleaner)
        tree = screen.TreeList1
        MakeTraces()
    End Sub

    ''' <summary>
    ''' Writes every trace that TraceLeft checks for; the cancel test calls it again to replant them
    ''' after a complete clean.
    ''' </summary>
    Private Sub MakeTraces()
        For Each paths As String() In Keys.Values
            For Each key As String In paths
                Registry.CurrentUser.CreateSubKey(key).SetValue("a", "trace")
            Next
        Next
        ' LastKey is the trace for the Regedit option, while View is a neighbouring value that the
        ' full-clean test requires to survive.
        Registry.CurrentUser.CreateSubKey(Regedit).SetValue("LastKey", "HKCU")
        Registry.CurrentUser.CreateSubKey(Regedit).SetValue("View", 1)
        ' Both byte values together make up the notifications trace, since a single value name
        ' left counts as a trace.
        Registry.CurrentUser.CreateSubKey(TrayNotify).SetValue("IconStreams", New Byte() {1})
        Registry.CurrentUser.CreateSubKey(TrayNotify).SetValue("PastIconsStream", New Byte() {2})
        ' Creates each parent folder before writing; the Cache file written here is replaced just
        ' below.
        For Each file As String In {Trashed, HelpFile, OfficeFile, Cache}
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, "trace")
        Next
        ' Only the two Visited lines are traces; the Cookie line must stay after a clean.
        IO.File.WriteAllText(Cache, "Visited: me@http://a.example/" & vbTab & vbTab & "1" & vbTab & vbTab & vbTab & "3" & vbLf &
                                   "Visited: me@http://b.example/" & vbTab & vbTab & "2" & vbLf &
                                   "Cookie:me@a.example/" & vbTab & vbTab & "1" & vbTab & vbTab & vbTab & "3" & vbLf)
        ' Text on the clipboard is the trace for Empty Clipboard.
        Clipboard.SetText("secret")
    End Sub

    ''' <summary>
    ''' The named cases check values, files, the clipboard or cache text. Any other option is looked
    ''' up in Keys, so an option text found in neither place throws KeyNotFoundException and fails
    ''' the test.
    ''' </summary>
    Private Shared Function TraceLeft(ByVal opt As String) As Boolean
        Select Case opt
            Case "Delete last key in Registry"
                Return Registry.CurrentUser.OpenSubKey(Regedit).GetValue("LastKey") IsNot Nothing
            Case "Delete Customize Notifications History"
                Return Registry.CurrentUser.OpenSubKey(TrayNotify).GetValueNames().Length > 0
            Case "Empty Recycle Bin"
                Return IO.File.Exists(Trashed)
            Case "Empty Clipboard"
                Return Clipboard.ContainsText()
            Case "Clear Help and Support History"
                Return IO.File.Exists(HelpFile)
            Case "Delete Microsoft Office Recent History"
                Return IO.File.Exists(OfficeFile)
            Case "Delete visited URLs History in Favorites"
                ' The Cookie line has no "Visited:" in it, so only visited entries count here.
                Return IO.File.ReadAllText(Cache).Contains("Visited:")
            Case Else
                ' An option with two keys, such as the Paint-less media player entry, still counts
                ' as left while either of its keys can be opened.
                Return Array.Exists(Keys(opt), Function(key) Registry.CurrentUser.OpenSubKey(key) IsNot Nothing)
        End Select
    End Function

    ''' <summary>
    ''' Walks only two levels, collecting every category's children in category order then child
    ''' order; the cancel test takes this order as the run order.
    ''' </summary>
    Private Function Options() As List(Of TreeListNode)
        Dim all As New List(Of TreeListNode)
        For Each category As TreeListNode In tree.Nodes
            all.AddRange(category.Nodes)
        Next
        Return all
    End Function

    ''' <summary>
    ''' Matches on the Options column text among the top-level nodes only.
    ''' </summary>
    Private Function Category(ByVal text As String) As TreeListNode
        Return tree.Nodes.Find(Function(node) CStr(node.GetValue("Options")) = text)
    End Function

    ' Clicks the node's row: on its box, or on its text.
    Private Sub ClickOn(ByVal node As TreeListNode, ByVal where As HitInfoType)
        ' Scans points row by row, x from 0 to 100 and y from 0 to 1000, and clicks the first
        ' point whose hit names this node and the wanted area. A box or text lying outside that
        ' grid is never found, and the sub throws.
        For y As Integer = 0 To 1000
            For x As Integer = 0 To 100
                Dim hit As TreeListHitInfo = tree.CalcHitInfo(New Point(x, y))
                If hit.Node Is node AndAlso hit.HitInfoType = where Then
                    ' Calls the tree's own OnMouseDown, so the click is handled as if the mouse
                    ' had pressed there.
                    MouseDownOn(tree, New Point(x, y))
                    Return
                End If
            Next
        Next
        Throw New InvalidOperationException("no such place on the tree")
    End Sub

    ''' <summary>
    ''' Presses Clean and answers Yes to every message box, returning their texts in the order they
    ''' appeared.
    ''' </summary>
    Private Function Clean() As List(Of String)
        Return Answering(DialogResult.Yes, Sub() screen.btnClean.PerformClick())
    End Function

    <Fact>
    Public Sub ABoxClickTicksOrUnticksItAndAllBelowIt()
        ' Four categories with twenty options under them, every one ticked at the start.
        Assert.Equal(4, tree.Nodes.Count)
        Assert.Equal(20, Options().Count)
        Assert.True(Options().TrueForAll(Function(node) CInt(node.GetValue("Checked")) = CheckState.Checked))

        Dim windows As TreeListNode = Category("Windows History")
        ' StateImage is the node's box: unticking one child leaves its category Indeterminate
        ' while the others stay ticked, and ticking it again restores Checked.
        ClickOn(windows.Nodes(0), HitInfoType.StateImage)
        Assert.Equal(CheckState.Unchecked, CType(windows.Nodes(0).GetValue("Checked"), CheckState))
        Assert.Equal(CheckState.Indeterminate, CType(windows.GetValue("Checked"), CheckState))
        ClickOn(windows.Nodes(0), HitInfoType.StateImage)
        Assert.Equal(CheckState.Checked, CType(windows.GetValue("Checked"), CheckState))

        Dim startMenu As TreeListNode = Category("Start Menu History")
        ' A click on the text rather than the box leaves the tick as it was.
        ClickOn(startMenu.Nodes(1), HitInfoType.Cell)
        Assert.Equal(CheckState.Checked, CType(startMenu.Nodes(1).GetValue("Checked"), CheckState))
        ' A click on the category's box cascades to all its children: the first click unticks them
        ' all, the second ticks them all again.
        ClickOn(startMenu, HitInfoType.StateImage)
        Assert.True(startMenu.Nodes.TrueForAll(Function(node) CInt(node.GetValue("Checked")) = CheckState.Unchecked))
        ClickOn(startMenu, HitInfoType.StateImage)
        Assert.True(startMenu.Nodes.TrueForAll(Function(node) CInt(node.GetValue("Checked")) = CheckState.Checked))
    End Sub

    <Fact>
    Public Sub CleanErasesTheTraceOfEveryTickedOption()
        ' Every trace exists before Clean, so any trace missing afterwards was removed by the run.
        Assert.True(Options().TrueForAll(Function(node) TraceLeft(CStr(node.GetValue("Options")))))
        ' A full run shows exactly one message box, the confirmation.
        Assert.Equal({"Are you sure to remove checked entries?"}, Clean())

        For Each node As TreeListNode In Options()
            Assert.False(TraceLeft(CStr(node.GetValue("Options"))), CStr(node.GetValue("Options")))
            Assert.Equal("Done", node.GetValue("Result"))
        Next
        Assert.Equal("Cleaning privacy completed!", Main.BIStatus.Text)
        ' Nothing beside the traces goes.
        Assert.Equal(1, Registry.CurrentUser.OpenSubKey(Regedit).GetValue("View"))
        ' The kept cookie line comes back with only its first five tab fields: the six fields of
        ' the cookie text, user with the URL then an empty field, 1, two empty fields and 3, end
        ' as the cookie text, an empty field, 1 and two empty fields.
        Assert.Equal("Cookie:me@a.example/" & vbTab & vbTab & "1" & vbTab & vbTab, IO.File.ReadAllText(Cache).Trim(ControlChars.Lf))
    End Sub

    <Fact>
    Public Sub OnlyTheTickedOptionsAreCleaned()
        ' Unticks the whole Software History category and the third Windows History option; every
        ' other option stays ticked.
        ClickOn(Category("Software History"), HitInfoType.StateImage)
        ClickOn(Category("Windows History").Nodes(2), HitInfoType.StateImage)
        Clean()

        For Each node As TreeListNode In Options()
            ' The tick is read after Clean, so the comparison also requires Clean to leave the
            ' ticks unchanged.
            Dim ticked As Boolean = CInt(node.GetValue("Checked")) = CheckState.Checked
            Assert.Equal(Not ticked, TraceLeft(CStr(node.GetValue("Options"))))
            ' An option that was skipped keeps an empty Result.
            Assert.Equal(If(ticked, "Done", ""), node.GetValue("Result"))
        Next
    End Sub

    <Fact>
    Public Sub WithNothingTickedCleanShowsTheErrorAndErasesNothing()
        ' All categories start fully ticked, so one box click each unticks all twenty options.
        For Each category As TreeListNode In tree.Nodes
            ClickOn(category, HitInfoType.StateImage)
        Next
        ' With nothing ticked, only the error box appears and no confirmation is asked.
        Assert.Equal({"Please check a entry at least!"}, Clean())
        Assert.True(Options().TrueForAll(Function(node) TraceLeft(CStr(node.GetValue("Options")))))
    End Sub

    <Fact>
    Public Sub CancelStopsTheRunAndTheProgressCountsEachRunFromNothing()
        ' A complete first run followed by fresh traces lets the second run show whether its
        ' progress restarts from zero or carries on from twenty.
        Clean()
        MakeTraces()
        Dim progress As ProgressBar = Nothing
        Dim shown As Point
        ' Fires on every status change but acts only when the status names the Find File History
        ' option, seventh in run order.
        AddHandler Main.BIStatus.TextChanged,
            Sub()
                If Main.BIStatus.Text <> "Clear the Find File History" Then Return
                ' Single throws unless exactly one progress dialog is open and it holds exactly
                ' one bar and one button.
                Dim dialog As PCL.ProgressDialog = Application.OpenForms.OfType(Of PCL.ProgressDialog)().Single()
                progress = dialog.Controls.OfType(Of ProgressBar)().Single()
                shown = New Point(progress.Value, progress.Maximum)
                ' Pressing the dialog's only button is the cancel.
                dialog.Controls.OfType(Of Button)().Single().PerformClick()
            End Sub
        Clean()

        ' The bar was last set as the seventh option of twenty began: six done.
        Assert.Equal(New Point(6, 20), shown)
        Assert.Equal("Cleaning Privacy cancelled!", Main.BIStatus.Text)
        Dim all As List(Of TreeListNode) = Options()
        ' Cancelling during index 6 still lets that option finish: indices 0 through 6, seven
        ' options, are cleaned, and indices 7 through 19 keep their traces.
        For i As Integer = 0 To all.Count - 1
            Assert.Equal(i >= 7, TraceLeft(CStr(all(i).GetValue("Options"))))
        Next
    End Sub
End Class
