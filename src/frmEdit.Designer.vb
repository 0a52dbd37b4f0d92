<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEdit
    Inherits System.Windows.Forms.Form

    '窗体重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.sta = New System.Windows.Forms.StatusStrip
        Me.lblRect = New System.Windows.Forms.ToolStripStatusLabel
        Me.FnOk = New System.Windows.Forms.ToolStripButton
        Me.FnUndo = New System.Windows.Forms.ToolStripButton
        Me.lblColor = New System.Windows.Forms.ToolStripStatusLabel
        Me.split = New System.Windows.Forms.SplitContainer
        Me.picZoom = New System.Windows.Forms.PictureBox
        Me.picChip = New System.Windows.Forms.PictureBox
        Me.mnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuColor = New System.Windows.Forms.ToolStripMenuItem
        Me.sta.SuspendLayout()
        Me.split.Panel1.SuspendLayout()
        Me.split.Panel2.SuspendLayout()
        Me.split.SuspendLayout()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'sta
        '
        Me.sta.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblRect, Me.FnOk, Me.FnUndo, Me.lblColor})
        Me.sta.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.sta.Location = New System.Drawing.Point(0, 256)
        Me.sta.Name = "sta"
        Me.sta.Size = New System.Drawing.Size(533, 22)
        Me.sta.SizingGrip = False
        Me.sta.TabIndex = 0
        '
        'lblRect
        '
        Me.lblRect.Name = "lblRect"
        Me.lblRect.Size = New System.Drawing.Size(0, 17)
        '
        'FnOk
        '
        Me.FnOk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.FnOk.AutoToolTip = False
        Me.FnOk.Image = My.Resources.Resources.Fn_OK
        Me.FnOk.Name = "FnOk"
        Me.FnOk.Size = New System.Drawing.Size(23, 20)
        '
        'FnUndo
        '
        Me.FnUndo.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.FnUndo.AutoToolTip = False
        Me.FnUndo.Image = My.Resources.Resources.Fn_Undo
        Me.FnUndo.Name = "FnUndo"
        Me.FnUndo.Size = New System.Drawing.Size(23, 20)
        '
        'lblColor
        '
        Me.lblColor.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblColor.Image = My.Resources.Resources.img_Color
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(84, 17)
        Me.lblColor.Text = "当前色块#0"
        '
        'split
        '
        Me.split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.split.IsSplitterFixed = True
        Me.split.Location = New System.Drawing.Point(0, 0)
        Me.split.Name = "split"
        '
        'split.Panel1
        '
        Me.split.Panel1.Controls.Add(Me.picZoom)
        '
        'split.Panel2
        '
        Me.split.Panel2.AutoScroll = True
        Me.split.Panel2.Controls.Add(Me.picChip)
        Me.split.Size = New System.Drawing.Size(533, 256)
        Me.split.SplitterDistance = 256
        Me.split.TabIndex = 1
        Me.split.TabStop = False
        '
        'picZoom
        '
        Me.picZoom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picZoom.Location = New System.Drawing.Point(0, 0)
        Me.picZoom.Name = "picZoom"
        Me.picZoom.Size = New System.Drawing.Size(256, 256)
        Me.picZoom.TabIndex = 0
        Me.picZoom.TabStop = False
        '
        'picChip
        '
        Me.picChip.Location = New System.Drawing.Point(0, 0)
        Me.picChip.Name = "picChip"
        Me.picChip.Size = New System.Drawing.Size(50, 50)
        Me.picChip.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picChip.TabIndex = 0
        Me.picChip.TabStop = False
        '
        'mnu
        '
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuColor})
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(153, 48)
        '
        'mnuColor
        '
        Me.mnuColor.Name = "mnuColor"
        Me.mnuColor.Size = New System.Drawing.Size(152, 22)
        '
        'frmEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 278)
        Me.Controls.Add(Me.split)
        Me.Controls.Add(Me.sta)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = My.Resources.Resources.Icon
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEdit"
        Me.Text = "地图编辑"
        Me.sta.ResumeLayout(False)
        Me.sta.PerformLayout()
        Me.split.Panel1.ResumeLayout(False)
        Me.split.Panel2.ResumeLayout(False)
        Me.split.Panel2.PerformLayout()
        Me.split.ResumeLayout(False)
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sta As System.Windows.Forms.StatusStrip
    Friend WithEvents lblRect As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FnOk As System.Windows.Forms.ToolStripButton
    Friend WithEvents FnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblColor As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents split As System.Windows.Forms.SplitContainer
    Friend WithEvents picZoom As System.Windows.Forms.PictureBox
    Friend WithEvents picChip As System.Windows.Forms.PictureBox
    Friend WithEvents mnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuColor As System.Windows.Forms.ToolStripMenuItem
End Class
