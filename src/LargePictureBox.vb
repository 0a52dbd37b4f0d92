''' <summary>
''' Draws, on each paint, the image mBitmap.地图部分像素 returns for index i and rect, placed at rect's
''' top-left corner, with double-buffered user painting.
''' </summary>
Friend Class LargePictureBox
    Inherits PictureBox

    Friend rect As Rectangle
    ''' <summary>
    ''' While this stays -1, OnPaint draws nothing.
    ''' </summary>
    Friend i As Integer = -1

    Sub New()

        MyBase.New()

        ' 将此控件设置为在我的双缓冲区上绘制，  
        ' 这样，它将最小化闪烁。 

        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)


        If chip0 IsNot Nothing AndAlso i > -1 Then
            pe.Graphics.DrawImage(mBitmap.地图部分像素(i, rect), rect.Location)
        End If

    End Sub

End Class
