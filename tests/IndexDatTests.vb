''' <summary>
''' Plants index.dat files of known size in the scratch Home and in a sibling profile folder, then
''' opens the Index.dat screen and runs its search in the constructor so that every test starts with
''' a filled list. The tests check the found list, the tick buttons, the batch that deletes at the
''' next start, and the View button. Found maps each listed path to its size column. A third file,
''' index.dat.bak, has another name and must not be listed.
''' </summary>
Public Class IndexDatTests
    Inherits Desktop

    ' The profiles folder is two levels above the Desktop: the folder that holds HOME.
    Private Shared ReadOnly Profiles As String = Path.GetDirectoryName(Home)
    Private Shared ReadOnly History As String = Path.Combine(Home, "Local Settings", "History", "History.IE5", "index.dat")
    ''' <summary>
    ''' This file lies in another profile folder next to Home and is spelled in capitals, so the
    ''' search has to match regardless of case.
    ''' </summary>
    Private Shared ReadOnly Cookies As String = Path.Combine(Profiles, "other", "Cookies", "INDEX.DAT")
    Private ReadOnly screen As frmIndexDat

    Public Sub New()
        For Each file As String In {History, Cookies, Path.Combine(Profiles, "other", "index.dat.bak")}
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            ' Byte(16383) has 16384 elements, so each file starts at 16384 bytes.
            IO.File.WriteAllBytes(file, New Byte(16383) {})
        Next
        ' The cookies file is then cut down to 100 bytes.
        IO.File.WriteAllBytes(Cookies, New Byte(99) {})
        screen = CType(Open(Main.btnIndexDat), frmIndexDat)
        screen.btnSearch.PerformClick()
    End Sub

    Private Function Found() As Dictionary(Of String, String)
        Return screen.livIndexDat.Items.Cast(Of ListViewItem)().ToDictionary(Function(item) item.Text, Function(item) item.SubItems(1).Text)
    End Function

    <Fact>
    Public Sub FindListsEveryIndexDatWithItsSize()
        ' Sizes are shown in KB: 16384 bytes shows 16, and 100 bytes, less than one KB, still
        ' shows 1.
        Assert.Equal(New Dictionary(Of String, String) From {{History, "16"}, {Cookies, "1"}}, Found())
        Assert.Equal("Scan finished, found Index.dat total 2.", Main.BIStatus.Text)
        Assert.True(screen.btnSelectAll.Enabled)
        ' Nothing is ticked yet, so Delete is off.
        Assert.False(screen.btnDelete.Enabled)
    End Sub

    <Fact>
    Public Sub SelectAllAndDeselectAllTickEveryFileAndSetTheButtons()
        screen.btnSelectAll.PerformClick()
        Assert.Equal(2, screen.livIndexDat.CheckedItems.Count)
        Assert.Equal({False, True, True}, {screen.btnSelectAll.Enabled, screen.btnUnselectAll.Enabled, screen.btnDelete.Enabled})
        screen.btnUnselectAll.PerformClick()
        Assert.Empty(screen.livIndexDat.CheckedItems)
        Assert.Equal({True, False, False}, {screen.btnSelectAll.Enabled, screen.btnUnselectAll.Enabled, screen.btnDelete.Enabled})
        ' Ticking a single row by hand turns all three buttons on.
        screen.livIndexDat.Items(0).Checked = True
        Assert.Equal({True, True, True}, {screen.btnSelectAll.Enabled, screen.btnUnselectAll.Enabled, screen.btnDelete.Enabled})
    End Sub

    <Fact>
    Public Sub DeleteHasTheCheckedFilesDeletedAtTheNextStart()
        Dim checkedFile As ListViewItem = screen.livIndexDat.Items(0)
        checkedFile.Checked = True
        Assert.Equal({"Done, the selected index.dat files will be deleted after reboot!"}, Answering(DialogResult.OK, Sub() screen.btnDelete.PerformClick()))

        ' The RunOnce value holds the batch path in quotes, which Trim removes.
        Dim command As String = CStr(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce").GetValue("DelIndexDat"))
        Dim batch As String() = IO.File.ReadAllLines(command.Trim(""""c))
        ' The batch holds just these two lines; the unchecked file gets no del line.
        Assert.Equal({"@echo off", "del /f /q /a """ & checkedFile.Text & """"}, batch)
    End Sub

    <Fact>
    Public Sub ViewOpensTheSelectedFileInNotepad()
        ' A Notepad of the test's own on PATH notes what it was asked to open.
        Dim bin As String = Path.Combine(Home, "bin")
        Dim opened As String = Path.Combine(bin, "opened")
        Directory.CreateDirectory(bin)
        IO.File.WriteAllText(Path.Combine(bin, "notepad.exe"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
        ' Waits for chmod so that the script is executable before View runs it.
        Process.Start("chmod", "+x " & Path.Combine(bin, "notepad.exe")).WaitForExit()
        ' Putting bin first on PATH makes this script the one that is found; the change lasts for
        ' the rest of the process.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))

        screen.livIndexDat.Items(1).Selected = True
        Assert.True(screen.btnView.Enabled)
        screen.btnView.PerformClick()
        Dim waited As Integer = 0
        ' The script runs in its own process, so this polls for its output every 100 ms for up to
        ' 5000 ms.
        While Not IO.File.Exists(opened) AndAlso waited < 5000
            Threading.Thread.Sleep(100)
            waited += 100
        End While
        Assert.Equal(screen.livIndexDat.Items(1).Text, IO.File.ReadAllText(opened).Trim())
    End Sub
End Class
