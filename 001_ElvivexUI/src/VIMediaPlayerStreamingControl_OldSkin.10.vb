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
    ''' words, then an audio flag with the wave format. False when the reply is too short.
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
        End If
        Return True
    End Function

    ''' <summary>Reads the reply to QueryFileMediaInfo: the first five words of the extended reply.</summary>
    Private Function GetOldServerFileStreamingInfo(ByVal aRetBuf As Byte(), ByVal fileName As String, ByRef st As MediaStreamingTrace) As Boolean
        Dim nIndex As Integer
        Return ReadFileHeader(aRetBuf, st, nIndex)
    End Function

    Private Shared Function ReadFileHeader(ByVal aRetBuf As Byte(), ByVal st As MediaStreamingTrace, ByRef nIndex As Integer) As Boolean
        If aRetBuf Is Nothing OrElse aRetBuf.Length < 20 Then Return False
        st.StreamingWidth = BitConverter.ToInt32(aRetBuf, 0)
        st.StreamingHeight = BitConverter.ToInt32(aRetBuf, 4)
        st.StreamingFrameRate = Math.Max(0.1, Math.Min(60, BitConverter.ToInt32(aRetBuf, 8) / 1000))
        st.StreamingTotalFrameNumber = BitConverter.ToInt32(aRetBuf, 12)
        st.VideoFourCC = MediaShare.FileFormat2Fourcc(CType(BitConverter.ToInt32(aRetBuf, 16), VITypes.FileFormat))
        nIndex = 20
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
