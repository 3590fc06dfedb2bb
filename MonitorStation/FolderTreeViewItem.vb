Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' A folder of a camera's recordings on its server. A click lists the folder's subfolders and
''' video files; a double click also opens or closes it.
''' </summary>
Public Class FolderTreeViewItem
    Inherits TreeNode

    Public Const NODE_TAG As String = "FOLDER_NODE"

    ''' <summary>When set, the files of a folder come from the server's file records instead of its disk.</summary>
    Public Shared UseDatabaseMethod As Boolean = False

    Private m_strFolder As String
    Private m_iCameraID As Integer
    Private m_lsi As LocalServerItem

    Public Sub New(ByVal strFolder As String, ByVal iCameraID As Integer, ByVal lsi As LocalServerItem)
        m_strFolder = strFolder
        m_iCameraID = iCameraID
        m_lsi = lsi
        Tag = NODE_TAG
        ImageIndex = 29
        SelectedImageIndex = 30
        Text = VI.GetFolderName(strFolder)
        If Text = "" Then Text = strFolder
    End Sub

    ''' <summary>Rebuilds the children, so files removed on the server disappear.</summary>
    Public Sub LoadFolder()
        Nodes.Clear()
        Dim aryFolders As String() = CommandChannelCommands.GetDirectoryInfo(m_strFolder, m_iCameraID, m_lsi, True)
        If aryFolders IsNot Nothing Then
            For Each strFolder As String In aryFolders
                Nodes.Add(New FolderTreeViewItem(strFolder, m_iCameraID, m_lsi))
            Next
        End If
        Dim aryFiles As String()
        If UseDatabaseMethod Then
            aryFiles = CommandChannelCommands.GetFileInfo(m_strFolder, m_iCameraID, m_lsi)
        Else
            aryFiles = CommandChannelCommands.GetDirectoryInfo(m_strFolder, m_iCameraID, m_lsi, False)
        End If
        If aryFiles IsNot Nothing Then
            For Each strFile As String In aryFiles
                Nodes.Add(New VideoFileItem(strFile, m_lsi, m_iCameraID))
            Next
        End If
    End Sub

    Public Sub ClickFolder()
        If IsExpanded Then
            Collapse()
        Else
            LoadFolder()
            Expand()
        End If
    End Sub
End Class
