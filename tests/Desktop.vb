<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What every test stands on: a scratch HOME, so that neither the user's registry (Mono keeps it
''' under $HOME/.mono/registry) nor the user's files are touched, and the main window, started as
''' the program starts it.
''' </summary>
Public MustInherit Class Desktop
    Implements IDisposable

    Protected Shared ReadOnly Home As String = EmptyHome()
    Friend ReadOnly Main As New frmMain
    ' What the program's event handlers threw; a test with any fails.
    Private ReadOnly thrown As New List(Of Exception)

    ''' <summary>
    ''' The test project's run settings set HOME (tests/bin/home/user); it is emptied once, before
    ''' any test. Under any other HOME the tests refuse to run.
    ''' </summary>
    Private Shared Function EmptyHome() As String
        Dim folder As String = Environment.GetEnvironmentVariable("HOME")
        If Not folder.EndsWith(Path.Combine("bin", "home", "user")) Then Throw New InvalidOperationException("HOME is not the tests' scratch folder: " & folder)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        Return folder
    End Function

    Protected Sub New()
        AddHandler Application.ThreadException, AddressOf Record
        Main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks a screen's button in the main window and gives back the screen it opened.
    ''' </summary>
    Friend Function Open(ByVal screenButton As Button) As Form
        screenButton.PerformClick()
        Application.DoEvents()
        Return CType(Main.pnlScreen.Controls(0), Form)
    End Function

    ''' <summary>
    ''' Runs action, answering each message box it shows with answer, and gives back their texts.
    ''' </summary>
    Friend Shared Function Answering(ByVal answer As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms
                        If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible AndAlso box.DialogResult = DialogResult.None Then
                            texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                            box.DialogResult = answer
                            Exit For
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' A left click with the mouse on the control at point, as the control itself receives it.
    ''' </summary>
    Friend Shared Sub MouseDownOn(ByVal target As Control, ByVal point As Point)
        Dim onMouseDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        onMouseDown.Invoke(target, New Object() {New MouseEventArgs(MouseButtons.Left, 1, point.X, point.Y, 0)})
    End Sub

    Private Sub Record(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        thrown.Add(e.Exception)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Dispose()
        Application.DoEvents()
        RemoveHandler Application.ThreadException, AddressOf Record
        If thrown.Count > 0 Then Throw New AggregateException(thrown)
    End Sub
End Class
