<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReadLight
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReadLight))
        Me.pnlMenu = New System.Windows.Forms.Panel
        Me.cmdCls = New System.Windows.Forms.Button
        Me.cmdAnalysis = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdPaste = New System.Windows.Forms.Button
        Me.txtResult = New System.Windows.Forms.TextBox
        Me.cmdResult = New System.Windows.Forms.Button
        Me.txtData = New System.Windows.Forms.RichTextBox
        Me.pnlMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMenu
        '
        Me.pnlMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMenu.Controls.Add(Me.cmdCls)
        Me.pnlMenu.Controls.Add(Me.cmdAnalysis)
        Me.pnlMenu.Controls.Add(Me.Label1)
        Me.pnlMenu.Controls.Add(Me.cmdPaste)
        Me.pnlMenu.Controls.Add(Me.txtResult)
        Me.pnlMenu.Controls.Add(Me.cmdResult)
        Me.pnlMenu.Location = New System.Drawing.Point(330, 0)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(97, 57)
        Me.pnlMenu.TabIndex = 6
        '
        'cmdCls
        '
        Me.cmdCls.Location = New System.Drawing.Point(4, 33)
        Me.cmdCls.Name = "cmdCls"
        Me.cmdCls.Size = New System.Drawing.Size(21, 21)
        Me.cmdCls.TabIndex = 10
        Me.cmdCls.Text = "C"
        Me.cmdCls.UseVisualStyleBackColor = True
        '
        'cmdAnalysis
        '
        Me.cmdAnalysis.Image = CType(resources.GetObject("cmdAnalysis.Image"), System.Drawing.Image)
        Me.cmdAnalysis.Location = New System.Drawing.Point(63, 3)
        Me.cmdAnalysis.Name = "cmdAnalysis"
        Me.cmdAnalysis.Size = New System.Drawing.Size(30, 27)
        Me.cmdAnalysis.TabIndex = 2
        Me.cmdAnalysis.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Mean"
        '
        'cmdPaste
        '
        Me.cmdPaste.Image = CType(resources.GetObject("cmdPaste.Image"), System.Drawing.Image)
        Me.cmdPaste.Location = New System.Drawing.Point(3, 3)
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(30, 27)
        Me.cmdPaste.TabIndex = 0
        Me.cmdPaste.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Location = New System.Drawing.Point(62, 34)
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(31, 19)
        Me.txtResult.TabIndex = 5
        Me.txtResult.TabStop = False
        '
        'cmdResult
        '
        Me.cmdResult.Image = CType(resources.GetObject("cmdResult.Image"), System.Drawing.Image)
        Me.cmdResult.Location = New System.Drawing.Point(33, 3)
        Me.cmdResult.Name = "cmdResult"
        Me.cmdResult.Size = New System.Drawing.Size(30, 27)
        Me.cmdResult.TabIndex = 1
        Me.cmdResult.UseVisualStyleBackColor = True
        '
        'txtData
        '
        Me.txtData.AcceptsTab = True
        Me.txtData.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.txtData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtData.Location = New System.Drawing.Point(1, 0)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(80, 42)
        Me.txtData.TabIndex = 3
        Me.txtData.TabStop = False
        Me.txtData.Text = ""
        '
        'frmReadLight
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 58)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.pnlMenu)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 95)
        Me.Name = "frmReadLight"
        Me.Text = "CheckRead Light Ver.4.0"
        Me.TopMost = True
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlMenu.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents cmdPaste As System.Windows.Forms.Button
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents cmdResult As System.Windows.Forms.Button
    Friend WithEvents txtData As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdAnalysis As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCls As System.Windows.Forms.Button

End Class
