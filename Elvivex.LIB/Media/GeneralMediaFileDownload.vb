Partial Public NotInheritable Class VI

    ''' <summary>
    ''' Saves a recorded file that is being streamed from the server as an AVI clip on this
    ''' computer: the person picks the target file, and the frames that have arrived are written
    ''' in order (a frame that has not arrived leaves an empty slot, so timing is kept).
    ''' </summary>
    Public Class GeneralMediaFileDownload
        Inherits Form

        Private ReadOnly m_SrcName As String
        Private ReadOnly m_Trace As MediaStreamingTrace
        Private ReadOnly m_Buffer As MediaFileStreamingBufferManager
        Private ReadOnly m_Panorama As Integer
        Private ReadOnly m_Camera As Object
        Private ReadOnly m_Progress As New ProgressBar

        Public Sub New(ByVal srcPath As String, ByVal lsi As Object, ByVal trace As MediaStreamingTrace, ByVal buffer As MediaFileStreamingBufferManager,
                       ByVal owner As Object, ByVal panoramaType As Integer, ByVal camera As Object)
            m_SrcName = srcPath
            m_Trace = trace
            m_Buffer = buffer
            m_Panorama = panoramaType
            m_Camera = camera
            Text = IO.Path.GetFileName(If(srcPath, "").Replace("\"c, "/"c))
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(320, 40)
            m_Progress.SetBounds(10, 10, 300, 20)
            Controls.Add(m_Progress)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            Using dlg As New SaveFileDialog
                dlg.Filter = "AVI (*.avi)|*.avi"
                dlg.FileName = IO.Path.ChangeExtension(Text, ".avi")
                If dlg.ShowDialog(Me) = DialogResult.OK Then Save(dlg.FileName)
            End Using
            Close()
        End Sub

        ''' <summary>Writes frames 0 to the last one of the file; returns the number that were there.</summary>
        Public Function Save(ByVal fileName As String) As Integer
            If m_Trace Is Nothing OrElse m_Buffer Is Nothing Then Return 0
            Dim total As Integer = m_Trace.StreamingTotalFrameNumber
            Dim writer As New GenWriter(fileName, m_Trace.StreamingWidth, m_Trace.StreamingHeight, CInt(m_Trace.StreamingFrameRate * 1000), 1000,
                                        m_Trace.VideoFourCC, BPP24, VITypes.FileFormat.AVIFORMAT, 0, 0, False, 0, 0, m_Panorama, m_Camera, False)
            Dim saved As Integer = 0
            Try
                m_Progress.Maximum = Math.Max(1, total)
                For i As Integer = 0 To total - 1
                    Dim f As VideoFrame = Nothing
                    If m_Buffer.GetOneFrame(i, f) = MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed AndAlso f.MyDataLen > 0 Then
                        writer.WriteOneFrameToAviFile(f.MyDataObject, f.MyDataLen, f.CaptureTime, f.IsKey, 1000, CInt(m_Trace.StreamingFrameRate * 1000), m_Trace.StreamingWidth, m_Trace.StreamingHeight, 0)
                        saved += 1
                    Else
                        writer.InsertNullVideoSample()
                    End If
                    m_Progress.Value = i + 1
                Next
            Finally
                writer.Close()
            End Try
            Return saved
        End Function
    End Class

End Class
