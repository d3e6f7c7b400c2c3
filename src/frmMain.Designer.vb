<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCleaner As System.Windows.Forms.Button
    Friend WithEvents btnHistory As System.Windows.Forms.Button
    Friend WithEvents btnIndexDat As System.Windows.Forms.Button
    Friend WithEvents btnTypedURLs As System.Windows.Forms.Button
    Friend WithEvents pnlScreen As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents BIStatus As System.Windows.Forms.ToolStripStatusLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCleaner = New System.Windows.Forms.Button
        Me.btnHistory = New System.Windows.Forms.Button
        Me.btnIndexDat = New System.Windows.Forms.Button
        Me.btnTypedURLs = New System.Windows.Forms.Button
        Me.pnlScreen = New System.Windows.Forms.Panel
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.BIStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCleaner
        '
        Me.btnCleaner.Location = New System.Drawing.Point(8, 12)
        Me.btnCleaner.Name = "btnCleaner"
        Me.btnCleaner.Size = New System.Drawing.Size(120, 28)
        Me.btnCleaner.TabIndex = 0
        Me.btnCleaner.Text = "Clean Privacy"
        '
        'btnHistory
        '
        Me.btnHistory.Location = New System.Drawing.Point(8, 46)
        Me.btnHistory.Name = "btnHistory"
        Me.btnHistory.Size = New System.Drawing.Size(120, 28)
        Me.btnHistory.TabIndex = 1
        Me.btnHistory.Text = "IE History"
        '
        'btnIndexDat
        '
        Me.btnIndexDat.Location = New System.Drawing.Point(8, 80)
        Me.btnIndexDat.Name = "btnIndexDat"
        Me.btnIndexDat.Size = New System.Drawing.Size(120, 28)
        Me.btnIndexDat.TabIndex = 2
        Me.btnIndexDat.Text = "Index.dat"
        '
        'btnTypedURLs
        '
        Me.btnTypedURLs.Location = New System.Drawing.Point(8, 114)
        Me.btnTypedURLs.Name = "btnTypedURLs"
        Me.btnTypedURLs.Size = New System.Drawing.Size(120, 28)
        Me.btnTypedURLs.TabIndex = 3
        Me.btnTypedURLs.Text = "Typed URLs"
        '
        'pnlScreen
        '
        Me.pnlScreen.Location = New System.Drawing.Point(136, 0)
        Me.pnlScreen.Name = "pnlScreen"
        Me.pnlScreen.Size = New System.Drawing.Size(543, 421)
        Me.pnlScreen.TabIndex = 4
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BIStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 421)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(679, 22)
        Me.StatusStrip1.TabIndex = 5
        '
        'BIStatus
        '
        Me.BIStatus.Name = "BIStatus"
        Me.BIStatus.Size = New System.Drawing.Size(664, 17)
        Me.BIStatus.Spring = True
        Me.BIStatus.Text = "Ready"
        Me.BIStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(679, 443)
        Me.Controls.Add(Me.pnlScreen)
        Me.Controls.Add(Me.btnTypedURLs)
        Me.Controls.Add(Me.btnIndexDat)
        Me.Controls.Add(Me.btnHistory)
        Me.Controls.Add(Me.btnCleaner)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Privacy Cleaner"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
