Imports Elvivex.LIB

''' <summary>
''' Tree node for one camera that keeps the camera's ID and server item and shows an image based on
''' whether the camera is online.
''' </summary>
Public Class CameraNode
    Inherits System.Windows.Forms.TreeNode
    Public Const NODE_TAG As String = "CAMERA_NODE"
    Protected m_lsi As LocalServerItem
    Protected m_iCameraID As Integer
    ''' <summary>
    ''' Reads CameraID, IsOnline and CameraName from camLocal, so camLocal must not be Nothing;
    ''' offline cameras get image index 7 and online ones Camera_Normal, in both the normal and the
    ''' selected state.
    ''' </summary>
    Public Sub New(ByRef camLocal As Camera, ByRef lsi As LocalServerItem)
        MyBase.New()
        m_iCameraID = camLocal.CameraID
        Tag = NODE_TAG
        If camLocal.IsOnline = False Then
            ImageIndex = 7
            SelectedImageIndex = 7
        Else
            ImageIndex = RES.ImageManagement.mainImgList.Camera_Normal
            SelectedImageIndex = RES.ImageManagement.mainImgList.Camera_Normal
        End If
        Text = camLocal.CameraName
        m_lsi = lsi
    End Sub

    Public ReadOnly Property Lsi() As LocalServerItem
        Get
            Return m_lsi
        End Get

    End Property
    ''' <summary>
    ''' Brings an existing node in line with a camera's current state, touching the image only when
    ''' it differs and the text only when the name differs; the result is True if either changed.
    ''' Example: an online camera whose node shows 7 switches to Camera_Normal and returns True even
    ''' when the name already matches.
    ''' </summary>
    Public Shared Function UpdateCameraNode(ByRef includeNode As CameraNode, ByRef camLocal As Camera) As Boolean
        Dim bChanged As Boolean = False
        ' IsOnline is either False or True, so at most one of these two branches runs.
        If camLocal.IsOnline = False And includeNode.ImageIndex <> 7 Then
            includeNode.ImageIndex = 7
            includeNode.SelectedImageIndex = 7
            bChanged = True
        ElseIf camLocal.IsOnline = True And includeNode.ImageIndex <> RES.ImageManagement.mainImgList.Camera_Normal Then
            includeNode.ImageIndex = RES.ImageManagement.mainImgList.Camera_Normal
            includeNode.SelectedImageIndex = RES.ImageManagement.mainImgList.Camera_Normal
            bChanged = True
        End If
        If includeNode.Text <> camLocal.CameraName Then
            includeNode.Text = camLocal.CameraName
            bChanged = True
        End If
        If bChanged = True Then
            Return True
        End If
        Return False
    End Function

End Class
