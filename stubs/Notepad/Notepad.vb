' Stand-in for Windows Notepad, which this machine lacks: "notepad.exe file" shows the file's text
' in a window. The README's start command puts it on PATH.
Module Notepad
    Sub Main(ByVal args As String())
        Dim view As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
        view.Text = IO.File.ReadAllText(args(0)).Replace(ControlChars.NullChar, " "c)
        Dim window As New Form With {.Text = IO.Path.GetFileName(args(0)) & " - Notepad", .ClientSize = New Size(640, 480)}
        window.Controls.Add(view)
        Application.Run(window)
    End Sub
End Module
