''' <summary>
''' An LS11 archive: "LS11" and 12 zero bytes, a 256-byte dictionary, then a 12-byte entry per
''' item (stored size, unpacked size, offset, each a big-endian UInt32) ending with a 4-byte zero.
''' </summary>
Friend Class cLS
    Private data() As Byte
    Private dict(255) As Byte
    Private bit As Long

    Sub New(path As String)
        data = IO.File.ReadAllBytes(path)
        Array.Copy(data, 16, dict, 0, 256)
    End Sub

    Private Function BigEndian(p As Integer) As Integer
        BigEndian = CInt(data(p)) << 24 Or CInt(data(p + 1)) << 16 Or CInt(data(p + 2)) << 8 Or data(p + 3)
    End Function

    ''' <summary>
    ''' The bytes of item i: unpacked when decode is True, else as they are stored.
    ''' </summary>
    Function item(i As Integer, decode As Boolean) As Byte()
        Dim size As Integer = BigEndian(272 + 12 * i),
            full As Integer = BigEndian(276 + 12 * i),
            offset As Integer = BigEndian(280 + 12 * i)
        If Not decode Then
            Dim raw(size - 1) As Byte
            Array.Copy(data, offset, raw, 0, size)
            Return raw
        End If

        Dim out(full - 1) As Byte, n As Integer = 0
        bit = offset * 8L
        Do While n < full
            Dim d As Integer = Number()
            If d < 256 Then
                out(n) = dict(d)
                n += 1
            Else
                ' Copies k + 3 bytes from d - 256 bytes back; a copy may overlap what it writes.
                Dim k As Integer = Number() + 3
                For j As Integer = 1 To k
                    out(n) = out(n - (d - 256))
                    n += 1
                Next
            End If
        Loop
        Return out
    End Function

    ''' <summary>
    ''' Bits are read into a first value until a 0 bit, n bits in all; n more bits form a second
    ''' value, and the number is their sum: 0b gives 0-1, 10bb 2-5, 110bbb 6-13.
    ''' </summary>
    Private Function Number() As Integer
        Dim first As Integer, second As Integer, n As Integer, b As Integer
        Do
            b = NextBit()
            first = first << 1 Or b
            n += 1
        Loop While b = 1
        For j As Integer = 1 To n
            second = second << 1 Or NextBit()
        Next
        Return first + second
    End Function

    Private Function NextBit() As Integer
        NextBit = data(bit \ 8) >> (7 - bit Mod 8) And 1
        bit += 1
    End Function
End Class
