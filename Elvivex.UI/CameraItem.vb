Imports Elvivex.LIB

''' <summary>
''' Tree node for one camera of a server. With folders shown, it holds the camera's recording
''' folders and their video files, read from the server the first time the node opens (until then
''' a "Loading..." child stands in, tagged with its text as the tree's other nodes are tagged).
''' </summary>
Public Class CameraItem
    Inherits TreeNode

    Public Const NODE_TAG As String = "IPCameraItem"
    Public Const LOADING_TEXT As String = "Loading..."

    Public Enum CameraStatus
        CameraUp
        CameraDown
    End Enum

    Private m_cCamera As Camera
    Private m_lsi As LocalServerItem
    Private m_Status As CameraStatus
    Private m_strServerLocation As String = String.Empty

    Public Sub New(ByVal cam As Camera, ByVal lsi As LocalServerItem, ByVal bShowFolders As Boolean)
        MyBase.New()
        Tag = NODE_TAG
        m_cCamera = cam
        m_lsi = lsi
        Text = cam.CameraName
        SetCameraStatus(cam.IsOnline)
        If bShowFolders Then Nodes.Add(New TreeNode(LOADING_TEXT) With {.Tag = LOADING_TEXT})
    End Sub

    Public ReadOnly Property Camera() As Camera
        Get
            Return m_cCamera
        End Get
    End Property

    Public ReadOnly Property CameraID() As Integer
        Get
            Return m_cCamera.CameraID
        End Get
    End Property

    Public ReadOnly Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
    End Property

    Public ReadOnly Property Status() As CameraStatus
        Get
            Return m_Status
        End Get
    End Property

    ''' <summary>The server's data path, under which the camera's recordings lie by default.</summary>
    Public Property ServerLocation() As String
        Get
            Return m_strServerLocation
        End Get
        Set(ByVal value As String)
            m_strServerLocation = value
        End Set
    End Property

    Public Sub SetCameraStatus(ByVal bActive As Boolean)
        m_Status = If(bActive, CameraStatus.CameraUp, CameraStatus.CameraDown)
        ImageIndex = If(bActive, RES.ImageManagement.mainImgList.Camera_Normal, 7)
        SelectedImageIndex = ImageIndex
    End Sub

    ''' <summary>The camera's recording folder: its own path, else ServerLocation\IP-ID.</summary>
    Private Function RecordingFolder() As String
        If Not String.IsNullOrEmpty(m_cCamera.RecordingLocalDataPath) Then Return m_cCamera.RecordingLocalDataPath
        Return m_strServerLocation & "\" & m_cCamera.IPAddress & "-" & m_cCamera.CameraID.ToString
    End Function

    ''' <summary>
    ''' Reads the camera's recording folders and their files from the server into the node, and
    ''' opens it when bExpand is set.
    ''' </summary>
    Public Sub LoadDirectoryInfo(ByVal bExpand As Boolean)
        Dim strFolder As String = RecordingFolder()
        Dim iCameraID As Integer = CameraID
        Dim aryFolders() As String = CommandChannelCommands.GetDirectoryInfo(strFolder, iCameraID, m_lsi)
        Nodes.Clear()
        If aryFolders IsNot Nothing Then
            For Each strSub As String In aryFolders
                Dim tnFolder As New TreeNode(IO.Path.GetFileName(strSub.TrimEnd("\"c, "/"c)))
                ' The folder's server path; the tree handlers read every node's Tag.
                tnFolder.Tag = strSub
                Dim strPath As String = strSub
                Dim aryFiles() As String = CommandChannelCommands.GetDirectoryInfo(strPath, iCameraID, m_lsi, False)
                If aryFiles IsNot Nothing Then
                    For Each strFile As String In aryFiles
                        tnFolder.Nodes.Add(New VideoFileItem(strFile, m_lsi, iCameraID))
                    Next
                End If
                Nodes.Add(tnFolder)
            Next
        End If
        If bExpand Then Expand()
    End Sub
End Class
