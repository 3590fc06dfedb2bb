Imports Elvivex.LIB

Partial Public Class VIMediaPlayerStreamingControl_OldSkin

#Region "Virtual PTZ box"
    ''' <summary>Draw the virtual PTZ box: the zoomed part of the picture, outlined in red.</summary>
    Private m_bRedPTZBox As Boolean
    ''' <summary>The picture is shown through a fisheye unwarp window.</summary>
    Private m_bGenUnWarpWindow As Boolean
    ''' <summary>The picture is a 360-degree camera's circle.</summary>
    Private m_bVirtual360CameraWindow As Boolean

    Private Function CaptureHDCFromPictureBox() As Graphics
        Return lblPlayback.CreateGraphics()
    End Function

    ''' <summary>The zoomed part of the playback picture, from the zoom factors (0 to 1).</summary>
    Private Function ZoomBox() As Rectangle
        Dim w As Integer = lblPlayback.Width, h As Integer = lblPlayback.Height
        Return Rectangle.FromLTRB(CInt(Math.Min(m_ZoomFactorX, m_ZoomFactorX2) * w), CInt(Math.Min(m_ZoomFactorY, m_ZoomFactorY2) * h),
                                  CInt(Math.Max(m_ZoomFactorX, m_ZoomFactorX2) * w), CInt(Math.Max(m_ZoomFactorY, m_ZoomFactorY2) * h))
    End Function

    Private Sub DrawVirtualPTZOverlay(ByVal g As Graphics)
        Using g
            g.DrawRectangle(Pens.Red, ZoomBox())
        End Using
    End Sub

    Private Sub DrawVirtual360PTZOverlay(ByVal g As Graphics)
        Using g
            g.DrawEllipse(Pens.Red, ZoomBox())
        End Using
    End Sub
#End Region

#Region "File information from the server"
    ''' <summary>
    ''' Reads the reply to QueryFileMediaInfoEx: width, height, frame rate x 1000, frame count,
    ''' file format and GOP size (its top byte a lens type), then for a panoramic lens its extra
    ''' words, then an audio flag with the wave format and the time index. False when the reply is
    ''' too short.
    ''' </summary>
    Private Function Get43UpServerFileStreamingInfo(ByVal aRetBuf As Byte(), ByVal fileName As String, ByRef st As MediaStreamingTrace) As Boolean
        Dim nIndex As Integer
        If Not ReadFileHeader(aRetBuf, st, nIndex) Then Return False
        Dim nGopSize As Integer = BitConverter.ToInt32(aRetBuf, nIndex)
        nIndex += 4
        Dim iLens As Integer = (nGopSize >> 24) And &HFF
        st.GopSize = nGopSize And &HFFFFFF
        Select Case If(iLens >= 1 AndAlso iLens <= 3, CType(iLens, IPCType.PanoramaCameraType), IPCType.PanoramaCameraType.None)
            Case IPCType.PanoramaCameraType.PTZ
                nIndex += 12
            Case IPCType.PanoramaCameraType.Panorama360
                nIndex += 8
            Case IPCType.PanoramaCameraType.None
            Case Else
                nIndex += 4
        End Select
        st.HasAudio = False
        If aRetBuf.Length >= nIndex + 2 AndAlso BitConverter.ToInt16(aRetBuf, nIndex) = 1 AndAlso aRetBuf.Length >= nIndex + 28 Then
            nIndex += 2
            Dim wf As MediaShare.WAVEFORMATEX = st.SrcAudioWF
            wf.nChannels = BitConverter.ToInt16(aRetBuf, nIndex)
            wf.wBitsPerSample = BitConverter.ToInt16(aRetBuf, nIndex + 2)
            wf.cbSize = BitConverter.ToInt16(aRetBuf, nIndex + 4)
            wf.wFormatTag = BitConverter.ToInt16(aRetBuf, nIndex + 6)
            wf.nBlockAlign = BitConverter.ToInt16(aRetBuf, nIndex + 8)
            wf.nSamplesPerSec = BitConverter.ToInt32(aRetBuf, nIndex + 10)
            wf.nAvgBytesPerSec = BitConverter.ToInt32(aRetBuf, nIndex + 14)
            st.SrcAudioWF = wf
            st.TotalAudioSamples = BitConverter.ToInt32(aRetBuf, nIndex + 18)
            st.TotalDurationInMs = BitConverter.ToInt32(aRetBuf, nIndex + 22)
            st.HasAudio = True
            m_TotalAudioSamples = st.TotalAudioSamples
            m_TotalDurationMs = st.TotalDurationInMs
            m_MSBManager.UpdateMediaFileParams(m_TotalNumFrames, m_TotalAudioSamples)
            ' The block ends with the count of delayed frames (Int16), as the synchronized player reads it.
            nIndex += 28
        Else
            nIndex += 2
        End If
        ReadFileIndex(aRetBuf, nIndex)
        Return True
    End Function

    ''' <summary>
    ''' The file's time index after the header: the start time's ticks (Int64), then each later
    ''' frame's offset from it in milliseconds (Int32), so frame k's offset is at byte (k + 1) * 4.
    ''' </summary>
    Private Sub ReadFileIndex(ByVal aRetBuf As Byte(), ByVal nIndex As Integer)
        If aRetBuf.Length < nIndex + 8 Then Exit Sub
        m_CurFileStartTime = New DateTime(BitConverter.ToInt64(aRetBuf, nIndex))
        ReDim m_CurFileTimeOffsets(aRetBuf.Length - nIndex - 1)
        Array.Copy(aRetBuf, nIndex, m_CurFileTimeOffsets, 0, m_CurFileTimeOffsets.Length)
    End Sub

    ''' <summary>Reads the reply to QueryFileMediaInfo: the first five words of the extended reply.</summary>
    Private Function GetOldServerFileStreamingInfo(ByVal aRetBuf As Byte(), ByVal fileName As String, ByRef st As MediaStreamingTrace) As Boolean
        Dim nIndex As Integer
        Return ReadFileHeader(aRetBuf, st, nIndex)
    End Function

    ''' <summary>
    ''' Also takes the file's size, rate and frame count for the player, sets the track bar to the
    ''' file's frames and starts an empty buffer for them.
    ''' </summary>
    Private Function ReadFileHeader(ByVal aRetBuf As Byte(), ByVal st As MediaStreamingTrace, ByRef nIndex As Integer) As Boolean
        If aRetBuf Is Nothing OrElse aRetBuf.Length < 20 Then Return False
        st.StreamingWidth = BitConverter.ToInt32(aRetBuf, 0)
        st.StreamingHeight = BitConverter.ToInt32(aRetBuf, 4)
        st.StreamingFrameRate = Math.Max(0.1, Math.Min(60, BitConverter.ToInt32(aRetBuf, 8) / 1000))
        st.StreamingTotalFrameNumber = BitConverter.ToInt32(aRetBuf, 12)
        st.StreamingVideoFormat = CType(BitConverter.ToInt32(aRetBuf, 16), VITypes.FileFormat)
        st.VideoFourCC = MediaShare.FileFormat2Fourcc(st.StreamingVideoFormat)
        nIndex = 20
        m_FrameWidth = st.StreamingWidth
        m_FrameHeight = st.StreamingHeight
        m_FrameRate = st.StreamingFrameRate
        m_TotalNumFrames = st.StreamingTotalFrameNumber
        m_CurFileTimeOffsets = Nothing
        m_MSBManager = New MediaFileStreamingBufferManager
        m_MSBManager.UpdateMediaFileParams(m_TotalNumFrames, 0)
        SyncLock MediaTrackBar
            MediaTrackBar.Minimum = 0
            MediaTrackBar.Maximum = Math.Max(0, m_TotalNumFrames - 1)
            MediaTrackBar.StartPos = 0
            MediaTrackBar.StopPos = Math.Max(0, m_TotalNumFrames - 1)
            MediaTrackBar.Value = 0
        End SyncLock
        Return True
    End Function
#End Region

End Class

''' <summary>
''' The settings of the player's object search: how sensitive it is and how fast it runs, kept in
''' the configuration ("ObjectSearchSensitivity", "ObjectSearchSpeed").
''' </summary>
Public Class ObjectSearchOptions
    Inherits Form

    Private ReadOnly numSensitivity As New NumericUpDown With {.Minimum = 1, .Maximum = 100, .Location = New Point(120, 10)}
    Private ReadOnly numSpeed As New NumericUpDown With {.Minimum = 1, .Maximum = 100, .Location = New Point(120, 40)}
    Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(60, 76)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(150, 76)}

    Public Sub New()
        Text = My.Resources.Player_ObjectSearchOptions
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(250, 110)
        Controls.Add(New Label With {.Text = "Sensitivity:", .Location = New Point(10, 12), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Speed:", .Location = New Point(10, 42), .AutoSize = True})
        Controls.AddRange(New Control() {numSensitivity, numSpeed, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        numSensitivity.Value = Clamp(VIConfig.VIGetConfigureValue("ObjectSearchSensitivity"), 10)
        numSpeed.Value = Clamp(VIConfig.VIGetConfigureValue("ObjectSearchSpeed"), 100)
    End Sub

    Private Shared Function Clamp(ByVal strValue As String, ByVal iDefault As Integer) As Integer
        Dim i As Integer = If(String.IsNullOrEmpty(strValue), iDefault, CInt(Val(strValue)))
        Return Math.Max(1, Math.Min(100, i))
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        VIConfig.VISetConfigureValue("ObjectSearchSensitivity", CInt(numSensitivity.Value).ToString())
        VIConfig.VISetConfigureValue("ObjectSearchSpeed", CInt(numSpeed.Value).ToString())
    End Sub
End Class
