' Tree node for one local folder, which shows its subfolders and video files as children when
' clicked open. Each opening rebuilds the children from the folder, so they match its current
' contents. The server list is passed down to every subfolder node. At each level this lets folder
' names made of a camera address and ID be shown as camera names.
Imports Elvivex.LIB
Public Class LocalFolderTreeViewItem
    Inherits TreeNode

    Public Const NODE_TAG As String = "LOCAL_FOLDER_NODE"

    Private m_strFolder As String
    Private m_aryLsi As ArrayList


    Public Sub ClickFolder()
        Dim ar As String()
        Dim aryFiles As New ArrayList
        Dim aryF As New ArrayList
        Dim tn As TreeNode
        Dim strFile As String
        Dim strF As String
        Dim strFolderName As String
        Dim strFileName As String
        ' Toggles: an expanded node only collapses, and a collapsed one is refilled and expanded.
        If IsExpanded Then
            Collapse()
        Else
            Nodes.Clear()

            ' Entries from the True call become folder nodes, and they come before the files. Each
            ' group is sorted with ArrayList's default comparer, and a Nothing result skips that
            ' group.
            ar = [LIB].VI.LoadFileCollectionAsString(m_strFolder, True)
            If ar IsNot Nothing Then
                If ar.Length > 0 Then
                    For Each strF In ar
                        aryF.Add(strF)
                    Next
                End If
                aryF.Sort()
                For Each strFolderName In aryF
                    tn = New LocalFolderTreeViewItem(strFolderName, m_aryLsi)
                    Nodes.Add(tn)
                Next
            End If

            ar = [LIB].VI.LoadFileCollectionAsString(m_strFolder, False)
            If ar IsNot Nothing Then
                If ar.Length > 0 Then
                    For Each strFile In ar
                        aryFiles.Add(strFile)
                    Next
                End If
                aryFiles.Sort()
                For Each strFileName In aryFiles
                    tn = New LocalVideoFileItem(strFileName)
                    Nodes.Add(tn)
                Next
            End If
            Expand()
        End If

    End Sub

    ''' <summary>
    ''' The server list is stored before ChageToCameraName runs, because that method reads it. An
    ''' empty name falls back to the full input string.
    ''' </summary>
    Sub New(ByVal strIn As String, Optional ByRef aryLsi As ArrayList = Nothing)

        ImageIndex = RES.ImageManagement.mainImgList.FolderImage
        SelectedImageIndex = RES.ImageManagement.mainImgList.FolderOpenImage

        m_aryLsi = aryLsi
        Tag = NODE_TAG
        Text = [LIB].VI.GetFolderName(strIn)


        Text = ChageToCameraName(Text)

        If Text = "" Then
            Text = strIn
        End If
        m_strFolder = strIn
    End Sub

    ''' <summary>
    ''' Returns the input unchanged if there is no server list, if splitting on dashes gives other
    ''' than two parts, or if no camera matches. Otherwise it uses the first camera, searching
    ''' servers in list order, whose IPAddress equals the first part and whose CameraID equals Val
    ''' of the second. Example: "abc-3" returns camera 3's name, or "Camera 3" if that name is
    ''' empty.
    ''' </summary>
    Public Function ChageToCameraName(ByVal strIn As String) As String
        If m_aryLsi Is Nothing Then
            Return strIn
        End If

        Dim sRETVAL As String
        sRETVAL = strIn
        Dim ar As String
        ar = strIn
        Dim arTokens() As String
        arTokens = ar.Split("-")

        If arTokens.Length = 2 Then


            Dim lsi As LocalServerItem
            For Each lsi In m_aryLsi

                If lsi.Server IsNot Nothing Then
                    Dim cam As [LIB].Camera
                    For Each cam In lsi.Server.Cameras
                        If cam.IPAddress = arTokens(0) And cam.CameraID = Val(arTokens(1)) Then

                            If cam.CameraName.Length > 0 Then
                                sRETVAL = cam.CameraName
                            Else
                                sRETVAL = "Camera " & cam.CameraID
                            End If
                            Return sRETVAL
                        End If
                    Next
                End If
            Next
        End If

        Return sRETVAL
    End Function
End Class
