Partial Class frmResultGraph
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents pctGraph As System.Windows.Forms.PictureBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents M_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_PSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_F_Print As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_F_eXit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_E_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_YUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_YDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResultGraph))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pctGraph = New System.Windows.Forms.PictureBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.M_File = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_PSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.M_F_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.M_F_eXit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.M_E_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.M_YUp = New System.Windows.Forms.ToolStripMenuItem
        Me.M_YDown = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pctGraph
        '
        Me.pctGraph.BackColor = System.Drawing.Color.White
        Me.pctGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctGraph.Location = New System.Drawing.Point(8, 27)
        Me.pctGraph.Name = "pctGraph"
        Me.pctGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctGraph.Size = New System.Drawing.Size(264, 149)
        Me.pctGraph.TabIndex = 0
        Me.pctGraph.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_File, Me.M_Edit, Me.M_YDown, Me.M_YUp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(344, 26)
        Me.MenuStrip1.TabIndex = 1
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
        Me.M_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_E_Copy})
        Me.M_Edit.Name = "M_Edit"
        Me.M_Edit.Size = New System.Drawing.Size(59, 22)
        Me.M_Edit.Text = "Edit(&E)"
        '
        'M_E_Copy
        '
        Me.M_E_Copy.Name = "M_E_Copy"
        Me.M_E_Copy.Size = New System.Drawing.Size(123, 22)
        Me.M_E_Copy.Text = "Copy(&C)"
        '
        'M_YUp
        '
        Me.M_YUp.Name = "M_YUp"
        Me.M_YUp.Size = New System.Drawing.Size(65, 22)
        Me.M_YUp.Text = "Y.Up(&U)"
        '
        'M_YDown
        '
        Me.M_YDown.Name = "M_YDown"
        Me.M_YDown.Size = New System.Drawing.Size(82, 22)
        Me.M_YDown.Text = "Y.Down(&D)"
        '
        'frmResultGraph
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(344, 193)
        Me.Controls.Add(Me.pctGraph)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 42)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmResultGraph"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Result Graph"
        CType(Me.pctGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
