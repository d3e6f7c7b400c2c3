Imports System.Runtime.InteropServices

Public Class DeleteHistoryAPI
#Region "API Call"
    ''' <summary>
    ''' Laid out in order with natural alignment, so the pointers take the running process's size
    ''' and it lines up in a 32-bit and a 64-bit process alike.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure INTERNET_CACHE_ENTRY_INFOA
        Public dwStructSize As Int32 ' version, to be safe
        Public lpszSourceUrlName As IntPtr ' pointer to URL name string
        Public lpszLocalFileName As IntPtr ' pointer to local file name string
        Public CacheEntryType As Int32 ' TYPE OF ENTRY
        Public dwUseCount As Int32 ' current users of this file
        Public dwHitRate As Int32 ' num of times hit by Find*() APIs
        ''' <summary>
        ''' The size is split into two 32-bit halves. The full size is dwSizeHigh * 2^32 +
        ''' dwSizeLow.
        ''' </summary>
        Public dwSizeLow As Int32 ' file size low
        Public dwSizeHigh As Int32 ' file size high
        ''' <summary>
        ''' Each FILETIME takes 8 bytes and counts 100-nanosecond ticks since 1601. The next three
        ''' times follow back to back, so their offsets step by 8.
        ''' </summary>
        Public LastModifiedTime As System.Runtime.InteropServices.ComTypes.FILETIME ' last modified time of file on internet
        Public ExpireTime As System.Runtime.InteropServices.ComTypes.FILETIME ' when file will no longer be fresh
        Public LastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME ' last time the file was referenced
        Public LastSyncTime As System.Runtime.InteropServices.ComTypes.FILETIME ' last check for updated file
        Public lpHeaderInfo As IntPtr ' HTTP request/response info
        Public dwHeaderInfoSize As Int32 '// sizeof above

        Public lpszFileExtension As IntPtr
        ''' <summary>
        ''' In the native struct dwReserved and dwExemptDelta are one field (a union), read here as
        ''' dwReserved.
        ''' </summary>
        Public dwReserved As Int32 ' <-- [MSDN] This field must be set to zero. Setting it to nonzero can cause failures in Find_Next_Url_Cache_Entry_A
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
    Public Shared Function DeleteUrlCacheEntry(ByVal lpszUrlName As IntPtr) As Boolean
    End Function
    <DllImport("wininet.dll", CharSet:=CharSet.Auto, SetLastError:=True, EntryPoint:="FindCloseUrlCache", CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function FindCloseUrlCache(ByVal hEnumHandle As IntPtr) As Boolean
    End Function
#End Region
End Class
