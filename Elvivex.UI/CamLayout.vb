Imports Elvivex.LIB

''' <summary>
''' One cell of a layout as the layout lists it: the camera shown, the server it comes from, and
''' its tour number when the cell runs a camera tour.
''' </summary>
Public Class CamLayout
    Public c As Camera
    Public lsi As LocalServerItem
    Public TourNumber As Integer
End Class
