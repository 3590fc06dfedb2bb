Imports Elvivex.LIB

Partial Public Class VIMediaPlayerLocalControl
    ''' <summary>
    ''' Opens a recorded file and plays it from its start: a WMV file through a WmvCore, any other
    ''' through an AviCore, drawn by Direct3D when iNoDirect3D is 0 and by DrawDib otherwise. The
    ''' files of its folder become the previous/next list. False when the file can't be opened.
    ''' </summary>
    Public Function OpenMediaFile(ByVal strFileName As String, ByVal iStartFrameIndex As Integer, ByVal iNoDirect3D As Integer, ByVal bStartPaused As Boolean) As Boolean
        CloseFile()
        m_CurFile = strFileName
        m_FileTobePlayed = strFileName
        Try
            If strFileName.EndsWith(".wmv", StringComparison.OrdinalIgnoreCase) Then
                m_VICore = New WmvCore(strFileName)
            Else
                m_VICore = New AviCore(strFileName)
            End If
            If m_VICore.HaveError OrElse m_VICore.SrcTotalFrames <= 0 Then Throw New IO.InvalidDataException(strFileName)
            m_TotalNumFrames = m_VICore.SrcTotalFrames
            m_FrameRate = m_VICore.FrameRate
            m_Width = m_VICore.Width
            m_Height = m_VICore.Height
            m_Draw = If(iNoDirect3D = 0 AndAlso VIDisplayDX3D.bSupportDx3d(), CType(New VIDisplayDX3D(CInt(m_FrameRate)), VIDisplay), New VIDisplayDrawDib)
            m_GenLPlayer = New GeneralLocalPlayer(m_VICore, m_Draw, PlayPanel, MediaTrackBar)
            m_GenLPlayer.PlayStartFrameIndex = Math.Max(0, Math.Min(m_VICore.SrcTotalFrames - 1, iStartFrameIndex))
        Catch ex As Exception
            MessageBox.Show(Me, My.Resources.ErrorPlayingFile & ex.Message, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            CloseFile()
            Return False
        End Try
        LoadFileNodes()
        EnablePlayback()
        UpdateMainTitle()
        If Not PlayMediaFile() Then Return False
        If bStartPaused Then
            m_GenLPlayer.PausePlay()
            m_CurPlayState = PlayState.Paused
        End If
        Return True
    End Function
End Class
