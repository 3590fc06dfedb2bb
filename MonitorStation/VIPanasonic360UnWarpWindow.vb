' Stands in for the Panasonic 360-degree lens window, whose dewarping library can't be had here:
' a yaw/pitch/roll GenUnWarpWindow that adds no lens correction of its own.
Imports Elvivex.UI

Public Class VIPanasonic360UnWarpWindow
    Inherits GenUnWarpWindow

    Public Sub New(ByVal CameraPosition As Integer)
        MyBase.New(AxisType.YPR, CameraPosition, False)
    End Sub
End Class
