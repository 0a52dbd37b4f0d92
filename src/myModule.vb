''' <summary>
''' Holds the program-wide state that the bitmap routines share: the game path, the zoom point, the
''' INI path beside the executable, world, chip and the tile sheet bytes chip0. It also has two text
''' formatters and two controls. 矩形 prints a rectangle as its top-left point, its inclusive
''' bottom-right point and its size, for example (0,0)-(9,4) 10x5. The double-buffered myPictureBox
''' paints the rect part of the map at zoom i once chip0 is loaded and i is set. myToolStrip's
''' SelectedIndex is the Items index of the first checked button, or -1 if none is checked, and
''' setting it checks only the button at that index.
''' </summary>
Module myModule
    Friend gamepath As String
    Friend pZoom As Point
    Friend ini As String = My.Application.Info.DirectoryPath & "\DK4MOD.ini"
    Friend world As cWorld
    Friend chip As cLS
    Friend chip0() As Byte

    Function 坐标(p As Point)
        坐标 = "(" & p.X & "," & p.Y & ")"
    End Function

    Function 矩形(r As Rectangle)
        矩形 = 坐标(r.Location) & "-" & 坐标(New Point(r.Right - 1, r.Bottom - 1)) &
            " " & r.Width & "x" & r.Height
    End Function
End Module

Class myPictureBox : Inherits PictureBox
    Friend rect As Rectangle
    Friend i As Integer = -1

    Sub New()
        MyBase.New()

        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        If chip0 IsNot Nothing AndAlso i > -1 Then
            pe.Graphics.DrawImage(地图部分像素(i, rect), rect.Location)
        End If
    End Sub
End Class

Public Class myToolStrip : Inherits ToolStrip
    Sub New()
        MyBase.New()
    End Sub

    Property SelectedIndex As Integer
        Get
            Dim i As Integer = -1
            For Each item As ToolStripItem In Me.Items
                If GetType(ToolStripButton).IsInstanceOfType(item) Then
                    Dim tsItem As ToolStripButton = TryCast(item, ToolStripButton)
                    If tsItem.Checked Then
                        i = Me.Items.IndexOf(tsItem)
                        Exit For
                    End If
                End If
            Next
            Return i
        End Get
        Set(value As Integer)

            For Each item As ToolStripItem In Me.Items
                If GetType(ToolStripButton).IsInstanceOfType(item) Then
                    Dim tsItem As ToolStripButton = TryCast(item, ToolStripButton)
                    tsItem.Checked = Me.Items.IndexOf(tsItem) = value
                End If
            Next

        End Set
    End Property
End Class
