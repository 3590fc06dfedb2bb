' Tree node for a recorded video file whose Text shows a display name and may be edited.
' UpdatedFile rebuilds a path from the original file's folder, the current Text and the original
' extension, and MakeChangePermenant stores that path as the new file name.
Imports Elvivex.LIB

Public Class VideoFileItem
    Inherits TreeNode
    Public Const NODE_TAG As String = "VideoFile_Node"
    Private m_strFile As String
    Private m_lsi As LocalServerItem
    Private m_iCameraID As Integer
    Public Sub New(ByVal strFileName As String, ByRef lsi As LocalServerItem, ByVal iCameraID As Integer)
        MyBase.New()
        Me.ImageIndex = RES.ImageManagement.mainImgList.VideoFile
        Me.SelectedImageIndex = RES.ImageManagement.mainImgList.VideoFile_Selected
        Me.Tag = VideoFileItem.NODE_TAG
        Me.Text = VI.GetVideoFileDisplayName(strFileName)
        m_strFile = strFileName
        m_lsi = lsi
        m_iCameraID = iCameraID
    End Sub
    Public Property FileName() As String
        Get
            Return m_strFile
        End Get
        Set(ByVal Value As String)
            m_strFile = Value
        End Set
    End Property
    Public Property Lsi() As LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal Value As LocalServerItem)
            m_lsi = Value
        End Set
    End Property
    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal Value As Integer)
            m_iCameraID = Value
        End Set
    End Property
    Public ReadOnly Property UpdatedFile() As String
        Get
            Dim strFile As String = m_strFile
            ' Example: a file "C:\vid\cam1.avi" with Text "front" gives "C:\vid\front.avi"; the
            ' file name must contain a "." for the extension lookup to work.
            strFile = GetFolderName() & Text & m_strFile.Substring(m_strFile.LastIndexOf("."))
            Return strFile
        End Get
    End Property
    Private Function GetFolderName() As String
        Dim strFolder As String = m_strFile
        ' Keeps everything up to and including the last backslash; when there is no backslash, or
        ' it sits at index 0, the whole string is returned unchanged.
        If strFolder.LastIndexOf("\") > 0 Then
            strFolder = strFolder.Substring(0, strFolder.LastIndexOf("\") + 1)
        End If
        Return strFolder
    End Function
    ''' <summary>
    ''' After this call, UpdatedFile derives from the renamed path, so repeated calls with the same
    ''' Text give the same result.
    ''' </summary>
    Public Sub MakeChangePermenant()
        m_strFile = UpdatedFile
    End Sub
End Class
