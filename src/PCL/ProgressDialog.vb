Namespace Global.PCL
    ''' <summary>
    ''' A progress window over its owner: title, description, the item being worked on, a bar and
    ''' Cancel. UpdateProgress answers True from the moment Cancel is pressed on, also once the
    ''' window is disposed.
    ''' </summary>
    Public Class ProgressDialog
        Inherits Form

        Public Enum StandardProgressAnimations
            DeleteFile
        End Enum

        Public Property ProgressAnimation As StandardProgressAnimations

        Private ReadOnly lblDescription As New Label
        Private ReadOnly lblCurrent As New Label
        Private ReadOnly pbProgress As New ProgressBar
        Private WithEvents btnCancel As New Button
        Private cancelled As Boolean

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(360, 122)
            lblDescription.SetBounds(12, 10, 336, 18)
            lblCurrent.SetBounds(12, 32, 336, 18)
            pbProgress.SetBounds(12, 56, 336, 18)
            btnCancel.SetBounds(273, 86, 75, 24)
            btnCancel.Text = "Cancel"
            Controls.AddRange(New Control() {lblDescription, lblCurrent, pbProgress, btnCancel})
        End Sub

        ''' <summary>
        ''' Shows the dialog over the window that holds the control with this handle.
        ''' </summary>
        Public Overloads Sub Show(ByVal hwndParent As Integer, ByVal title As String, ByVal description As String)
            Text = title
            lblDescription.Text = description
            Show(Control.FromHandle(New IntPtr(hwndParent)).TopLevelControl)
        End Sub

        Public Function UpdateProgress(ByVal completed As Decimal, ByVal total As Decimal, ByVal current As String) As Boolean
            If Not cancelled Then
                lblCurrent.Text = current
                pbProgress.Maximum = CInt(total)
                pbProgress.Value = CInt(Math.Min(completed, total))
                Application.DoEvents()
            End If
            Return cancelled
        End Function

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            cancelled = True
        End Sub
    End Class
End Namespace
