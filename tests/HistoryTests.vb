''' <summary>
''' Writes a URL cache of tab-separated lines, plus a cookie file and a cached image, into the
''' scratch Home, then opens the history screen and checks its three tabs, its deletions and its
''' column sorting. Each line holds an entry, a local file, a hit count, a last visit in UTC and an
''' expiry, with a sixth field on one line. Visited lines go to the history list, the Cookie line to
''' the cookie list and the plain URL line to the temporary files list. Column reads one column of a
''' list, and ClickHeader clicks a header through the ListView's own handler.
''' </summary>
Public Class HistoryTests
    Inherits Desktop

    Private Shared ReadOnly Cache As String = Path.Combine(Home, ".wininet", "urlcache.txt")
    Private Shared ReadOnly CookieFile As String = Path.Combine(Home, "cache", "cookie.txt")
    Private Shared ReadOnly TempFile As String = Path.Combine(Home, "cache", "logo.gif")
    Private ReadOnly screen As frmHistory

    Public Sub New()
        Directory.CreateDirectory(Path.GetDirectoryName(Cache))
        Directory.CreateDirectory(Path.GetDirectoryName(CookieFile))
        IO.File.WriteAllText(CookieFile, "id=1")
        IO.File.WriteAllText(TempFile, "GIF")
        ' The second Visited line has no @ between user and URL, and the fourth carries a sixth
        ' field.
        IO.File.WriteAllLines(Cache, {
            String.Join(vbTab, "Visited: me@http://a.example/page", "", "5", "2026-12-01 10:00:00", ""),
            String.Join(vbTab, "Visited: no-at-sign", "", "1", "2026-12-02 10:00:00", ""),
            String.Join(vbTab, "Visited: me@http://b.example/", "", "40", "2027-02-01 10:00:00", ""),
            String.Join(vbTab, "Visited: me@http://c.example/", "", "12", "2026-11-30 10:00:00", "", "7"),
            String.Join(vbTab, "Cookie:me@a.example/", CookieFile, "3", "2026-12-03 10:00:00", "2027-06-01 12:00:00"),
            String.Join(vbTab, "http://a.example/logo.gif", TempFile, "2", "2026-12-04 10:00:00", "")})
        ' The cache is written first, so the screen reads it as it opens.
        screen = CType(Open(Main.btnHistory), frmHistory)
    End Sub

    ''' <summary>
    ''' Reads the text of one subitem from each row, in the list's current order.
    ''' </summary>
    Private Shared Function Column(ByVal list As ListView, ByVal index As Integer) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(index).Text).ToArray()
    End Function

    ''' <summary>
    ''' Calls OnColumnClick directly, so the list's ColumnClick handlers run as they would for a
    ''' real header click.
    ''' </summary>
    Private Shared Sub ClickHeader(ByVal list As ListView, ByVal index As Integer)
        GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, New Object() {New ColumnClickEventArgs(index)})
    End Sub

    <Fact>
    Public Sub EachTabListsItsKindOfEntry()
        ' Only the text after the @ is shown, in file order, and the line without an @ is not
        ' listed.
        Assert.Equal({"http://a.example/page", "http://b.example/", "http://c.example/"}, Column(screen.livHistory, 0))
        ' Column 2 shows the hit count field.
        Assert.Equal({"5", "40", "12"}, Column(screen.livHistory, 2))
        ' The cache keeps UTC; the list shows local time.
        Assert.Equal(New Date(2026, 12, 1, 10, 0, 0, DateTimeKind.Utc).ToLocalTime(), Date.Parse(screen.livHistory.Items(0).SubItems(1).Text))
        Assert.Equal("Visited URLs Total: 3", Main.BIStatus.Text)

        ' Choosing tab 1 shows the cookie panel and hides the history panel, as the two asserts
        ' below require.
        screen.TabControl1.SelectedTabIndex = 1
        Dim cookie As ListViewItem = screen.livCookie.Items.Cast(Of ListViewItem)().Single()
        Assert.Equal({"me@a.example/", "3", CookieFile}, {cookie.Text, cookie.SubItems(3).Text, cookie.SubItems(4).Text})
        ' The expiry is at noon UTC, so any time zone within twelve hours of UTC shows the same
        ' day; only the date part is compared.
        Assert.Equal(#6/1/2027#, Date.Parse(cookie.SubItems(2).Text).Date)
        Assert.True(screen.TabControlPanel4.Visible)
        Assert.False(screen.TabControlPanel1.Visible)

        screen.TabControl1.SelectedTabIndex = 2
        Assert.Equal({"http://a.example/logo.gif"}, Column(screen.livTemp, 0))
        Assert.Equal("Temporary Cache files Total: 1", Main.BIStatus.Text)
    End Sub

    <Fact>
    Public Sub DeleteSeletedRemovesTheSelectedEntriesFromListAndCache()
        ' Selecting the second row enables Delete Selected.
        screen.livHistory.Items(1).Selected = True
        Assert.True(screen.btnDeleteSelected.Enabled)
        Answering(DialogResult.Yes, Sub() screen.btnDeleteSelected.PerformClick())

        ' The other rows keep their order, and the cache loses only the matching line.
        Assert.Equal({"http://a.example/page", "http://c.example/"}, Column(screen.livHistory, 0))
        Dim left As String = IO.File.ReadAllText(Cache)
        Assert.DoesNotContain("b.example", left)
        Assert.Contains("Visited: me@http://c.example/", left)
        ' With nothing selected any more, the button is disabled again.
        Assert.False(screen.btnDeleteSelected.Enabled)
    End Sub

    <Fact>
    Public Sub DeleteAllRemovesEveryEntryOfTheTab()
        Answering(DialogResult.Yes, Sub() screen.btnDeleteAll.PerformClick())

        Assert.Empty(screen.livHistory.Items)
        Assert.False(screen.btnDeleteAll.Enabled)
        Dim left As String = IO.File.ReadAllText(Cache)
        Assert.DoesNotContain("a.example/page", left)
        Assert.DoesNotContain("b.example", left)
        Assert.DoesNotContain("c.example", left)
        ' Six lines minus the three listed Visited lines leaves three: the line without an @, the
        ' Cookie line and the temporary file line.
        Assert.Equal(3, IO.File.ReadAllLines(Cache).Length)
    End Sub

    <Fact>
    Public Sub AHeaderClickSortsByItsColumnAndASecondReverses()
        ' Hit counts sort as numbers, giving 5, 12, 40 rather than the text order 12, 40, 5, and a
        ' second click reverses them.
        ClickHeader(screen.livHistory, 2)
        Assert.Equal({"5", "12", "40"}, Column(screen.livHistory, 2))
        ClickHeader(screen.livHistory, 2)
        Assert.Equal({"40", "12", "5"}, Column(screen.livHistory, 2))
        ' Sorting by last visit puts the earliest first, so c comes before a and a before b;
        ' header 0 then sorts by URL text.
        ClickHeader(screen.livHistory, 1)
        Assert.Equal({"http://c.example/", "http://a.example/page", "http://b.example/"}, Column(screen.livHistory, 0))
        ClickHeader(screen.livHistory, 0)
        Assert.Equal({"http://a.example/page", "http://b.example/", "http://c.example/"}, Column(screen.livHistory, 0))
    End Sub
End Class
