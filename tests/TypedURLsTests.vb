''' <summary>
''' Seeds the TypedURLs registry key with three named values, replacing whatever it held, then opens
''' the Typed URLs screen and checks its list, ticks, buttons and deletion. Listed reads the list as
''' name=URL pairs and Stored reads the sorted value names left in the key, so each test can compare
''' the screen with the registry.
''' </summary>
Public Class TypedURLsTests
    Inherits Desktop

    Private Const TypedURLs As String = "Software\Microsoft\Internet Explorer\TypedURLs"
    Private ReadOnly screen As frmTypedURLs

    Public Sub New()
        ' Passing False means no exception is thrown when the key does not exist yet.
        Registry.CurrentUser.DeleteSubKeyTree(TypedURLs, False)
        ' The seed values are written before the screen opens, so the list loads all three.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(TypedURLs)
            key.SetValue("url1", "http://a.example/")
            key.SetValue("url2", "http://b.example/")
            key.SetValue("url3", "http://c.example/")
        End Using
        screen = CType(Open(Main.btnTypedURLs), frmTypedURLs)
    End Sub

    Private Function Listed() As String()
        Return screen.livTypedURLs.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text & "=" & item.SubItems(1).Text).ToArray()
    End Function

    Private Shared Function Stored() As String()
        Return Registry.CurrentUser.OpenSubKey(TypedURLs).GetValueNames().OrderBy(Function(name) name).ToArray()
    End Function

    <Fact>
    Public Sub ListsEveryTypedURLTicked()
        ' Sorted before comparing, so the list's own order does not matter.
        Assert.Equal({"url1=http://a.example/", "url2=http://b.example/", "url3=http://c.example/"}, Listed().OrderBy(Function(text) text).ToArray())
        Assert.Equal(3, screen.livTypedURLs.CheckedItems.Count)
        Assert.True(screen.btnDelete.Enabled)
    End Sub

    <Fact>
    Public Sub DeleteAfterYesRemovesTheTickedURLs()
        ' Leaves url1 and url3 ticked.
        screen.livTypedURLs.FindItemWithText("url2").Checked = False
        Assert.Equal({"Are you sure to delete the checked entries?"}, Answering(DialogResult.Yes, Sub() screen.btnDelete.PerformClick()))
        Assert.Equal({"url2=http://b.example/"}, Listed())
        ' Only the unticked url2 remains, both in the key and in the list.
        Assert.Equal({"url2"}, Stored())
        Assert.Equal("Typed URLs deleted.", Main.BIStatus.Text)
    End Sub

    <Fact>
    Public Sub DeleteAfterNoRemovesNothing()
        ' Answering No leaves the list and the key unchanged.
        Answering(DialogResult.No, Sub() screen.btnDelete.PerformClick())
        Assert.Equal(3, Listed().Length)
        Assert.Equal({"url1", "url2", "url3"}, Stored())
    End Sub

    <Fact>
    Public Sub DeselectAllAndSelectAllUntickAndTickEveryURL()
        screen.btnUnselectAll.PerformClick()
        Assert.Empty(screen.livTypedURLs.CheckedItems)
        ' With nothing ticked, only Select All stays enabled.
        Assert.Equal({True, False, False}, {screen.btnSelectAll.Enabled, screen.btnUnselectAll.Enabled, screen.btnDelete.Enabled})
        screen.btnSelectAll.PerformClick()
        Assert.Equal(3, screen.livTypedURLs.CheckedItems.Count)
        Assert.Equal({False, True, True}, {screen.btnSelectAll.Enabled, screen.btnUnselectAll.Enabled, screen.btnDelete.Enabled})
    End Sub
End Class
