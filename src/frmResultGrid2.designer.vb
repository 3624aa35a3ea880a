Partial Class frmResultGrid2
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle123 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle456 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle789 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultGrid2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.grdData = New System.Windows.Forms.DataGridView
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_Acopy = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdData
        '
        Me.grdData.AllowUserToAddRows = False
        Me.grdData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdData.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle123.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle123.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle123.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle123.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle123.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle123.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle123
        DataGridViewCellStyle456.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle456.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle456.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle456.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle456.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle456.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle456.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdData.DefaultCellStyle = DataGridViewCellStyle456
        Me.grdData.Location = New System.Drawing.Point(12, 27)
        Me.grdData.Name = "grdData"
        Me.grdData.ReadOnly = True
        DataGridViewCellStyle789.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle789.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle789.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle789.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle789.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle789.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle789.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdData.RowHeadersDefaultCellStyle = DataGridViewCellStyle789
        Me.grdData.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.grdData.RowTemplate.Height = 22
        Me.grdData.Size = New System.Drawing.Size(238, 112)
        Me.grdData.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(555, 26)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'M_File
        '
        Me.M_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_F_Save, Me.ToolStripSeparator1, Me.M_F_PSetup, Me.M_F_Print, Me.ToolStripSeparator2, Me.M_F_eXit})
        Me.M_File.Name = "M_File"
        Me.M_File.Size = New System.Drawing.Size(57, 22)
        Me.M_File.Text = "File(&F)"
        '
        'M_F_Save
        '
        Me.M_F_Save.Name = "M_F_Save"
        Me.M_F_Save.Size = New System.Drawing.Size(147, 22)
        Me.M_F_Save.Text = "Save(&S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(144, 6)
        '
        'M_F_PSetup
        '
        Me.M_F_PSetup.Name = "M_F_PSetup"
        Me.M_F_PSetup.Size = New System.Drawing.Size(147, 22)
        Me.M_F_PSetup.Text = "Page Set(&Q)"
        '
        'M_F_Print
        '
        Me.M_F_Print.Name = "M_F_Print"
        Me.M_F_Print.Size = New System.Drawing.Size(147, 22)
        Me.M_F_Print.Text = "Print(&P)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(144, 6)
        '
        'M_F_eXit
        '
        Me.M_F_eXit.Name = "M_F_eXit"
        Me.M_F_eXit.Size = New System.Drawing.Size(147, 22)
        Me.M_F_eXit.Text = "Exit(&X)"
        '
        'M_Edit
        '
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Acopy, Me.M_E_Copy})
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(59, 22)
        Me.M_Edit.Text = "Edit(&E)"
        '
        'M_E_Acopy
        '
        Me.M_E_Acopy.Name = "M_E_Acopy"
        Me.M_E_Acopy.Size = New System.Drawing.Size(141, 22)
        Me.M_E_Acopy.Text = "All Copy(&A)"
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(141, 22)
        Me.M_E_Copy.Text = "Copy(&C)"
        '
        'frmResultGrid2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(555, 265)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.grdData)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(26, 75)
        Me.Name = "frmResultGrid2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Result Grid2"
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_PSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_eXit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Acopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdData As System.Windows.Forms.DataGridView
#End Region
End Class
