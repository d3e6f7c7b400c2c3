' Stand-in for Windows Notepad, which this machine lacks: "notepad.exe file" shows the file's text
' in a window; as in Notepad, the whole command line after the name is the file, spaces and all.
' The README's start command puts it on PATH.
Module Notepad
    Sub Main(ByVal args As String())
        Dim file As String = String.Join(" ", args)
        Dim view As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
        view.Text = IO.File.ReadAllText(file).Replace(ControlChars.NullChar, " "c)
        Dim window As New Form With {.Text = IO.Path.GetFileName(file) & " - Notepad", .ClientSize = New Size(640, 480)}
        window.Controls.Add(view)
        Application.Run(window)
    End Sub
End Module
