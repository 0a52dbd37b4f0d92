Friend Class frmEdit
    ''' <summary>
    ''' Tile index painted at each cell of the 16×16 section, indexed (x, y); -1 marks a cell not
    ''' painted yet.
    ''' </summary>
    Friend painted(15, 15) As Integer

    Public Sub New()
        InitializeComponent()
        AddHandler FnOk.Click, AddressOf Fn_Click
        AddHandler FnUndo.Click, AddressOf Fn_Click
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            CreateParams = MyBase.CreateParams
            CreateParams.ClassStyle = CreateParams.ClassStyle Or &H200 '禁用关闭按钮
        End Get
    End Property
    Private Sub frm_MouseEnter(ByVal sender As System.Windows.Forms.Control, ByVal e As System.EventArgs) Handles sta.MouseEnter
        If Not Me.ContainsFocus Then Me.Focus()
    End Sub
    Private Sub frm_Load(ByVal sender As System.Windows.Forms.Form, ByVal e As System.EventArgs) Handles MyBase.Load
        '设置父窗体
        Me.Owner = frmMain
        ' Places this form at the bottom-right of frmMain, inset 20 px on each side.
        Me.Location = frmMain.Location + New Size(frmMain.Width - Me.Width - 20, frmMain.Height - Me.Height - 20)
    End Sub
    Public Sub ReadChip()
        On Error Resume Next
        ' The sheet is scaled to 256×1024, which is 16 columns of 16-px tiles.
        Dim old As Image = Me.picChip.Image
        Using bmp As New Bitmap(New System.IO.MemoryStream(myModule.chip0)), sized As New Bitmap(bmp, 256, 1024)
            Me.picChip.Image = mBitmap.网格(sized)
        End Using
        If old IsNot Nothing AndAlso old IsNot Me.picChip.Image Then old.Dispose()
    End Sub
    Public Sub ReadZoom()
        Me.lblRect.Text = 矩形(New Rectangle(pZoom, New Size(16, 16)))
        Me.picZoom.Image = 网格(地图聚焦部分像素(pZoom))
        ' Every cell is reset for each new section, so painted only holds edits made to this
        ' section.
        For y As Integer = 0 To 15
            For x As Integer = 0 To 15
                painted(x, y) = -1 '掩码
            Next
        Next
    End Sub
    Friend ind As Integer
    Private Sub pic_MouseDown( _
        ByVal sender As System.Windows.Forms.PictureBox, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles picChip.MouseDown, picZoom.MouseDown
        If sender Is Me.picZoom Then
            ' For example, X = 37 gives column 2.
            Dim x As Integer = e.X \ 16
            Dim y As Integer = e.Y \ 16
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' This draws on the screen only and leaves picZoom.Image unchanged, so painted is
                ' the record of the edit.
                With Me.picZoom.CreateGraphics
                    .DrawImage(Me.picChip.Image, _
                           New Rectangle(x * 16, y * 16, 16, 16), _
                           New Rectangle((ind Mod 16) * 16, (ind \ 16) * 16, 16, 16), GraphicsUnit.Pixel)
                    .Dispose()
                End With
                painted(x, y) = ind
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' The menu's item shows the cell's tile, painted or not.
                mnuColor.Tag = If(painted(x, y) <> -1, painted(x, y), world(pZoom.X + x, pZoom.Y + y))
                mnuColor.Text = "色块#" & mnuColor.Tag
                mnu.Show(sender, e.Location)
            End If
        ElseIf sender Is Me.picChip Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim cx As Integer = e.X \ 16
                Dim cy As Integer = e.Y \ 16
                ' Tiles are numbered row by row, 16 per row; a click at (40, 70) gives 2 + 16×4 =
                ' 66.
                ind = cx + 16 * cy
                Me.lblColor.Text = "当前色块#" & ind
            End If
        End If
    End Sub
    Private Sub mnuColor_Click(ByVal sender As ToolStripMenuItem, ByVal e As EventArgs) Handles mnuColor.Click
        ind = sender.Tag
        Me.lblColor.Text = "当前色块#" & ind
    End Sub
    ''' <summary>
    ''' OK writes the painted cells into the world and redraws the map; both OK and Undo then read
    ''' the section again, which drops what is painted.
    ''' </summary>
    Private Sub Fn_Click(ByVal sender As ToolStripButton, ByVal e As EventArgs)
        If sender Is FnOk Then
            For y As Integer = 0 To 15
                For x As Integer = 0 To 15
                    If painted(x, y) <> -1 Then world(pZoom.X + x, pZoom.Y + y) = painted(x, y)
                Next
            Next
            frmMain.picWorld.Invalidate()
        End If
        ReadZoom()
    End Sub
End Class
