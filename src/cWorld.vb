''' <summary>
''' World.dat: 2500 x 1250 tile numbers, each a little-endian Int16, row by row from the top.
''' </summary>
Friend Class cWorld
    Private tiles(2500 * 1250 - 1) As Short

    Sub New(path As String)
        Dim b() As Byte = IO.File.ReadAllBytes(path)
        Buffer.BlockCopy(b, 0, tiles, 0, b.Length)
    End Sub

    Default Property Item(x As Integer, y As Integer) As Short
        Get
            Return tiles(y * 2500 + x)
        End Get
        Set(value As Short)
            tiles(y * 2500 + x) = value
        End Set
    End Property

    Sub Save(path As String)
        Dim b(tiles.Length * 2 - 1) As Byte
        Buffer.BlockCopy(tiles, 0, b, 0, b.Length)
        IO.File.WriteAllBytes(path, b)
    End Sub
End Class
