' Converts the program's packed 8-bit images into Windows BMP byte arrays, and renders the tile
' map from the global tile sheet chip0 and the global world tile grid. PbToBmp reads a header
' holding a palette count, width and height, then an optional RGB palette and row-major pixel
' bytes, and writes a bottom-up BMP with padded rows. The cLS overload lets an image with no
' palette borrow the palette of item 0. The map routines copy chip0's header and palette, patch
' its size fields, and write top-down pixel rows by sampling each tile's square out of chip0. 网格
' draws a dotted 16-pixel grid over a bitmap.
Imports System.IO
Imports System.Drawing.Drawing2D
Module mBitmap
    ''' <summary>
    ''' When Pal is given, its length replaces the stored palette count and no palette bytes are
    ''' read, so pixel data is taken from offset 12, straight after width and height.
    ''' </summary>
    Function PbToBmp(Pb() As Byte,
            Optional ByVal Pal() As Color = Nothing) As Byte()
        Dim ms As New MemoryStream(Pb)
        Dim br As New BinaryReader(ms)
        Dim bt As New MemoryStream()
        Dim bw As New BinaryWriter(bt)

        Dim HdrSize As UInteger
        Dim PalEntry As UShort
        With br
            ' The palette count sits at offset 2 after two skipped bytes, and width and height
            ' follow as two Int32 values.
            ms.Position = 2
            PalEntry = .ReadUInt16
        End With
        Dim BmpSize As UInteger,
            Height As Integer,
            Width As Integer,
            LineWidth As Integer,
            DataSize As UInteger
        Dim Data() As Byte
        With br
            If Not IsNothing(Pal) Then PalEntry = CUShort(Pal.Length)
            ' The 54 bytes are the 14-byte file header plus the 40-byte info header, and each
            ' palette entry adds 4 bytes, so 256 entries give a pixel-data offset of 1078.
            HdrSize = 54 + PalEntry * 4
            Width = .ReadInt32
            Height = .ReadInt32
            DataSize = Width * Height
            ' BMP rows must be a multiple of 4 bytes, so the width is rounded up: width 10 gives a
            ' line width of 12, and width 8 stays 8.
            LineWidth = If((Width Mod 4) = 0, Width, ((Width \ 4) + 1) * 4)
            BmpSize = LineWidth * Height
            BmpSize += HdrSize

            If IsNothing(Pal) Then
                ReDim Pal(PalEntry - 1)
                For i As Integer = 0 To PalEntry - 1
                    ' Arguments are read left to right, so each stored triple is red, green, blue;
                    ' the BMP palette below writes them back as blue, green, red plus a zero byte.
                    Pal(i) = Color.FromArgb(.ReadByte,
                        .ReadByte,
                        .ReadByte)
                Next
            End If
            ' Source pixels are one byte each with no row padding, top row first.
            Data = br.ReadBytes(CInt(DataSize))
        End With

        With bw
            'Bitmap File Header
            .Write(System.Text.Encoding.Default.GetBytes("BM"))
            .Write(BmpSize)
            ' An Int32 zero fills both reserved UInt16 fields.
            .Write(0)
            .Write(HdrSize)

            'Bitmap Information Header
            .Write(40)
            .Write(Width)
            ' A positive height marks a bottom-up BMP, which is why rows are written from Height -
            ' 1 down to 0.
            .Write(Height)
            .Write(1US)
            .Write(8US)
            .Write(0)
            .Write(BmpSize - HdrSize)
            ' One Int64 zero covers both the horizontal and vertical resolution fields.
            .Write(0L)
            ' Colors-used and colors-important both get the palette count.
            .Write(CUInt(PalEntry))
            .Write(CUInt(PalEntry))

            'Bitmap Palette Entry
            For i As Integer = 0 To PalEntry - 1
                .Write(Pal(i).B)
                .Write(Pal(i).G)
                .Write(Pal(i).R)
                .Write(CByte(0))
            Next

            'Bitmap Image Data
            For h As Integer = Height - 1 To 0 Step -1
                ' Columns from Width up to LineWidth are zero padding, while h * Width + w picks
                ' the pixel from the unpadded source.
                For w As Integer = 0 To LineWidth - 1
                    .Write(If(w < Width,
                        Data(h * Width + w),
                        CByte(0)))
                Next
            Next
        End With

        PbToBmp = bt.ToArray
    End Function

    ''' <summary>
    ''' Item 0's palette is the shared fallback: any other item whose stored palette count is 0 is
    ''' converted with item 0's colors, and otherwise with its own.
    ''' </summary>
    Function PbToBmp(Ls As cLS, i As Integer) As Byte()
        Dim Pb() As Byte = Ls.item(0, True)
        If i = 0 Then
            Return PbToBmp(Pb, Nothing)
        Else
            Dim ms As New MemoryStream(Pb)
            Dim br As New BinaryReader(ms)

            Dim PalEntry As UShort
            Dim Pal() As Color
            With br
                ms.Position = 2
                PalEntry = .ReadUInt16
                ' Item 0's width and height are read only to step past them to its palette bytes.
                .ReadInt32()
                .ReadInt32()

                ReDim Pal(PalEntry - 1)
                For j As Integer = 0 To PalEntry - 1
                    Pal(j) = Color.FromArgb(.ReadByte,
                        .ReadByte,
                        .ReadByte)
                Next
            End With

            Pb = Ls.item(i, True)
            ms = New MemoryStream(Pb)
            br = New BinaryReader(ms)
            With br
                ms.Position = 2
                PalEntry = .ReadUInt16
                ' This item stores no palette, so item 0's colors are passed in and its pixel
                ' bytes are read from offset 12.
                If PalEntry = 0 Then Return PbToBmp(Pb, Pal)
            End With

            Return PbToBmp(Pb)
        End If
    End Function

    ''' <summary>
    ''' Returns a copy of bmp with dotted highlight-colored lines on the last pixel column and row
    ''' of each full 16-pixel cell. For a 50-by-40 image, w is 3 and h is 2, which gives vertical
    ''' lines at x 15, 31 and 47 running down to y 32, and horizontal lines at y 15 and 31 running
    ''' across to x 48.
    ''' </summary>
    Function 网格(bmp As Bitmap) As Bitmap
        Dim w As Integer = bmp.Width \ 16,
            h As Integer = bmp.Height \ 16
        Dim bitmap1 As New Bitmap(bmp)
        Dim graphics1 As Graphics = Graphics.FromImage(bitmap1)
        Dim pen1 As New Pen(SystemColors.Highlight)
        pen1.DashStyle = Drawing2D.DashStyle.Dot

        For x As Integer = 1 To w
            graphics1.DrawLine(pen1,
                16 * x - 1, 0,
                16 * x - 1, 16 * h)
        Next
        For y As Integer = 1 To h
            graphics1.DrawLine(pen1,
                0, 16 * y - 1,
                16 * w, 16 * y - 1)
        Next
        graphics1.Dispose()
        pen1.Dispose()

        Return bitmap1
    End Function

    Function 地图(i As Integer) As Byte()
        ' chip0 is read as a BMP: offset 18 holds its width and offset 10 its pixel-data offset. r
        ' is the side of one tile in sheet pixels, because the sheet is treated as 16 tiles wide.
        Dim r As Double = BitConverter.ToInt32(chip0, 18) / 16,
            dataOffset As Integer = BitConverter.ToInt32(chip0, 10)

        Dim bt As New MemoryStream
        bt.Write(chip0, 0, dataOffset)
        Dim bw As New BinaryWriter(bt)

        ' Each tile side becomes c = 2^i output pixels, so the 2500-by-1250-tile map becomes 2500c
        ' by 1250c pixels. Because 2500c is a multiple of 4, no row padding is needed.
        Dim c As Integer = CInt(2 ^ i),
            width As Integer = 2500 * c,
            height As Integer = 1250 * c,
            size As Integer = width * height,
            filesize As Integer = dataOffset + size
        bt.Position = 2
        bw.Write(filesize)
        bt.Position = 18
        bw.Write(width)
        ' A negative height makes the BMP top-down, so rows are written in map order.
        bw.Write(-height)
        bt.Position = 34
        bw.Write(size)

        bt.Position = dataOffset

        ' Each map row is emitted c times, once for each pixel row py inside the tile, and each
        ' tile in that row contributes c pixels.
        For mapY As Integer = 0 To 1249
            Dim tile As Short
            For py As Integer = 0 To c - 1
                For mapX As Integer = 0 To 2499
                    tile = world(mapX, mapY)
                    Dim x As Integer = tile Mod 16,
                        y As Integer = tile \ 16
                    For px As Integer = 0 To c - 1
                        ' Tile t sits at sheet column t Mod 16 and row t \ 16. Each output pixel
                        ' steps r / c sheet pixels, 16 * r is the byte width of a sheet row, and
                        ' 64 * r - 1 - ... flips the row as for a bottom-up sheet 64 tiles tall.
                        ' For example, with r = 16, c = 4 and t = 17, pixel px 2, py 1 reads 16 +
                        ' 8 + 256 * 1003 bytes past dataOffset. The Double result is rounded to an
                        ' Integer index.
                        bw.Write(chip0(dataOffset +
                             r * x + r / c * px +
                             16 * r * (64 * r - 1 -
                             r * y - r / c * py)))
                    Next
                Next
            Next
        Next

        Return bt.ToArray
    End Function

    ''' <summary>
    ''' Builds only the pixels inside rect of the map scaled by c = 2^i, so the visible part can be
    ''' drawn without building the full image.
    ''' </summary>
    Function 地图部分像素(i As Integer, rect As Rectangle) As Bitmap
' Any failing statement, such as an index outside world or chip0, is skipped, and execution
' resumes at the next statement.
On Error Resume Next
        Dim c As Integer = CInt(2 ^ i),
            r As Double = BitConverter.ToInt32(chip0, 18) / 16,
            dataOffset As Integer = BitConverter.ToInt32(chip0, 10)
        Dim bt As New MemoryStream
        bt.Write(chip0, 0, dataOffset)
        Dim bw As New BinaryWriter(bt)

        Dim width As Integer = rect.Width,
            height As Integer = rect.Height
        ' Rows are padded to a multiple of 4 bytes here because rect's width can be any value: a
        ' width of 10 becomes 12.
        Dim lineWidth As Integer = If((width Mod 4) = 0, width, ((width \ 4) + 1) * 4)
        Dim size As Integer = lineWidth * height,
            filesize As Integer = dataOffset + size
        bt.Position = 2
        bw.Write(filesize)
        bt.Position = 18
        bw.Write(width)
        bw.Write(-height)
        bt.Position = 34
        bw.Write(size)

        bt.Position = dataOffset

        Dim mapY As Integer, mapX As Integer, tile As Short
        ' Only the tiles covering rect are walked, and their pixel rows and columns outside rect
        ' are skipped. With c = 4, Top 6 and height 5, mapY runs from 1 to 2, and for mapY 1 the
        ' rows 4 and 5 are skipped.
        For mapY = rect.Top \ c To (rect.Top + height - 1) \ c
            For py As Integer = 0 To c - 1
                If c * mapY + py < rect.Top OrElse
                        c * mapY + py > rect.Top + height - 1 Then Continue For
                For mapX = rect.Left \ c To (rect.Left + width - 1) \ c
                    tile = world(mapX, mapY)
                    Dim x As Integer = tile Mod 16,
                        y As Integer = tile \ 16
                    For px As Integer = 0 To c - 1
                        If c * mapX + px < rect.Left OrElse
                                c * mapX + px > rect.Left + width - 1 Then Continue For

                        bw.Write(chip0(dataOffset +
                            r * x + r / c * px +
                            16 * r * (64 * r - 1 -
                            r * y - r / c * py)))
                    Next
                Next
                ' Each kept row is padded with zero bytes up to lineWidth. The padding comes after
                ' the Continue For check, so skipped rows get none.
                For px As Integer = width To lineWidth - 1
                    bw.Write(CByte(0))
                Next
            Next
        Next

        Return New Bitmap(New MemoryStream(bt.ToArray))
    End Function

    ''' <summary>
    ''' Renders a 16-by-16-tile window whose top-left tile is p, at 16 pixels per tile, giving a
    ''' 256-by-256 image. Since 256 is a multiple of 4, lineWidth equals width.
    ''' </summary>
    Function 地图聚焦部分像素(p As Point) As Bitmap
On Error Resume Next
        Dim c As Integer = 16,
            r As Double = BitConverter.ToInt32(chip0, 18) / 16,
            dataOffset As Integer = BitConverter.ToInt32(chip0, 10)
        Dim bt As New MemoryStream
        bt.Write(chip0, 0, dataOffset)
        Dim bw As New BinaryWriter(bt)

        Dim width As Integer = 256,
            height As Integer = 256
        Dim lineWidth As Integer = If((width Mod 4) = 0, width, ((width \ 4) + 1) * 4)
        Dim size As Integer = lineWidth * height,
            filesize As Integer = dataOffset + size
        bt.Position = 2
        bw.Write(filesize)
        bt.Position = 18
        bw.Write(width)
        bw.Write(-height)
        bt.Position = 34
        bw.Write(size)

        bt.Position = dataOffset

        Dim mapY As Integer, mapX As Integer, tile As Short
        For mapY = p.Y To p.Y + 15
            For py As Integer = 0 To c - 1
                For mapX = p.X To p.X + 15
                    tile = world(mapX, mapY)
                    Dim x As Integer = tile Mod 16,
                        y As Integer = tile \ 16
                    For px As Integer = 0 To c - 1
                        bw.Write(chip0(dataOffset +
                            r * x + r / c * px +
                            16 * r * (64 * r - 1 -
                            r * y - r / c * py)))
                    Next
                Next
            Next
        Next

        Return New Bitmap(New MemoryStream(bt.ToArray))
    End Function
End Module
