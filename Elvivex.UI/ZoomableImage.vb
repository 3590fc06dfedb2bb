''' <summary>A picture of the local player that can be shown enlarged.</summary>
Public Class ZoomableImage
    Inherits PictureBox
End Class
