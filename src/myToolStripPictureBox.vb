''' <summary>
''' Hosts a PictureBox inside a ToolStrip and passes its border style and image through; setting a
''' non-null image also resizes the host to fit.
''' </summary>
Public Class myToolStripPictureBox
    Inherits ToolStripControlHost

    Public Sub New()
        ' 调用基类构造函数执行初始化。
        MyBase.New(New PictureBox())
        Me.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Public ReadOnly Property PictureBox() As PictureBox
        Get
            ' This is the PictureBox the constructor handed to the base class, so the cast
            ' succeeds.
            Return TryCast(MyBase.Control, PictureBox)
        End Get
    End Property

    Public Property BorderStyle() As BorderStyle
        Get
            Return PictureBox.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            PictureBox.BorderStyle = value
        End Set
    End Property

    Public Property PicImage() As Image
        Get
            Return PictureBox.Image
        End Get
        Set(ByVal value As Image)
            If IsNothing(value) Then
                ' Clearing the image leaves the host's size unchanged.
                PictureBox.Image = Nothing
            Else
                PictureBox.Image = value
                ' Adds two pixels in each dimension, so a 16x16 image makes the host 18x18.
                Me.Size = New Size(value.Width + 2, value.Height + 2)
            End If
        End Set
    End Property

End Class
