<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCleaner
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents ilPP As System.Windows.Forms.ImageList
	Friend WithEvents btnClean As System.Windows.Forms.Button
	Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn3 As DevExpress.XtraTreeList.Columns.TreeListColumn
	Friend WithEvents ilCheck As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCleaner))
        Me.ilPP = New System.Windows.Forms.ImageList(Me.components)
        Me.btnClean = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn3 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.ilCheck = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ilPP
        '
        Me.ilPP.ImageStream = CType(resources.GetObject("ilPP.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilPP.TransparentColor = System.Drawing.Color.Transparent
        Me.ilPP.Images.SetKeyName(0, "")
        Me.ilPP.Images.SetKeyName(1, "")
        Me.ilPP.Images.SetKeyName(2, "")
        Me.ilPP.Images.SetKeyName(3, "")
        Me.ilPP.Images.SetKeyName(4, "")
        Me.ilPP.Images.SetKeyName(5, "")
        Me.ilPP.Images.SetKeyName(6, "")
        Me.ilPP.Images.SetKeyName(7, "")
        Me.ilPP.Images.SetKeyName(8, "")
        Me.ilPP.Images.SetKeyName(9, "")
        Me.ilPP.Images.SetKeyName(10, "")
        Me.ilPP.Images.SetKeyName(11, "")
        Me.ilPP.Images.SetKeyName(12, "")
        Me.ilPP.Images.SetKeyName(13, "")
        Me.ilPP.Images.SetKeyName(14, "")
        Me.ilPP.Images.SetKeyName(15, "")
        Me.ilPP.Images.SetKeyName(16, "")
        Me.ilPP.Images.SetKeyName(17, "")
        Me.ilPP.Images.SetKeyName(18, "")
        Me.ilPP.Images.SetKeyName(19, "")
        Me.ilPP.Images.SetKeyName(20, "")
        Me.ilPP.Images.SetKeyName(21, "")
        Me.ilPP.Images.SetKeyName(22, "")
        Me.ilPP.Images.SetKeyName(23, "")
        Me.ilPP.Images.SetKeyName(24, "")
        Me.ilPP.Images.SetKeyName(25, "")
        Me.ilPP.Images.SetKeyName(26, "")
        '
        'btnClean
        '
        Me.btnClean.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClean.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClean.Location = New System.Drawing.Point(440, 388)
        Me.btnClean.Name = "btnClean"
        Me.btnClean.Size = New System.Drawing.Size(87, 24)
        Me.btnClean.TabIndex = 1
        Me.btnClean.Text = "Clean"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label5.Location = New System.Drawing.Point(15, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Clean Privacy"
        '
        'TreeList1
        '
        Me.TreeList1.Appearance.Empty.Options.UseFont = True
        Me.TreeList1.Appearance.EvenRow.Options.UseFont = True
        Me.TreeList1.Appearance.FocusedCell.Options.UseFont = True
        Me.TreeList1.Appearance.FocusedRow.Options.UseFont = True
        Me.TreeList1.Appearance.FooterPanel.Options.UseFont = True
        Me.TreeList1.Appearance.GroupButton.Options.UseFont = True
        Me.TreeList1.Appearance.GroupFooter.Options.UseFont = True
        Me.TreeList1.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.TreeList1.Appearance.HeaderPanel.Options.UseFont = True
        Me.TreeList1.Appearance.HideSelectionRow.Options.UseFont = True
        Me.TreeList1.Appearance.HorzLine.Options.UseFont = True
        Me.TreeList1.Appearance.OddRow.Options.UseFont = True
        Me.TreeList1.Appearance.Preview.Options.UseFont = True
        Me.TreeList1.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.TreeList1.Appearance.Row.Options.UseFont = True
        Me.TreeList1.Appearance.SelectedRow.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.TreeList1.Appearance.SelectedRow.Options.UseFont = True
        Me.TreeList1.Appearance.TreeLine.Options.UseFont = True
        Me.TreeList1.Appearance.VertLine.Options.UseFont = True
        Me.TreeList1.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumn2, Me.TreeListColumn3})
        Me.TreeList1.Location = New System.Drawing.Point(12, 37)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.OptionsBehavior.Editable = False
        Me.TreeList1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.TreeList1.SelectImageList = Me.ilPP
        Me.TreeList1.Size = New System.Drawing.Size(519, 347)
        Me.TreeList1.StateImageList = Me.ilCheck
        Me.TreeList1.TabIndex = 10
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "Options"
        Me.TreeListColumn1.FieldName = "Options"
        Me.TreeListColumn1.MinWidth = 152
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.VisibleIndex = 0
        Me.TreeListColumn1.Width = 400
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "Result"
        Me.TreeListColumn2.FieldName = "Result"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.VisibleIndex = 1
        '
        'TreeListColumn3
        '
        Me.TreeListColumn3.Caption = "Checked"
        Me.TreeListColumn3.FieldName = "Checked"
        Me.TreeListColumn3.Name = "TreeListColumn3"
        '
        'ilCheck
        '
        Me.ilCheck.ImageStream = CType(resources.GetObject("ilCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilCheck.TransparentColor = System.Drawing.Color.Magenta
        Me.ilCheck.Images.SetKeyName(0, "")
        Me.ilCheck.Images.SetKeyName(1, "")
        Me.ilCheck.Images.SetKeyName(2, "")
        '
        'frmCleaner
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(543, 421)
        Me.Controls.Add(Me.TreeList1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnClean)
        Me.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCleaner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
