Imports System.Runtime.InteropServices

Public Class DeleteHistoryAPI
#Region "API Call"
    ''' <summary>
    ''' The offsets assume 4-byte pointers, so this layout only lines up in a 32-bit process. The
    ''' fields fill exactly 80 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit, Size:=80)> _
    Public Structure INTERNET_CACHE_ENTRY_INFOA
        <FieldOffset(0)> Public dwStructSize As Int32 ' version, to be safe
        <FieldOffset(4)> Public lpszSourceUrlName As IntPtr ' pointer to URL name string
        <FieldOffset(8)> Public lpszLocalFileName As IntPtr ' pointer to local file name string
        <FieldOffset(12)> Public CacheEntryType As Int32 ' TYPE OF ENTRY
        <FieldOffset(16)> Public dwUseCount As Int32 ' current users of this file
        <FieldOffset(20)> Public dwHitRate As Int32 ' num of times hit by Find*() APIs
        ''' <summary>
        ''' The size is split into two 32-bit halves. The full size is dwSizeHigh * 2^32 +
        ''' dwSizeLow.
        ''' </summary>
        <FieldOffset(24)> Public dwSizeLow As Int32 ' file size low
        <FieldOffset(28)> Public dwSizeHigh As Int32 ' file size high
        ''' <summary>
        ''' Each FILETIME takes 8 bytes and counts 100-nanosecond ticks since 1601. The next three
        ''' times follow back to back, so their offsets step by 8.
        ''' </summary>
        <FieldOffset(32)> Public LastModifiedTime As System.Runtime.InteropServices.ComTypes.FILETIME ' last modified time of file on internet
        <FieldOffset(40)> Public ExpireTime As System.Runtime.InteropServices.ComTypes.FILETIME ' when file will no longer be fresh
        <FieldOffset(48)> Public LastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME ' last time the file was referenced
        <FieldOffset(56)> Public LastSyncTime As System.Runtime.InteropServices.ComTypes.FILETIME ' last check for updated file
        <FieldOffset(64)> Public lpHeaderInfo As IntPtr ' HTTP request/response info
        <FieldOffset(68)> Public dwHeaderInfoSize As Int32 '// sizeof above

        <FieldOffset(72)> Public lpszFileExtension As IntPtr
        <FieldOffset(76)> Public dwReserved As Int32 ' <-- [MSDN] This field must be set to zero. Setting it to nonzero can cause failures in Find_Next_Url_Cache_Entry_A
        ''' <summary>
        ''' This shares offset 76 with dwReserved, so they are one field read two ways. Writing
        ''' either one changes the other.
        ''' </summary>
        <FieldOffset(76)> Public dwExemptDelta As Int32
    End Structure

    ''' <summary>
    ''' 枚举所有的历史记录
    ''' </summary>
    ''' <param name="dwFlags">0</param>
    ''' <param name="dwFilter">0</param>
    ''' <param name="lpReserved">0</param>
    <DllImport("wininet.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="FindFirstUrlCacheGroup", CallingConvention:=CallingConvention.StdCall)> _
Public Shared Function FindFirstUrlCacheGroup(ByVal dwFlags As Int32, ByVal dwFilter As Int32, ByVal lpSearchCondition As IntPtr, ByVal dwSearchCondition As Int32, ByRef lpGroupId As Int64, ByVal lpReserved As IntPtr) As IntPtr
    End Function
    <DllImport("wininet.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="FindNextUrlCacheGroup", CallingConvention:=CallingConvention.StdCall)> _
Public Shared Function FindNextUrlCacheGroup(ByVal hFind As IntPtr, ByRef lpGroupId As Int64, ByVal lpReserved As IntPtr) As Boolean
    End Function
    <DllImport("wininet.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="DeleteUrlCacheGroup", CallingConvention:=CallingConvention.StdCall)> _
Public Shared Function DeleteUrlCacheGroup(ByVal GroupId As Int64, ByVal dwFlags As Int32, ByVal lpReserved As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' This is the ANSI entry point, so the strings it leaves in the buffer must be read with
    ''' PtrToStringAnsi. If the buffer is too small, the call writes the needed byte count into the
    ''' ByRef size.
    ''' </summary>
    <DllImport("wininet.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="FindFirstUrlCacheEntryA", CallingConvention:=CallingConvention.StdCall)> _
Public Shared Function FindFirstUrlCacheEntry(<MarshalAs(UnmanagedType.LPStr)> ByVal lpszUrlSearchPattern As String, _
ByVal lpFirstCacheEntryInfo As IntPtr, ByRef lpdwFirstCacheEntryInfoBufferSize As Integer) As IntPtr
    End Function
    <DllImport("wininet.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="FindNextUrlCacheEntryA", CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function FindNextUrlCacheEntry(ByVal hFind As IntPtr, ByVal lpNextCacheEntryInfo As IntPtr, ByRef lpdwNextCacheEntryInfoBufferSize As Integer) As Boolean
    End Function
    ''' <summary>
    ''' The argument is a pointer to an ANSI string, to match the A entry point.
    ''' </summary>
    <DllImport("wininet.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="DeleteUrlCacheEntryA", CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function DeleteUrlCacheEntry(ByVal lpszUrlName As IntPtr) As Int64
    End Function
#End Region
End Class
