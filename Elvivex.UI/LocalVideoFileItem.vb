' Leaf node for one video file. Text holds the library's display name, while FileName keeps the
' original string, which can be replaced without changing Text.
Imports Elvivex.LIB
Public Class LocalVideoFileItem
    Inherits TreeNode
    Public Const NODE_TAG As String = "Local_VideoFile_Node"

    Private m_strFile As String

    Public Property FileName() As String
        Set(ByVal value As String)
            m_strFile = value
        End Set
        Get
            Return m_strFile
        End Get
    End Property


    Sub New(ByVal strFileName As String)

        ImageIndex = RES.ImageManagement.mainImgList.VideoFile
        SelectedImageIndex = RES.ImageManagement.mainImgList.VideoFile_Selected

        Tag = NODE_TAG
        Text = [LIB].VI.GetVideoFileDisplayName(strFileName)
        m_strFile = strFileName

    End Sub
End Class
