' Reads the WinINet URL cache and fills a ListView with one kind of entry: visited history,
' cookies, or other cached files. GetIEURLCache asks for the first entry's buffer size, allocates
' unmanaged memory, then walks entries with FindNextUrlCacheEntry. It grows the buffer whenever an
' entry needs more room. Each entry's struct is read from that buffer, filtered by URL prefix, and
' given times through FileTimeToDate. The buffer and the find handle are released at the end.
Imports System.Runtime.InteropServices
Module GetIEHistory
    ''' <summary>
    ''' Declared with a String argument, which a Declare without a charset marshals as ANSI to match
    ''' the "A" entry point, unlike the IntPtr form in DeleteHistoryAPI.
    ''' </summary>
    Declare Function DeleteUrlCacheEntry Lib "wininet" Alias "DeleteUrlCacheEntryA" (ByVal lpszUrlName As String) As Boolean
#Region "获取IE缓存"
    ''' <summary>
    ''' 获取IE Url缓存
    ''' </summary>
    ''' <param name="ListViewName">显示缓存的ListView的名称</param>
    Public Sub GetIEURLCache(ByVal ListViewName As ListView, _
        ByVal VisitedURL As Boolean, _
        ByVal Cookie As Boolean, _
        ByVal TempFiles As Boolean)
        Dim lpGroupId As Int64 = 0
        Dim dwFlags As Int32 = 0
        Dim dwFilter As Int32 = 0
        Dim dwSearchCondition As Integer = 0
        Dim ret As Integer = 0
        Dim bufferInt = 0
        Dim thisListViewItem As ListViewItem
        Dim hentry As IntPtr = IntPtr.Zero
        Dim buffer As IntPtr = IntPtr.Zero
        Dim hcache As IntPtr = IntPtr.Zero
        hcache = DeleteHistoryAPI.FindFirstUrlCacheGroup(dwFlags, dwFilter, IntPtr.Zero, _
        dwSearchCondition, lpGroupId, IntPtr.Zero)
        If ((Not hcache.Equals(IntPtr.Zero) And (Marshal.GetLastWin32Error() = 259))) Then
            Return
        End If
        DeleteHistoryAPI.FindCloseUrlCache(hcache)
        'first step - get the length of the buffer for entry info
        hentry = DeleteHistoryAPI.FindFirstUrlCacheEntry(1, IntPtr.Zero, ret)
        If ((hentry.Equals(IntPtr.Zero) _
            And (Marshal.GetLastWin32Error() = 259))) Then
            ' Both early returns come before BeginUpdate, so the ListView is never left in update
            ' mode.
            Return
        End If
        'second step, grab the first entry and it's data
        bufferInt = ret
        buffer = Marshal.AllocHGlobal(bufferInt)
        hentry = DeleteHistoryAPI.FindFirstUrlCacheEntry(1, buffer, ret)
        Dim item(4) As String
        '显示设置
        ListViewName.Items.Clear()
        ' Lets the cleared list repaint before the enumeration, which may be long.
        System.Windows.Forms.Application.DoEvents()
        ListViewName.BeginUpdate()
        Dim mCacheEntry As DeleteHistoryAPI.INTERNET_CACHE_ENTRY_INFOA
        Dim mFileUrl As String
        Dim bContinue As Boolean = False
        Do
            mCacheEntry = CType(Marshal.PtrToStructure(buffer, GetType(DeleteHistoryAPI.INTERNET_CACHE_ENTRY_INFOA)), DeleteHistoryAPI.INTERNET_CACHE_ENTRY_INFOA)
            ' The find call overwrites ret, so it is reset to the real buffer size before each
            ' FindNext.
            ret = bufferInt
            If Not IntPtr.Zero.Equals(mCacheEntry.lpszSourceUrlName) Then
                Try
                    mFileUrl = Marshal.PtrToStringAnsi(mCacheEntry.lpszSourceUrlName)
                    If VisitedURL Then
                        ' History URLs carry a prefix before '@'; index 1 keeps the text after the
                        ' first '@'. With no '@' the index throws, and the empty Catch skips that
                        ' entry.
                        If mFileUrl.StartsWith("Visited:") Then
                            item(0) = mFileUrl.Split(New Char() {"@"c})(1)
                            item(1) = FileTimeToDate(mCacheEntry.LastAccessTime)
                            item(2) = mCacheEntry.dwHitRate
                            thisListViewItem = New ListViewItem(item)
                            thisListViewItem.Tag = mFileUrl
                            ListViewName.Items.Add(thisListViewItem)
                        End If
                    ElseIf Cookie Then
                        If mFileUrl.StartsWith("Cookie:") Then
                            ' Drops the 7 characters of "Cookie:".
                            item(0) = mFileUrl.Remove(0, 7)
                            item(1) = FileTimeToDate(mCacheEntry.LastAccessTime)
                            item(2) = FileTimeToDate(mCacheEntry.ExpireTime)
                            item(3) = mCacheEntry.dwHitRate
                            item(4) = Marshal.PtrToStringAnsi(mCacheEntry.lpszLocalFileName)

                            thisListViewItem = New ListViewItem(item)
                            thisListViewItem.Tag = mFileUrl
                            ListViewName.Items.Add(thisListViewItem)
                        End If

                    Else

                        If TempFiles Then
                            If Not mFileUrl.StartsWith("Visited:") Then
                                If Not mFileUrl.StartsWith("Cookie:") Then
                                    item(0) = mFileUrl
                                    item(1) = FileTimeToDate(mCacheEntry.LastAccessTime)
                                    item(2) = mCacheEntry.dwHitRate
                                    thisListViewItem = New ListViewItem(item)
                                    thisListViewItem.Tag = mFileUrl
                                    ListViewName.Items.Add(thisListViewItem)
                                End If

                            End If
                        End If

                    End If
                Catch
                End Try

            End If
            ' A failure with 259 (ERROR_NO_MORE_ITEMS) ends the walk.
            bContinue = DeleteHistoryAPI.FindNextUrlCacheEntry(hentry, buffer, ret)
            If Not bContinue Then
                If (Marshal.GetLastWin32Error() = 259) Then
                    Exit Do
                End If
            End If
            ' On another failure where ret grew past the buffer, the entry did not fit: the buffer
            ' is enlarged and the same entry is fetched again.
            If Not (bContinue) And (ret > bufferInt) Then
                bufferInt = ret
                buffer = Marshal.ReAllocHGlobal(buffer, New IntPtr(bufferInt))
                bContinue = DeleteHistoryAPI.FindNextUrlCacheEntry(hentry, buffer, ret)
            End If
        Loop
        '释放内存
        Marshal.FreeHGlobal(buffer)
        DeleteHistoryAPI.FindCloseUrlCache(hentry)
        ListViewName.EndUpdate()
    End Sub

    Private Function FileTimeToDate(ByVal ft As System.Runtime.InteropServices.ComTypes.FILETIME) As Date
        Dim dLow As Double, dHigh As Double, d As Double, nHours As Double, nDate As Date
        ' FILETIME halves are signed Int32, so a negative value has its top bit set. It is rebuilt
        ' as unsigned, for example -1 becomes 2^31 + &H7FFFFFFF = 4294967295.
        If ft.dwLowDateTime < 0 Then
            dLow = 2 ^ 31 + (ft.dwLowDateTime And Not &H80000000)
        Else
            dLow = ft.dwLowDateTime
        End If
        If ft.dwHighDateTime < 0 Then
            dHigh = 2 ^ 31 + (ft.dwHighDateTime And Not &H80000000)
        Else
            dHigh = ft.dwHighDateTime
        End If

        ' Joins the halves into 100-nanosecond ticks since 1601 UTC, then divides by 10^7 to get
        ' seconds.
        d = dLow + 2 ^ 32 * dHigh
        d = d / 10 ^ 7
        ' CLng rounds, so the leftover seconds can be negative. For example, d = 5400 gives 1.5
        ' hours, which rounds to 2, leaving d = -1800. DateAdd still lands on the right time.
        nHours = CLng(d / 3600) ' 取接口小时数
        d = d - (nHours * 3600) ' 时间转为秒
        nDate = DateAdd("h", nHours, "1/1/1601 0:00:00 AM") ' 定位小时*秒
        FileTimeToDate = DateAdd("s", d, nDate).ToLocalTime() ' 定位秒, UTC to local time
    End Function
#End Region
End Module
