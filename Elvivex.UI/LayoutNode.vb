''' <summary>
''' Tree node tagged LAYOUT_NODE that holds a camera ID and a layout (or map) ID. The camera ID can
''' be passed to a constructor, optionally together with the display text, while the layout ID is
''' set only through its property and starts at 0. Neither ID is checked.
''' </summary>
Public Class LayoutNode
    Inherits System.Windows.Forms.TreeNode
    Public Const NODE_TAG As String = "LAYOUT_NODE"
    Protected m_iLayoutID As Integer  'layout or map ID
    Protected m_iCameraID As Integer
    Public Sub New()
        MyBase.New()
        Tag = NODE_TAG
    End Sub
    Public Sub New(ByVal iCamera As Integer)
        MyBase.New()
        Tag = NODE_TAG
        m_iCameraID = iCamera
    End Sub

    Public Sub New(ByVal texts As String, ByVal iCamera As Integer)
        MyBase.New(texts)
        Tag = NODE_TAG
        m_iCameraID = iCamera
    End Sub

    Public Property CameraID() As Integer
        Get
            Return Me.m_iCameraID
        End Get
        Set(ByVal value As Integer)
            Me.m_iCameraID = value
        End Set
    End Property
    Public Property LayoutID() As Integer
        Get
            Return Me.m_iLayoutID
        End Get
        Set(ByVal value As Integer)
            Me.m_iLayoutID = value
        End Set
    End Property
End Class
