''' <summary>
''' Input that the tests make themselves: LS11 archives, palette images and a game folder.
''' </summary>
Module Data
    ''' <summary>
    ''' The number code as a string of bits: n - 1 ones and a zero, then n bits.
    ''' </summary>
    Function Code(value As Integer) As String
        Dim n As Integer = 1
        Do While value - ((1 << n) - 2) >= 1 << n
            n += 1
        Loop
        Return New String("1"c, n - 1) & "0" & Convert.ToString(value - ((1 << n) - 2), 2).PadLeft(n, "0"c)
    End Function

    Function Bits(s As String) As Byte()
        Dim b((s.Length + 7) \ 8 - 1) As Byte
        For i As Integer = 0 To s.Length - 1
            If s(i) = "1"c Then b(i \ 8) = b(i \ 8) Or CByte(128 >> (i Mod 8))
        Next
        Return b
    End Function

    ''' <summary>
    ''' An LS11 file; each item is its coded bits and its unpacked size.
    ''' </summary>
    Function Archive(dict() As Byte, ParamArray items() As KeyValuePair(Of String, Integer)) As Byte()
        Dim file As New IO.MemoryStream, data As New IO.MemoryStream
        file.Write(Text.Encoding.ASCII.GetBytes("LS11"), 0, 4)
        file.Write(New Byte(11) {}, 0, 12)
        file.Write(dict, 0, 256)
        For Each item In items
            Dim stored() As Byte = Bits(item.Key)
            For Each value As Integer In {stored.Length, item.Value, 276 + 12 * items.Length + data.Length}
                file.Write({CByte(value >> 24), CByte(value >> 16 And 255), CByte(value >> 8 And 255), CByte(value And 255)}, 0, 4)
            Next
            data.Write(stored, 0, stored.Length)
        Next
        file.Write(New Byte(3) {}, 0, 4)
        data.WriteTo(file)
        Return file.ToArray()
    End Function

    Function Identity() As Byte()
        Dim dict(255) As Byte
        For i As Integer = 0 To 255
            dict(i) = CByte(i)
        Next
        Return dict
    End Function

    ''' <summary>
    ''' Codes every byte as its dictionary number, for the identity dictionary.
    ''' </summary>
    Function Literals(bytes() As Byte) As KeyValuePair(Of String, Integer)
        Dim s As New Text.StringBuilder
        For Each b As Byte In bytes
            s.Append(Code(b))
        Next
        Return New KeyValuePair(Of String, Integer)(s.ToString(), bytes.Length)
    End Function

    ''' <summary>
    ''' A palette image: UInt16 0, UInt16 palette count, Int32 width and height, RGB, indexes.
    ''' </summary>
    Function Image(palette() As Byte, width As Integer, height As Integer, pixels() As Byte) As Byte()
        Dim s As New IO.MemoryStream, w As New IO.BinaryWriter(s)
        w.Write(0US) : w.Write(CUShort(palette.Length \ 3)) : w.Write(width) : w.Write(height)
        w.Write(palette) : w.Write(pixels)
        Return s.ToArray()
    End Function

    ' The sheet's colour index at (x, y) and the world's tile at (x, y).
    Function SheetPixel(x As Integer, y As Integer) As Byte
        Return CByte((x * 3 + y * 5) Mod 256)
    End Function
    Function Tile(x As Integer, y As Integer) As Short
        Return CShort((x * 3 + y * 7) Mod 1024)
    End Function

    ''' <summary>
    ''' A game folder: Chip.dk4 whose item 0 is a 256 x 1024 sheet, World.dat of Tile(x, y), and
    ''' an empty DK4MOD.exe, whose path is returned.
    ''' </summary>
    Function MakeGame() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "dk4mod-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim palette(767) As Byte, pixels(256 * 1024 - 1) As Byte, world(2500 * 1250 * 2 - 1) As Byte
        For i As Integer = 0 To 255
            palette(3 * i) = CByte(i) : palette(3 * i + 1) = CByte(255 - i) : palette(3 * i + 2) = CByte(i \ 2)
        Next
        For y As Integer = 0 To 1023
            For x As Integer = 0 To 255
                pixels(y * 256 + x) = SheetPixel(x, y)
            Next
        Next
        For y As Integer = 0 To 1249
            For x As Integer = 0 To 2499
                BitConverter.GetBytes(Tile(x, y)).CopyTo(world, 2 * (y * 2500 + x))
            Next
        Next
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "Chip.dk4"), Archive(Identity(), Literals(Image(palette, 256, 1024, pixels))))
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "World.dat"), world)
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "DK4MOD.exe"), New Byte() {})
        Return IO.Path.Combine(folder, "DK4MOD.exe")
    End Function
End Module
