<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests
    <Fact>
    Sub AboutOpensAndItsOkClosesIt()
        ' Each form test runs inside Run, on an STA thread with its own default form instances.
        Run(Sub()
                Dim shown As Boolean
                WhenDialogOpens(Sub(f)
                                    ' Runs while the About dialog blocks the menu click: it checks
                                    ' that the open modal is frmAbout, then presses its button.
                                    shown = f Is Forms.frmAbout AndAlso f.Visible
                                    Forms.frmAbout.btn.PerformClick()
                                End Sub)
                Forms.frmMain.mnuAbout.PerformClick()
                Assert.True(shown)
                Assert.False(Forms.frmAbout.Visible)
            End Sub)
    End Sub

    <Fact>
    Sub StartLoadsTheStoredGameAtTheStoredScaleAndExitStoresTheScale()
        Run(Sub()
                ' With scale index 1 stored, the map opens at 2 pixels a tile: 2500 x 1250 tiles
                ' give 5000 x 2500.
                Dim exe As String = Start(1)
                With Forms.frmMain
                    Assert.Equal(IO.Path.GetDirectoryName(exe), .dir)
                    Assert.Equal("DK4MOD.exe", .staExe.Text)
                    Assert.True(.staSave.Enabled)
                    Assert.Equal(1, .tool.SelectedIndex)
                    Assert.Equal(New Size(5000, 2500), .picWorld.Size)
                    Assert.Equal(Tile(2499, 1249), world(2499, 1249))
                    Assert.Equal(New Size(256, 1024), Forms.frmEdit.picChip.Image.Size)
                    ' The section starts at pZoom (0,0), which Start resets, and spans 16 x 16
                    ' tiles.
                    Assert.Equal("(0,0)-(15,15) 16x16", Forms.frmEdit.lblRect.Text)

                    ' A ToolStripButton is no Control, so the strip's own mouse events are raised
                    ' at a point inside the button.
                    Dim center As Point = .scale2.Bounds.Location + New Size(5, 5)
                    Mouse(.tool, "MouseMove", MouseButtons.None, center.X, center.Y)
                    Mouse(.tool, "MouseDown", MouseButtons.Left, center.X, center.Y)
                    Mouse(.tool, "MouseUp", MouseButtons.Left, center.X, center.Y)
                    ' Index 2 gives 4 pixels a tile.
                    Assert.Equal(New Size(10000, 5000), .picWorld.Size)
                    .mnuExit.PerformClick()
                    Assert.False(.Visible)
                End With
                Assert.Equal(2, GetINIInt("CONFIG", "LastScale"))
            End Sub)
    End Sub

    <Fact>
    Sub ClickOrDragPicksASectionInsideTheMap()
        Run(Sub()
                Start(1)
                With Forms.frmMain
                    ' At 2 pixels a tile, pixel (101,61) is tile (50,30), and the frame sits at
                    ' that tile's pixel (100,60).
                    Mouse(.picWorld, "MouseClick", MouseButtons.Left, 101, 61)
                    Assert.Equal(New Point(50, 30), pZoom)
                    Assert.Equal(New Point(100, 60), .picZoom.Location)
                    Assert.Equal("(50,30)-(65,45) 16x16", Forms.frmEdit.lblRect.Text)

                    Mouse(.picWorld, "MouseClick", MouseButtons.Left, 4999, 2499)
                    ' The last pixel is tile (2499,1249); the section is pulled back to (2500 -
                    ' 16, 1250 - 16).
                    Assert.Equal(New Point(2484, 1234), pZoom)

                    ' Grabbed at (5, 5), the frame moves by whole tiles and stays inside the map.
                    Mouse(.picZoom, "MouseDown", MouseButtons.Left, 5, 5)
                    Mouse(.picZoom, "MouseMove", MouseButtons.Left, -15, 60)
                    Mouse(.picZoom, "MouseUp", MouseButtons.Left, -15, 60)
                    ' -20 pixels is -10 tiles, so 2484 becomes 2474; +55 pixels down would pass
                    ' 1234, the lowest start, so y stays.
                    Assert.Equal(New Point(2474, 1234), pZoom)
                    Assert.Equal("(2474,1234)-(2489,1249) 16x16", Forms.frmEdit.lblRect.Text)
                    .Close()
                End With
            End Sub)
    End Sub

    <Fact>
    Sub ScrollingShowsTheVisiblePartOfTheMap()
        Run(Sub()
                Start(1)
                With Forms.frmMain
                    .pnl.AutoScrollPosition = New Point(300, 200)
                    ' Setting AutoScrollPosition raises no Scroll event, so the protected OnScroll
                    ' is called by reflection.
                    GetType(ScrollableControl).GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                        Invoke(.pnl, {New ScrollEventArgs(ScrollEventType.EndScroll, 0)})
                    ' The map's paint rectangle becomes the visible client area, in map pixels.
                    Assert.Equal(New Rectangle(300, 200, .pnl.ClientSize.Width, .pnl.ClientSize.Height), .picWorld.rect)
                    .Close()
                End With
            End Sub)
    End Sub

    <Fact>
    Sub OkWritesPaintedCellsSaveStoresThemUndoAndRefreshDropThem()
        Run(Sub()
                Dim file As String = IO.Path.Combine(IO.Path.GetDirectoryName(Start(1)), "World.dat")
                With Forms.frmEdit
                    ' (40, 70) on the sheet is tile 2 + 16 x 4.
                    Mouse(.picChip, "MouseDown", MouseButtons.Left, 40, 70)
                    Assert.Equal("当前色块#66", .lblColor.Text)
                    ' pZoom is (0,0), so these cells are world tiles (2,0) and (15,15); they stay
                    ' out of world until FnOk, and (3,0) stays as loaded.
                    Mouse(.picZoom, "MouseDown", MouseButtons.Left, 37, 5)
                    Mouse(.picZoom, "MouseDown", MouseButtons.Left, 250, 250)
                    .FnOk.PerformClick()
                    Assert.Equal(66S, world(2, 0))
                    Assert.Equal(66S, world(15, 15))
                    Assert.Equal(Tile(3, 0), world(3, 0))

                    WhenDialogOpens(Sub(f) f.Close())
                    ' Save opens a modal form, which the answer closes.
                    Forms.frmMain.staSave.PerformClick()
                    Dim saved() As Byte = IO.File.ReadAllBytes(file)
                    Assert.Equal(66S, BitConverter.ToInt16(saved, 2 * (0 * 2500 + 2)))
                    Assert.Equal(66S, BitConverter.ToInt16(saved, 2 * (15 * 2500 + 15)))

                    Mouse(.picZoom, "MouseDown", MouseButtons.Left, 100, 100)
                    .FnUndo.PerformClick()
                    Assert.Equal(Tile(6, 6), world(6, 6))
                    Mouse(.picZoom, "MouseDown", MouseButtons.Left, 100, 100)
                    .FnOk.PerformClick()
                    Assert.Equal(66S, world(6, 6))
                    ' Refresh reloads World.dat as saved before (6,6) was painted, so (6,6) goes
                    ' back while (2,0) keeps 66.
                    Forms.frmMain.staRefresh.PerformClick()
                    Assert.Equal(Tile(6, 6), world(6, 6))
                    Assert.Equal(66S, world(2, 0))
                End With
                Forms.frmMain.Close()
            End Sub)
    End Sub

    <Fact>
    Sub RightClickItemShowsTheCellsTileAndPicksIt()
        Run(Sub()
                Start(1)
                With Forms.frmEdit
                    ' Right-clicking cell (3,1) names its world tile in the menu; picking the item
                    ' makes that tile current.
                    Mouse(.picZoom, "MouseDown", MouseButtons.Right, 50, 20)
                    Assert.Equal("色块#" & Tile(3, 1), .mnuColor.Text)
                    .mnuColor.PerformClick()
                    Assert.Equal(CInt(Tile(3, 1)), .ind)
                    Assert.Equal("当前色块#" & Tile(3, 1), .lblColor.Text)
                    .mnu.Close()

                    ' A painted cell shows the painted tile.
                    Mouse(.picChip, "MouseDown", MouseButtons.Left, 0, 0)
                    Mouse(.picZoom, "MouseDown", MouseButtons.Left, 50, 20)
                    ' After tile 0 is painted there without Ok, the menu shows the painted tile,
                    ' not the world's.
                    Mouse(.picZoom, "MouseDown", MouseButtons.Right, 50, 20)
                    Assert.Equal("色块#0", .mnuColor.Text)
                    .mnu.Close()
                End With
                Forms.frmMain.Close()
            End Sub)
    End Sub
End Class
