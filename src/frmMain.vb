' Main window of a map editor. On load it reads the ini settings, restores the last scale, and
' either loads data from the folder of the chosen exe or asks for that exe. ReadStream rebuilds
' the shared world and chip objects from that folder, refreshes frmEdit, recomputes the visible
' rectangle and repaints picWorld. The scale toolbar sizes picWorld to 2500 x 1250 times a power
' of two. picZoom marks a 16 x 16-tile section at pZoom, which clicks and drags move and frmEdit
' rereads. Save writes world back, and Export writes a bitmap at the current scale.
Imports System.IO

Friend Class frmMain
    ''' <summary>
    ''' Folder and bare file name of gamepath, set in GetInfo; ReadStream and WriteStream build
    ''' their data paths from dir.
    ''' </summary>
    Friend dir As String
    Friend exe As String
    ''' <summary>
    ''' Pointer position inside picZoom when a drag starts, kept as the grab offset for
    ''' pic_MouseMove.
    ''' </summary>
    Friend mZoom As Point

    Public Sub New()
        InitializeComponent()
        AddHandler picZoom.MouseMove, AddressOf pic_MouseMove
        AddHandler picWorld.MouseClick, AddressOf pic_MouseClick
    End Sub

    Private Sub frm_MouseEnter(ByVal sender As Control, ByVal e As EventArgs) Handles _
        tool.MouseEnter, sta.MouseEnter
        ' Gives the form focus when the pointer enters the toolbar or status strip, unless it
        ' already holds it.
        If Not Me.ContainsFocus Then Me.Focus()
    End Sub

#Region "窗体事件"
    Private Sub frm_Load(ByVal sender As Form, ByVal e As EventArgs) Handles MyBase.Load
        Dim n As Integer
        ' On first run the ini gets an empty path and scale -1, so ResizePic fits picWorld to the
        ' panel, and File.Exists on the empty path is false, so SelectExe opens.
        If Not File.Exists(ini) Then
            File.Create(ini).Close()
            WriteINIString("PATH", "DK4MOD", String.Empty)
            WriteINIString("CONFIG", "LastScale", -1)
        End If
        gamepath = GetINIString("PATH", "DK4MOD")
        n = GetINIInt("CONFIG", "LastScale")
        tool.SelectedIndex = n
        Me.ResizePic(n)
        If File.Exists(gamepath) Then Me.GetInfo() Else Me.SelectExe()

    End Sub
    Private Sub frm_FormClosing(ByVal sender As Form, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the scale index so the next frm_Load restores it.
        WriteINIString("CONFIG", "LastScale", tool.SelectedIndex)
    End Sub
#End Region

#Region "菜单栏"
    Private Sub mnu_Click(ByVal sender As ToolStripMenuItem, ByVal e As EventArgs) Handles _
            mnuExit.Click, mnuAbout.Click
        If (sender Is mnuExit) Then
            Me.Close()
        ElseIf (sender Is mnuAbout) Then
            frmAbout.ShowDialog()
        End If
    End Sub
#End Region

#Region "状态栏"
    Private Sub sta_Click(ByVal sender As ToolStripButton, ByVal e As EventArgs) Handles _
        staExe.Click, staRefresh.Click, staSave.Click, staExport.Click
        If (sender Is staExe) Then SelectExe()
        If (sender Is staRefresh) Then Me.ReadStream()
        If (sender Is staSave) Then Me.WriteStream()
        If (sender Is staExport) Then Me.Export()
    End Sub
    Public Sub SelectExe()
        Dim frm As OpenFileDialog = New OpenFileDialog()

        With frm
            .Filter = "exe文件|*.exe"
            .InitialDirectory = gamepath
            .Title = "请指定大4MOD的exe文件..."
            If (.ShowDialog() = DialogResult.OK) Then
                ' Writes the path straight to the ini and reads it back, so gamepath matches what
                ' is stored.
                WritePrivateProfileString("PATH", "DK4MOD", .FileName, ini)
                gamepath = GetINIString("PATH", "DK4MOD")
                Me.GetInfo()
            End If

        End With
    End Sub
    Public Sub GetInfo()
        Me.WindowState = FormWindowState.Maximized

        dir = Path.GetDirectoryName(gamepath)
        exe = Path.GetFileNameWithoutExtension(gamepath)
        staExe.Text = exe + ".exe"

        ' These buttons need dir, which only exists once an exe has been chosen.
        staRefresh.Enabled = True
        staSave.Enabled = True
        staExport.Enabled = True
        picZoom.Visible = True

        ' frmEdit is shown before ReadStream, which fills it through ReadZoom and ReadChip.
        frmEdit.Show()
        ReadStream()
    End Sub
    Public Sub ReadStream()
        ' Replaces world with a fresh read from disk, so edits not yet saved by WriteStream are
        ' lost on Refresh.
        world = New cWorld(dir + "\World.dat")
        chip = New cLS(dir + "\Chip.dk4")
        chip0 = mBitmap.PbToBmp(chip, 0)

        frmEdit.ReadZoom()
        frmEdit.ReadChip()

        ' The rect must be current before the repaint that Invalidate triggers.
        Me.UpdateRect()
        picWorld.Invalidate()

    End Sub
    Public Sub WriteStream()
        world.Save(dir + "\World.dat")

        Dim strMsg As String = "保存完毕！" + vbCrLf
        MsgBox(strMsg, MsgBoxStyle.Information, Me.Text)
    End Sub
    Public Sub Export()
        Dim frm As New SaveFileDialog()
        Dim bmp() As Byte
        Dim strMsg As String

        ' With no scale chosen (-1, as on first run) there is no map to export.
        If tool.SelectedIndex = -1 Then
            strMsg = "请先选择比例！" + vbCrLf
            MsgBox(strMsg, MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        With frm
            .Filter = "位图文件|*.bmp"
            .InitialDirectory = My.Application.Info.DirectoryPath
            If (.ShowDialog() = DialogResult.OK) Then
                ' Writes the bytes returned by mBitmap.地图 for the selected scale index to the file
                ' as they are.
                bmp = mBitmap.地图(tool.SelectedIndex)
                File.WriteAllBytes(.FileName, bmp)
                strMsg = "导出完毕！" + vbCrLf
                MsgBox(strMsg, MsgBoxStyle.Information, Me.Text)
            End If
        End With
    End Sub

#End Region

#Region "Scale工具条"
    Private Sub tool_ItemClicked(ByVal sender As ToolStrip, ByVal e As ToolStripItemClickedEventArgs) Handles tool.ItemClicked
        ' Clicking the scale button that is already checked does nothing.
        If TryCast(e.ClickedItem, ToolStripButton).Checked Then
        Else
            Dim i As Int32 = sender.Items.IndexOf(e.ClickedItem)

            tool.SelectedIndex = i
            ResizePic(i)
            UpdateRect()
            picWorld.Invalidate()
        End If
    End Sub

    Public Sub ResizePic(ByVal i As Int32)
        '保存缩放倍率
        picWorld.i = i

        ' 2 ^ i is a Double that is rounded into Int32. For i = 2, m = 4, so picWorld is 10000 x
        ' 5000 and picZoom is 64 x 64 at pZoom * 4.
        Dim m As Int32 = 2 ^ i

        ' Index -1 means no scale is chosen: picWorld just fills the panel and picZoom returns to
        ' the origin.
        If (i = -1) Then
            picWorld.Size = pnl.ClientSize
            picZoom.Size = New Size(16, 16)
            picZoom.Location = New Point(0, 0)
        Else
            picWorld.Size = New Size(2500 * m, 1250 * m)
            picZoom.Size = New Size(16 * m, 16 * m)
            picZoom.Location = New Point(pZoom.X * m, pZoom.Y * m)
            ' Scrolls the panel so the section marker stays in view after the resize.
            pnl.ScrollControlIntoView(picZoom)
        End If
    End Sub
#End Region

#Region "Map"
    Private Sub pnl_Scroll(ByVal sender As Panel, ByVal e As ScrollEventArgs) Handles pnl.Scroll
        Me.UpdateRect()
        picWorld.Invalidate()
    End Sub

    Private Sub pnl_SizeChanged(ByVal sender As Panel, ByVal e As EventArgs) Handles pnl.SizeChanged
        Me.UpdateRect()
        picWorld.Invalidate()
    End Sub

    Private Sub picZoom_MouseDown(ByVal sender As PictureBox, ByVal e As MouseEventArgs) Handles picZoom.MouseDown
        If (sender Is picZoom) AndAlso (e.Button = MouseButtons.Left) Then
            With sender
                .Cursor = Cursors.SizeAll
                ' Tag = 1 marks a drag in progress for pic_MouseMove, and pic_MouseUp clears it.
                .Tag = 1
            End With
            Me.mZoom = e.Location
        End If
    End Sub

    Private Sub pic_MouseUp(ByVal sender As PictureBox, ByVal e As MouseEventArgs) Handles picZoom.MouseUp
        If (sender Is picZoom) AndAlso (e.Button = MouseButtons.Left) Then
            With sender
                .Cursor = Cursors.Default
                .Tag = Nothing
            End With
            ' frmEdit rereads the section only on release, not on every move of the drag.
            frmEdit.ReadZoom()
        End If
    End Sub

    ''' <summary>
    ''' picWorld.rect is the part of picWorld that pnl shows, in picWorld's own coordinates.
    ''' </summary>
    Public Sub UpdateRect()
        ' AutoScrollPosition is negative when the panel is scrolled. Scrolled to (300, 100) with
        ' an 800 x 600 client area, the rect is (300, 100, 800, 600), clipped to picWorld's size.
        picWorld.rect = Rectangle.Intersect(New Rectangle(-pnl.AutoScrollPosition.X, -pnl.AutoScrollPosition.Y,
            pnl.ClientSize.Width, pnl.ClientSize.Height), New Rectangle(Point.Empty, picWorld.Size))
    End Sub

    Private Sub pic_MouseClick(ByVal sender As myPictureBox, ByVal e As MouseEventArgs)
        ' With no scale (i = -1), picWorld is not drawn to tile size, so clicks are ignored.
        If (e.Button = MouseButtons.Left) AndAlso picWorld.i > -1 Then
            MoveZoom(e.Location)
            frmEdit.ReadZoom()
        End If
    End Sub

    Private Sub pic_MouseMove(ByVal sender As PictureBox, ByVal e As MouseEventArgs)
        If sender.Tag = 1 AndAlso picWorld.i > -1 Then
            ' The new location is the current one plus the pointer's shift from the grab point, so
            ' the grabbed spot stays under the cursor.
            MoveZoom(sender.Location + New Size(e.X - mZoom.X, e.Y - mZoom.Y))
        End If
    End Sub

    ''' <summary>
    ''' Puts the section's top-left tile at pixel p of picWorld, on whole tiles and inside the
    ''' 2500 x 1250 map, and places picZoom there.
    ''' </summary>
    Private Sub MoveZoom(ByVal p As Point)
        Dim m As Int32 = 2 ^ picWorld.i
        ' Integer division snaps the pixel to a tile. With m = 4 and p = (1000, -8), pZoom becomes
        ' (250, 0). The upper clamps of 2484 and 1234 keep all 16 tiles inside the map.
        pZoom = New Point(Math.Min(Math.Max(p.X \ m, 0), 2500 - 16), Math.Min(Math.Max(p.Y \ m, 0), 1250 - 16))
        picZoom.Location = New Point(pZoom.X * m, pZoom.Y * m)
    End Sub

#End Region

End Class
