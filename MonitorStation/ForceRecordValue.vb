''' <summary>
''' Plain data holder pairing a camera ID with iMinutesTilUndo; it has no logic.
''' </summary>
Public Class ForceRecordValue
    Public iCameraID As Integer
    Public iMinutesTilUndo As Integer
End Class
