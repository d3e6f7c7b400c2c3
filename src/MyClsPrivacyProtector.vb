Imports System.Runtime.InteropServices

''' <summary>
''' One method for each Clean Privacy option: each erases its own trace and nothing more. A key,
''' value or folder that is not there is no error.
''' </summary>
Public Class MyClsPrivacyProtector
    Private Const Explorer As String = "Software\Microsoft\Windows\CurrentVersion\Explorer"
    ' SHERB_NOCONFIRMATION, SHERB_NOPROGRESSUI and SHERB_NOSOUND together.
    Private Const SHERB_QUIET As Integer = &H7
    ''' <summary>
    ''' The Win32 error that FindNextUrlCacheEntry leaves when the buffer is smaller than the next
    ''' entry. delFavHistory then grows the buffer to the size the call reported and asks for that
    ''' entry again.
    ''' </summary>
    Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122

    ''' <summary>
    ''' When pszRootPath is Nothing, as CleanRecyle passes it, the shell empties the Recycle Bin of
    ''' every drive. The HRESULT it returns is not looked at.
    ''' </summary>
    <DllImport("shell32.dll")> _
    Private Shared Function SHEmptyRecycleBin(ByVal hwnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As Integer) As Integer
    End Function

    Public Sub OpenSaveMRU()
        ' DeleteKey drops the whole key with all its subkeys and values under HKEY_CURRENT_USER,
        ' not just the list entries.
        DeleteKey(Explorer & "\ComDlg32\OpenSaveMRU")
    End Sub

    Public Sub delCommonDialogs()
        DeleteKey(Explorer & "\ComDlg32\LastVisitedMRU")
    End Sub

    Public Sub RemoveLastKey()
        ' Only the LastKey value goes; the Regedit key and its other values stay.
        DeleteValues("Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey")
    End Sub

    Public Sub DelTrayNotify()
        ' Only these two values are removed; the TrayNotify key and any other values in it are
        ' kept.
        DeleteValues(Explorer & "\TrayNotify", "IconStreams", "PastIconsStream")
    End Sub

    Public Sub delExplorerRegistryStreams()
        DeleteKey(Explorer & "\Streams")
        DeleteKey(Explorer & "\StreamMRU")
    End Sub

    Public Sub CleanRecyle()
        SHEmptyRecycleBin(IntPtr.Zero, Nothing, SHERB_QUIET)
    End Sub

    Public Sub ClearClipboard()
        ' Clipboard.Clear needs the calling thread to be STA, as a WinForms UI thread is.
        Clipboard.Clear()
    End Sub

    Public Sub Search()
        DeleteKey("Software\Microsoft\Search Assistant\ACMru")
    End Sub

    Public Sub RecentDoc()
        DeleteKey(Explorer & "\RecentDocs")
        ' Only files lying directly in the Recent folder are removed; subfolders and their
        ' contents stay.
        DeleteFiles(Environment.GetFolderPath(Environment.SpecialFolder.Recent))
    End Sub

    Public Sub RunMRU()
        DeleteKey(Explorer & "\RunMRU")
    End Sub

    Public Sub delSMOftenUseLNK()
        DeleteKey(Explorer & "\UserAssist")
    End Sub

    Public Sub delHelpSupport()
        DeleteFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft", "HelpCtr")
    End Sub

    Public Sub ClearGoogle()
        DeleteKey("Software\Google\NavClient\1.1\History")
    End Sub

    Public Sub MediaPlayer()
        DeleteKey("Software\Microsoft\MediaPlayer\Player\RecentURLList")
        DeleteKey("Software\Microsoft\MediaPlayer\Player\RecentFileList")
    End Sub

    Public Sub WinRAR()
        DeleteKey("Software\WinRAR\ArcHistory")
        DeleteKey("Software\WinRAR\DialogEditHistory")
    End Sub

    Public Sub Paint()
        DeleteKey("Software\Microsoft\Windows\CurrentVersion\Applets\Paint\Recent File List")
    End Sub

    Public Sub ClearOffice()
        DeleteFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Office", "Recent")
    End Sub

    Public Sub TypeURLs()
        DeleteKey("Software\Microsoft\Internet Explorer\TypedURLs")
    End Sub

    Public Sub MapNetworkDrive()
        DeleteKey(Explorer & "\Map Network Drive MRU")
    End Sub

    ''' <summary>
    ''' Takes the URL cache out of its cache groups, then deletes every "Visited:" entry.
    ''' </summary>
    Public Sub delFavHistory()
        Dim groupId As Int64
        ' A zero handle means there is no cache group, and the group loop is skipped. Otherwise
        ' groupId already holds the first group, so the Do runs before FindNext is asked for
        ' another.
        Dim hGroup As IntPtr = DeleteHistoryAPI.FindFirstUrlCacheGroup(0, 0, IntPtr.Zero, 0, groupId, IntPtr.Zero)
        If Not hGroup.Equals(IntPtr.Zero) Then
            Do
                DeleteHistoryAPI.DeleteUrlCacheGroup(groupId, 0, IntPtr.Zero)
            Loop While DeleteHistoryAPI.FindNextUrlCacheGroup(hGroup, groupId, IntPtr.Zero)
            ' The group search handle is closed only when one was opened.
            DeleteHistoryAPI.FindCloseUrlCache(hGroup)
        End If

        ' The first call only asks for the size of the first entry.
        Dim capacity As Integer = 0
        ' With no buffer, the call only writes the size the first entry needs into capacity. If
        ' capacity is still 0 there is nothing to read, and the method returns before any memory
        ' is allocated.
        DeleteHistoryAPI.FindFirstUrlCacheEntry("visited:", IntPtr.Zero, capacity)
        If capacity = 0 Then Return
        Dim buffer As IntPtr = Marshal.AllocHGlobal(capacity)
        Dim size As Integer = capacity
        Dim hEntry As IntPtr = DeleteHistoryAPI.FindFirstUrlCacheEntry("visited:", buffer, size)
        Dim found As Boolean = Not hEntry.Equals(IntPtr.Zero)
        Do While found
            ' lpszSourceUrlName points into the same buffer, so the entry must be deleted before
            ' the next Find call overwrites that memory.
            Dim entry As DeleteHistoryAPI.INTERNET_CACHE_ENTRY_INFOA = CType(Marshal.PtrToStructure(buffer, GetType(DeleteHistoryAPI.INTERNET_CACHE_ENTRY_INFOA)), DeleteHistoryAPI.INTERNET_CACHE_ENTRY_INFOA)
            DeleteHistoryAPI.DeleteUrlCacheEntry(entry.lpszSourceUrlName)
            ' FindNext writes back into size the bytes it used or needs, so size is reset to the
            ' full buffer before each call.
            size = capacity
            found = DeleteHistoryAPI.FindNextUrlCacheEntry(hEntry, buffer, size)
            ' Any other failure, such as no entries being left, leaves found False and ends the
            ' loop.
            If Not found AndAlso Marshal.GetLastWin32Error() = ERROR_INSUFFICIENT_BUFFER Then
                ' size now holds what the next entry needs.
                capacity = size
                ' ReAllocHGlobal may move the block, so buffer takes the returned pointer. For
                ' example, with a 600-byte buffer and a next entry of 900 bytes, size comes back
                ' as 900, the buffer grows to 900, and the same entry is read again.
                buffer = Marshal.ReAllocHGlobal(buffer, New IntPtr(capacity))
                found = DeleteHistoryAPI.FindNextUrlCacheEntry(hEntry, buffer, size)
            End If
        Loop
        ' Frees the latest block, which is the one after any reallocation.
        Marshal.FreeHGlobal(buffer)
        DeleteHistoryAPI.FindCloseUrlCache(hEntry)
    End Sub

    Private Sub DeleteKey(ByVal subKey As String)
        ' With False as the second argument, a missing key throws no exception.
        Registry.CurrentUser.DeleteSubKeyTree(subKey, False)
    End Sub

    Private Sub DeleteValues(ByVal subKey As String, ByVal ParamArray names As String())
        ' The key is opened writable; it is Nothing when missing, and the method then does
        ' nothing.
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(subKey, True)
            If key Is Nothing Then Return
            For Each name As String In names
                ' With False as the second argument, a missing value throws no exception.
                key.DeleteValue(name, False)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Deletes the files in the folder below special, a folder from GetFolderPath; where that is
    ''' empty, no file is touched.
    ''' </summary>
    Private Sub DeleteFiles(ByVal special As String, ByVal ParamArray below As String())
        If special = "" Then Return
        ' The folder names are joined in order, e.g. ApplicationData plus {"Microsoft", "Office",
        ' "Recent"} gives ApplicationData\Microsoft\Office\Recent. RecentDoc passes none, so
        ' folder is the special folder itself.
        Dim folder As String = IO.Path.Combine(special, IO.Path.Combine(below))
        If Not IO.Directory.Exists(folder) Then Return
        ' Only the files at the top of the folder are deleted. An exception from File.Delete stops
        ' the loop and reaches the caller.
        For Each file As String In IO.Directory.GetFiles(folder)
            IO.File.Delete(file)
        Next
    End Sub
End Class
