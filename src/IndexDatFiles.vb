''' <summary>
''' Finding index.dat files for frmIndexDat, and having them deleted at the next start of Windows,
''' when no program holds them open.
''' </summary>
Module IndexDatFiles

    ''' <summary>
    ''' The batch file that WirteBAT writes and WriteRunOnce registers.
    ''' </summary>
    Private Function BatchFile() As String
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "DelIndexDat.bat")
    End Function

    ''' <summary>
    ''' Lists every index.dat in folder and all below it, with its size in KB, and shows each folder
    ''' in status as it is searched. A folder that is missing, empty-named or unreadable is skipped.
    ''' </summary>
    Public Sub StartScanFile(ByVal folder As String, ByVal status As ToolStripStatusLabel, ByVal list As ListView)
        If folder = "" OrElse Not IO.Directory.Exists(folder) Then Return
        status.Text = folder
        Application.DoEvents()
        Try
            For Each file As String In IO.Directory.GetFiles(folder)
                If String.Compare(IO.Path.GetFileName(file), "index.dat", True) = 0 Then
                    list.Items.Add(New ListViewItem(New String() {file, CStr(Math.Ceiling(FileLen(file) / 1024))}))
                End If
            Next
            For Each subFolder As String In IO.Directory.GetDirectories(folder)
                ' A link to a folder is not followed, so that a loop of links cannot go on forever.
                If (IO.File.GetAttributes(subFolder) And IO.FileAttributes.ReparsePoint) = 0 Then
                    StartScanFile(subFolder, status, list)
                End If
            Next
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub

    ''' <summary>
    ''' Writes the batch file that deletes each checked file of the list.
    ''' </summary>
    Public Sub WirteBAT(ByVal list As ListView)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(BatchFile()))
        Using bat As New IO.StreamWriter(BatchFile(), False, Text.Encoding.Default)
            bat.WriteLine("@echo off")
            For Each item As ListViewItem In list.CheckedItems
                bat.WriteLine("del /f /q /a """ & item.Text & """")
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Has Windows run the batch file once, at its next start.
    ''' </summary>
    Public Sub WriteRunOnce()
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\RunOnce")
            key.SetValue("DelIndexDat", """" & BatchFile() & """")
        End Using
    End Sub
End Module
