''' <summary>
''' Builds archives, palette images and a game folder with the Data module, then checks what cLS,
''' PbToBmp, cWorld and the export 地图 make of them, byte by byte or pixel by pixel. The export test
''' sets the module fields world, chip and chip0 before it calls 地图. Two tests write test.ls in the
''' working directory.
''' </summary>
Public Class FileTests
    <Fact>
    Sub ArchiveUnpacksDictionaryBytesAndBackCopies()
        ' A reversed dictionary makes each literal byte 255 minus its number, so a decoded byte is
        ' never just the raw number.
        Dim dict(255) As Byte
        For i As Integer = 0 To 255
            dict(i) = CByte(255 - i)
        Next
        ' Numbers 0 and 1; 258 (2 back) with k 2, overlapping what it writes; 5; 262 (6 back) with
        ' k 0.
        Dim coded As String = "00" & "01" & "1111111000000100" & "1000" & "1011" & "1111111000001000" & "00"
        ' Item 0 is Code(7), six bits padded to one byte, so item 1 starts at 301: a 272-byte
        ' head, two 12-byte entries, the 4-byte end mark and that byte.
        IO.File.WriteAllBytes("test.ls", Archive(dict, New KeyValuePair(Of String, Integer)(Code(7), 1),
                                                New KeyValuePair(Of String, Integer)(coded, 11)))
        Dim ls As New cLS("test.ls")

        ' Trace: 255 and 254, then 258 copies 2 + 3 = 5 bytes from two back, each reading a byte
        ' just written; 1011 is 5, giving 250; 262 copies positions 2 to 4.
        Assert.Equal(New Byte() {255, 254, 255, 254, 255, 254, 255, 250, 255, 254, 255}, ls.item(1, True))
        ' Read after item 1, item 0 still decodes, since each call starts from its own offset.
        Assert.Equal(New Byte() {248}, ls.item(0, True))
        Assert.Equal(Bits(coded), ls.item(1, False))
    End Sub

    <Fact>
    Sub PaletteImagesBecomeBmpsAndItem0LendsItsPalette()
        Dim own() As Byte = Image({10, 20, 30, 40, 50, 60}, 3, 2, {0, 1, 1, 1, 0, 0})
        Dim borrowing() As Byte = Image({}, 3, 2, {1, 1, 0, 0, 0, 1})
        IO.File.WriteAllBytes("test.ls", Archive(Identity(), Literals(own), Literals(borrowing)))
        Dim ls As New cLS("test.ls")

        ' Headers of 14 and 40 bytes, two BGR0 entries, rows of 4 bytes from the bottom up.
        Dim head As New IO.MemoryStream, w As New IO.BinaryWriter(head)
        ' 70 is 14 + 40 header bytes, 8 palette bytes and 8 pixel bytes, so pixels start at 62.
        w.Write("BM".ToCharArray()) : w.Write(70) : w.Write(0) : w.Write(62)
        w.Write(40) : w.Write(3) : w.Write(2) : w.Write(1US) : w.Write(8US) : w.Write(0) : w.Write(8)
        w.Write(0L) : w.Write(2) : w.Write(2) : w.Write(New Byte() {30, 20, 10, 0, 60, 50, 40, 0})

        ' Rows of 3 pixels pad to 4 and run bottom up, so row 1 (1, 0, 0) comes first.
        Assert.Equal(head.ToArray().Concat(New Byte() {1, 0, 0, 0, 0, 1, 1, 0}).ToArray(), PbToBmp(ls, 0))
        Assert.Equal(head.ToArray().Concat(New Byte() {0, 0, 1, 0, 1, 1, 0, 0}).ToArray(), PbToBmp(ls, 1))
    End Sub

    <Fact>
    Sub WorldSavesTheTileItHoldsInTheSameLayout()
        Dim folder As String = IO.Path.GetDirectoryName(MakeGame())
        Dim before() As Byte = IO.File.ReadAllBytes(IO.Path.Combine(folder, "World.dat"))
        Dim w As New cWorld(IO.Path.Combine(folder, "World.dat"))
        Assert.Equal(Tile(2499, 1249), w(2499, 1249))
        Assert.Equal(Tile(7, 3), w(7, 3))

        w(10, 20) = 999
        w.Save(IO.Path.Combine(folder, "Saved.dat"))
        Dim after() As Byte = IO.File.ReadAllBytes(IO.Path.Combine(folder, "Saved.dat"))
        BitConverter.GetBytes(999S).CopyTo(before, 2 * (20 * 2500 + 10))
        Assert.Equal(before, after)
        w = New cWorld(IO.Path.Combine(folder, "Saved.dat"))
        Assert.Equal(999S, w(10, 20))
    End Sub

    <Fact>
    Sub ExportDrawsEachTilesPixelsFromTheSheet()
        Dim folder As String = IO.Path.GetDirectoryName(MakeGame())
        world = New cWorld(IO.Path.Combine(folder, "World.dat"))
        chip = New cLS(IO.Path.Combine(folder, "Chip.dk4"))
        chip0 = PbToBmp(chip, 0)

        ' At 1:16 a tile is its top-left pixel; at 1:8 it is 2 x 2 pixels, 8 sheet pixels apart.
        For i As Integer = 0 To 1
            Dim c As Integer = 1 << i
            Dim bmp() As Byte = 地图(i)
            Dim offset As Integer = BitConverter.ToInt32(bmp, 10)
            Assert.Equal(2500 * c, BitConverter.ToInt32(bmp, 18))
            ' The negative height means rows run top down; 2500 x c is a multiple of 4, so the
            ' length check shows there is no row padding.
            Assert.Equal(-1250 * c, BitConverter.ToInt32(bmp, 22))
            Assert.Equal(offset + 2500 * 1250 * c * c, bmp.Length)
            For y As Integer = 0 To 1250 * c - 1
                For x As Integer = 0 To 2500 * c - 1
                    Dim t As Integer = Tile(x \ c, y \ c)
                    ' Tile t is at column t Mod 16, row t \ 16 of the sheet; at c = 2, x = 5, y =
                    ' 0 is tile 6, sheet pixel (104, 0).
                    Dim expected As Byte = SheetPixel(16 * (t Mod 16) + (16 \ c) * (x Mod c), 16 * (t \ 16) + (16 \ c) * (y Mod c))
                    ' Assert.Equal runs only on a mismatch, which keeps millions of passing pixels
                    ' cheap.
                    If bmp(offset + y * 2500 * c + x) <> expected Then Assert.Equal(expected, bmp(offset + y * 2500 * c + x))
                Next
            Next
        Next

        ' With no scale chosen there is no map: a message answers, and no file is asked for.
        Run(Sub()
                Start(-1)
                Dim title As String = Nothing
                ' The handler is set before the click, because the click blocks in the modal form
                ' until it closes.
                WhenDialogOpens(Sub(f)
                                    title = f.Text
                                    f.Close()
                                End Sub)
                Forms.frmMain.staExport.PerformClick()
                Assert.Equal(Forms.frmMain.Text, title)
                Forms.frmMain.Close()
            End Sub)
    End Sub
End Class
