''' <summary>
''' A recording server: its settings, its cameras and its users.
''' </summary>
<Serializable()> _
Public Class Server

    Private Const SERVER_TABLE As String = "Servers"

    Public Property ServerID As Integer
    Public Property UniqueServerID As Long
    Public Property ServerName As String = String.Empty
    Public Property IPAddress As String = String.Empty
    Public Property CommandPort As Integer = 4011
    ' The port that streams video.
    Public Property DefaultPort As Integer = 4010
    Public Property Version As String = String.Empty
    Public Property IPCTypeVersion As String = String.Empty
    Public Property Is64BitOS As Boolean
    Public Property LocalDataPath As String = String.Empty
    Public Property FileSize As Integer = 10
    Public Property ReservedDiskSpace As Integer = 5
    Public Property ClientStreamingTimeout As Integer = 30
    Public Property StreamingMode As VITypes.StreamingMode
    Public Property MotionLogSwitch As Boolean = True
    Public Property MotionLogHistory As Integer = 30
    Public Property SystemLogOn As Boolean = True
    Public Property SystemLogHistory As Integer = 30
    Public Property OneLoginPerUser As Boolean
    Public Property IsFailOverServer As Boolean
    Public Property IsInternational As Boolean
    Public Property UseBackupDB As Boolean
    Public Property SecurityEnabled As Boolean
    Public Property LPRCount As Integer
    ' Bits of ServerFilter.ServerFilterBool.
    Public Property ServerFilter As Integer
    Public Property ContactInfo As ContactInformation
    Public Property Cameras As New Cameras
    Public Property AllUserData As UserSetup
    Public Property NetworkDecoders As New List(Of NetworkDecoder)

    ''' <summary>
    ''' Adds the camera, or replaces the one with the same ID.
    ''' </summary>
    Public Sub AddCamera(ByVal cam As Camera)
        ' A camera of the same ID is replaced where it stands, so the cameras keep their order.
        Dim lst As IList = Cameras
        Dim old As Camera = Cameras.GetCameraID(cam.CameraID)
        If old Is Nothing Then lst.Add(cam) Else lst(lst.IndexOf(old)) = cam
    End Sub

    Public Function CheckMinVersion(ByVal iMajor As Integer, ByVal iMinor As Integer, ByVal iBuild As Integer, ByVal iRevision As Integer) As Boolean
        Return VI.CheckMinVersion(Version, iMajor, iMinor, iBuild, iRevision)
    End Function

    ''' <summary>
    ''' Writes the server's settings to the Servers table (direct database mode). True when written.
    ''' </summary>
    Public Function AutoUpdate() As Boolean
        Return SQLDB.SaveToTable(Me, SERVER_TABLE, "ServerID")
    End Function

    Public Overrides Function ToString() As String
        Return ServerName
    End Function

End Class
