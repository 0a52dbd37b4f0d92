<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tool = New DK4MOD_World_Map_Designer.myToolStrip()
        Me.scale0 = New System.Windows.Forms.ToolStripButton()
        Me.scale1 = New System.Windows.Forms.ToolStripButton()
        Me.scale2 = New System.Windows.Forms.ToolStripButton()
        Me.sta = New System.Windows.Forms.StatusStrip()
        Me.staExe = New System.Windows.Forms.ToolStripButton()
        Me.staRefresh = New System.Windows.Forms.ToolStripButton()
        Me.staSave = New System.Windows.Forms.ToolStripButton()
        Me.staExport = New System.Windows.Forms.ToolStripButton()
        Me.pnl = New System.Windows.Forms.Panel()
        Me.picWorld = New DK4MOD_World_Map_Designer.myPictureBox()
        Me.picZoom = New System.Windows.Forms.PictureBox()
        Me.mnu.SuspendLayout()
        Me.tool.SuspendLayout()
        Me.sta.SuspendLayout()
        Me.pnl.SuspendLayout()
        CType(Me.picWorld, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picWorld.SuspendLayout()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnu
        '
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuHelp})
        Me.mnu.Location = New System.Drawing.Point(0, 0)
        Me.mnu.Name = "mnu"
        Me.mnu.Size = New System.Drawing.Size(632, 24)
        Me.mnu.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(57, 20)
        Me.mnuFile.Text = "文件(&F)"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(113, 22)
        Me.mnuExit.Text = "退出(&X)"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(60, 20)
        Me.mnuHelp.Text = "帮助(&H)"
        '
        'mnuAbout
        '
        Me.mnuAbout.Image = My.Resources.Resources.mnu_About
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(152, 22)
        Me.mnuAbout.Text = "关于(&A)"
        '
        'tool
        '
        Me.tool.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.scale0, Me.scale1, Me.scale2})
        Me.tool.Location = New System.Drawing.Point(0, 24)
        Me.tool.Name = "tool"
        Me.tool.SelectedIndex = -1
        Me.tool.Size = New System.Drawing.Size(632, 25)
        Me.tool.TabIndex = 1
        '
        'scale0
        '
        Me.scale0.AutoToolTip = False
        Me.scale0.Name = "scale0"
        Me.scale0.Size = New System.Drawing.Size(32, 22)
        Me.scale0.Text = "1:16"
        '
        'scale1
        '
        Me.scale1.AutoToolTip = False
        Me.scale1.Name = "scale1"
        Me.scale1.Size = New System.Drawing.Size(26, 22)
        Me.scale1.Text = "1:8"
        '
        'scale2
        '
        Me.scale2.AutoToolTip = False
        Me.scale2.Name = "scale2"
        Me.scale2.Size = New System.Drawing.Size(26, 22)
        Me.scale2.Text = "1:4"
        '
        'sta
        '
        Me.sta.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.staExe, Me.staRefresh, Me.staSave, Me.staExport})
        Me.sta.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.sta.Location = New System.Drawing.Point(0, 431)
        Me.sta.Name = "sta"
        Me.sta.Size = New System.Drawing.Size(632, 22)
        Me.sta.TabIndex = 2
        '
        'staExe
        '
        Me.staExe.AutoToolTip = False
        Me.staExe.Image = My.Resources.Resources.Fn_Folder
        Me.staExe.Name = "staExe"
        Me.staExe.Size = New System.Drawing.Size(23, 20)
        '
        'staRefresh
        '
        Me.staRefresh.AutoToolTip = False
        Me.staRefresh.Enabled = False
        Me.staRefresh.Image = My.Resources.Resources.Fn_Refresh
        Me.staRefresh.Name = "staRefresh"
        Me.staRefresh.Size = New System.Drawing.Size(23, 20)
        '
        'staSave
        '
        Me.staSave.AutoToolTip = False
        Me.staSave.Enabled = False
        Me.staSave.Image = My.Resources.Resources.Fn_Save
        Me.staSave.Name = "staSave"
        Me.staSave.Size = New System.Drawing.Size(23, 20)
        '
        'staExport
        '
        Me.staExport.AutoToolTip = False
        Me.staExport.Enabled = False
        Me.staExport.Image = My.Resources.Resources.Fn_Export
        Me.staExport.Name = "staExport"
        Me.staExport.Size = New System.Drawing.Size(23, 20)
        '
        'pnl
        '
        Me.pnl.AutoScroll = True
        Me.pnl.Controls.Add(Me.picWorld)
        Me.pnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl.Location = New System.Drawing.Point(0, 49)
        Me.pnl.Name = "pnl"
        Me.pnl.Size = New System.Drawing.Size(632, 382)
        Me.pnl.TabIndex = 3
        '
        'picWorld
        '
        Me.picWorld.Controls.Add(Me.picZoom)
        Me.picWorld.Location = New System.Drawing.Point(0, 0)
        Me.picWorld.Name = "picWorld"
        Me.picWorld.Size = New System.Drawing.Size(50, 50)
        Me.picWorld.TabIndex = 0
        Me.picWorld.TabStop = False
        '
        'picZoom
        '
        Me.picZoom.BackColor = System.Drawing.Color.Transparent
        Me.picZoom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picZoom.Location = New System.Drawing.Point(0, 0)
        Me.picZoom.Name = "picZoom"
        Me.picZoom.Size = New System.Drawing.Size(16, 16)
        Me.picZoom.TabIndex = 0
        Me.picZoom.TabStop = False
        Me.picZoom.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 453)
        Me.Controls.Add(Me.pnl)
        Me.Controls.Add(Me.sta)
        Me.Controls.Add(Me.tool)
        Me.Controls.Add(Me.mnu)
        Me.Icon = My.Resources.Resources.Icon
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "frmMain"
        Me.Text = "大4MOD地图编辑器"
        Me.mnu.ResumeLayout(False)
        Me.mnu.PerformLayout()
        Me.tool.ResumeLayout(False)
        Me.tool.PerformLayout()
        Me.sta.ResumeLayout(False)
        Me.sta.PerformLayout()
        Me.pnl.ResumeLayout(False)
        CType(Me.picWorld, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picWorld.ResumeLayout(False)
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tool As myToolStrip
    Friend WithEvents scale0 As System.Windows.Forms.ToolStripButton
    Friend WithEvents scale1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents scale2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents sta As System.Windows.Forms.StatusStrip
    Friend WithEvents staExe As System.Windows.Forms.ToolStripButton
    Friend WithEvents staRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents staSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents staExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Friend WithEvents picZoom As System.Windows.Forms.PictureBox
    Friend WithEvents picWorld As myPictureBox
End Class
