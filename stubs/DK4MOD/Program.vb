' Stand-in for the game DK4MOD, which is not rebuilt: run once, it writes World.dat and Chip.dk4
' beside its exe, for the map designer to read.
Module Program
    ' The archive's dictionary, a permutation of the 256 byte values.
    Private Function Dict(i As Integer) As Byte
        Return CByte((i * 167 + 13) Mod 256)
    End Function

    Sub Main()
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "Chip.dk4"), Archive(TileSheet()))
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "World.dat"), World())
        Console.WriteLine("World.dat and Chip.dk4 written in " & folder)
    End Sub

    ''' <summary>
    ''' A palette image of 16 x 64 tiles of 16 x 16 pixels. Tile t is filled with colour t Mod 256
    ''' and, by t \ 256, has no mark, a bar across, a bar down or a diagonal in another colour.
    ''' </summary>
    Function TileSheet() As Byte()
        Dim image(12 + 768 + 256 * 1024 - 1) As Byte
        BitConverter.GetBytes(CUShort(256)).CopyTo(image, 2)
        BitConverter.GetBytes(256).CopyTo(image, 4)
        BitConverter.GetBytes(1024).CopyTo(image, 8)
        For i As Integer = 0 To 255
            image(12 + 3 * i) = CByte((i And 7) * 36)
            image(13 + 3 * i) = CByte(((i >> 3) And 7) * 36)
            image(14 + 3 * i) = CByte((i >> 6) * 85)
        Next
        For t As Integer = 0 To 1023
            For y As Integer = 0 To 15
                For x As Integer = 0 To 15
                    Dim mark As Boolean = {False, y \ 4 = 2, x \ 4 = 2, x = y}(t \ 256)
                    image(780 + ((t \ 16) * 16 + y) * 256 + (t Mod 16) * 16 + x) =
                        CByte(If(mark, 255 - t Mod 256, t Mod 256))
                Next
            Next
        Next
        Return image
    End Function

    ''' <summary>
    ''' 2500 x 1250 little-endian tile numbers: blocks of 8 x 8 tiles, each block another tile.
    ''' </summary>
    Function World() As Byte()
        Dim data(2500 * 1250 * 2 - 1) As Byte
        For y As Integer = 0 To 1249
            For x As Integer = 0 To 2499
                BitConverter.GetBytes(CShort((x \ 8 + (y \ 8) * 3) Mod 1024)).CopyTo(data, 2 * (y * 2500 + x))
            Next
        Next
        Return data
    End Function

    ''' <summary>
    ''' An LS11 archive holding one item, coded as dictionary bytes and back copies.
    ''' </summary>
    Function Archive(item As Byte()) As Byte()
        Dim code As New BitWriter()
        Dim inverse(255) As Integer
        For i As Integer = 0 To 255
            inverse(Dict(i)) = i
        Next
        Dim n As Integer = 0
        Do While n < item.Length
            ' The longest repeat of what is 1, 16 or 256 bytes back.
            Dim best As Integer = 0, bestLength As Integer = 0
            For Each distance As Integer In {1, 16, 256}
                Dim length As Integer = 0
                Do While distance <= n AndAlso n + length < item.Length AndAlso
                        item(n + length) = item(n + length - distance)
                    length += 1
                Loop
                If length > bestLength Then best = distance : bestLength = length
            Next
            If bestLength >= 3 Then
                code.Number(256 + best)
                code.Number(bestLength - 3)
                n += bestLength
            Else
                code.Number(inverse(item(n)))
                n += 1
            End If
        Loop
        Dim stored() As Byte = code.ToArray()

        Dim file As New IO.MemoryStream()
        file.Write(Text.Encoding.ASCII.GetBytes("LS11"), 0, 4)
        file.Write(New Byte(11) {}, 0, 12)
        For i As Integer = 0 To 255
            file.WriteByte(Dict(i))
        Next
        For Each value As Integer In {stored.Length, item.Length, 288, 0}
            For shift As Integer = 24 To 0 Step -8
                file.WriteByte(CByte((value >> shift) And 255))
            Next
        Next
        file.Write(stored, 0, stored.Length)
        Return file.ToArray()
    End Function

    ''' <summary>
    ''' Writes bits from the highest bit of each byte down.
    ''' </summary>
    Class BitWriter
        Private ReadOnly bytes As New List(Of Byte)
        Private bits As Integer

        Sub Bit(b As Integer)
            If bits Mod 8 = 0 Then bytes.Add(0)
            bytes(bytes.Count - 1) = bytes(bytes.Count - 1) Or CByte(b << (7 - bits Mod 8))
            bits += 1
        End Sub

        ''' <summary>
        ''' n - 1 one bits and a zero make a first value of 2^n - 2; n more bits add the rest.
        ''' </summary>
        Sub Number(value As Integer)
            Dim n As Integer = 1
            Do While value - ((1 << n) - 2) >= (1 << n)
                n += 1
            Loop
            For i As Integer = 1 To n
                Bit(If(i < n, 1, 0))
            Next
            For i As Integer = n - 1 To 0 Step -1
                Bit(((value - ((1 << n) - 2)) >> i) And 1)
            Next
        End Sub

        Function ToArray() As Byte()
            Return bytes.ToArray()
        End Function
    End Class
End Module
