Partial Class frmHistory
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabControlPanel4 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TIHistory As DevComponents.DotNetBar.TabItem
    Friend WithEvents TICookie As DevComponents.DotNetBar.TabItem
    Friend WithEvents TITemp As DevComponents.DotNetBar.TabItem
    Friend WithEvents livHistory As System.Windows.Forms.ListView
    Friend WithEvents CHURL As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHLastAccessTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents CHHitRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents btnDeleteAll As System.Windows.Forms.Button
    Friend WithEvents btnDeleteSelected As System.Windows.Forms.Button
    Friend WithEvents livCookie As System.Windows.Forms.ListView
    Friend WithEvents livTemp As System.Windows.Forms.ListView
    Friend WithEvents CHLocalFileName As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHistory))
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.livHistory = New System.Windows.Forms.ListView()
        Me.CHURL = New System.Windows.Forms.ColumnHeader()
        Me.CHLastAccessTime = New System.Windows.Forms.ColumnHeader()
        Me.CHHitRate = New System.Windows.Forms.ColumnHeader()
        Me.TIHistory = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel4 = New DevComponents.DotNetBar.TabControlPanel()
        Me.livCookie = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.TICookie = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.livTemp = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.TITemp = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.btnView = New System.Windows.Forms.Button()
        Me.btnDeleteAll = New System.Windows.Forms.Button()
        Me.btnDeleteSelected = New System.Windows.Forms.Button()
        Me.CHLocalFileName = New System.Windows.Forms.ColumnHeader()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.TabControlPanel4.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.CanReorderTabs = False
        Me.TabControl1.Controls.Add(Me.TabControlPanel4)
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.Location = New System.Drawing.Point(6, 11)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(530, 373)
        Me.TabControl1.TabIndex = 5
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TIHistory)
        Me.TabControl1.Tabs.Add(Me.TICookie)
        Me.TabControl1.Tabs.Add(Me.TITemp)
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.AntiAlias = True
        Me.TabControlPanel1.Controls.Add(Me.livHistory)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(530, 347)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.TIHistory
        '
        'livHistory
        '
        Me.livHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CHURL, Me.CHLastAccessTime, Me.CHHitRate})
        Me.livHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.livHistory.FullRowSelect = True
        Me.livHistory.GridLines = True
        Me.livHistory.Location = New System.Drawing.Point(1, 1)
        Me.livHistory.Name = "livHistory"
        Me.livHistory.Size = New System.Drawing.Size(528, 345)
        Me.livHistory.TabIndex = 21
        Me.livHistory.UseCompatibleStateImageBehavior = False
        Me.livHistory.View = System.Windows.Forms.View.Details
        '
        'CHURL
        '
        Me.CHURL.Text = "Visited URLs"
        Me.CHURL.Width = 325
        '
        'CHLastAccessTime
        '
        Me.CHLastAccessTime.Text = "Last Access Time"
        Me.CHLastAccessTime.Width = 130
        '
        'CHHitRate
        '
        Me.CHHitRate.Text = "Hits"
        Me.CHHitRate.Width = 42
        '
        'TIHistory
        '
        Me.TIHistory.AttachedControl = Me.TabControlPanel1
        Me.TIHistory.Image = CType(resources.GetObject("TIHistory.Image"), System.Drawing.Image)
        Me.TIHistory.Name = "TIHistory"
        Me.TIHistory.Text = "History"
        '
        'TabControlPanel4
        '
        Me.TabControlPanel4.AntiAlias = True
        Me.TabControlPanel4.Controls.Add(Me.livCookie)
        Me.TabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel4.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel4.Name = "TabControlPanel4"
        Me.TabControlPanel4.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel4.Size = New System.Drawing.Size(530, 347)
        Me.TabControlPanel4.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel4.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel4.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel4.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel4.Style.GradientAngle = 90
        Me.TabControlPanel4.TabIndex = 4
        Me.TabControlPanel4.TabItem = Me.TICookie
        '
        'livCookie
        '
        Me.livCookie.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.CHLocalFileName})
        Me.livCookie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.livCookie.FullRowSelect = True
        Me.livCookie.GridLines = True
        Me.livCookie.Location = New System.Drawing.Point(1, 1)
        Me.livCookie.Name = "livCookie"
        Me.livCookie.Size = New System.Drawing.Size(528, 345)
        Me.livCookie.TabIndex = 22
        Me.livCookie.UseCompatibleStateImageBehavior = False
        Me.livCookie.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Cookies"
        Me.ColumnHeader5.Width = 195
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Last Access Time"
        Me.ColumnHeader6.Width = 130
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Expire Time"
        Me.ColumnHeader7.Width = 130
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Hits"
        Me.ColumnHeader8.Width = 40
        '
        'TICookie
        '
        Me.TICookie.AttachedControl = Me.TabControlPanel4
        Me.TICookie.Image = CType(resources.GetObject("TICookie.Image"), System.Drawing.Image)
        Me.TICookie.Name = "TICookie"
        Me.TICookie.Text = "Cookie"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.AntiAlias = True
        Me.TabControlPanel2.Controls.Add(Me.livTemp)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(530, 347)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TITemp
        '
        'livTemp
        '
        Me.livTemp.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader4})
        Me.livTemp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.livTemp.FullRowSelect = True
        Me.livTemp.GridLines = True
        Me.livTemp.Location = New System.Drawing.Point(1, 1)
        Me.livTemp.Name = "livTemp"
        Me.livTemp.Size = New System.Drawing.Size(528, 345)
        Me.livTemp.TabIndex = 22
        Me.livTemp.UseCompatibleStateImageBehavior = False
        Me.livTemp.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Temp Files"
        Me.ColumnHeader1.Width = 330
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Last Access Time"
        Me.ColumnHeader2.Width = 130
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Hits"
        Me.ColumnHeader4.Width = 40
        '
        'TITemp
        '
        Me.TITemp.AttachedControl = Me.TabControlPanel2
        Me.TITemp.Image = CType(resources.GetObject("TITemp.Image"), System.Drawing.Image)
        Me.TITemp.Name = "TITemp"
        Me.TITemp.Text = "Temp cache files"
        '
        'btnView
        '
        Me.btnView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnView.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnView.Location = New System.Drawing.Point(233, 392)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(96, 24)
        Me.btnView.TabIndex = 26
        Me.btnView.Text = "View"
        '
        'btnDeleteAll
        '
        Me.btnDeleteAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDeleteAll.Enabled = False
        Me.btnDeleteAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteAll.Location = New System.Drawing.Point(436, 392)
        Me.btnDeleteAll.Name = "btnDeleteAll"
        Me.btnDeleteAll.Size = New System.Drawing.Size(97, 24)
        Me.btnDeleteAll.TabIndex = 25
        Me.btnDeleteAll.Text = "Delete All"
        '
        'btnDeleteSelected
        '
        Me.btnDeleteSelected.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDeleteSelected.Enabled = False
        Me.btnDeleteSelected.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDeleteSelected.Location = New System.Drawing.Point(334, 392)
        Me.btnDeleteSelected.Name = "btnDeleteSelected"
        Me.btnDeleteSelected.Size = New System.Drawing.Size(97, 24)
        Me.btnDeleteSelected.TabIndex = 24
        Me.btnDeleteSelected.Text = "Delete Seleted"
        '
        'CHLocalFileName
        '
        Me.CHLocalFileName.Text = "LocalFileName"
        Me.CHLocalFileName.Width = 0
        '
        'frmHistory
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(543, 421)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.btnDeleteAll)
        Me.Controls.Add(Me.btnDeleteSelected)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmHistory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel4.ResumeLayout(False)
        Me.TabControlPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
