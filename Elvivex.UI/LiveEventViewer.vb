''' <summary>
''' Declares the LiveEventViewer class; the body here is empty.
''' </summary>
Public Class LiveEventViewer

End Class
