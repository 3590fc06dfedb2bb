Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI

Namespace UI

''' <summary>
''' The clip dialog of the streaming player, made as the player makes it: the recording's frames
''' in the streaming buffer and its time index (start time, then each later frame's offset).
''' </summary>
Public Class StreamingClipTests

    ''' <summary>
    ''' Saves the dialog's clip as the named file with OK; the message boxes that report the export
    ''' are closed and their texts returned.
    ''' </summary>
    Public Shared Function SaveToFile(ByVal clip As GeneralMediaClip, ByVal folder As String, ByVal strFile As String) As List(Of String)
        Dim texts As New List(Of String)
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                            If f.GetType.Name = "MessageBoxForm" Then texts.Add(CStr(Member(f, "msgbox_text")))
                                            If f IsNot clip Then f.Close()
                                        Next
                                    End Sub
            clip.Show()
            clip.Controls.Find("txtFileName", True)(0).Text = strFile
            clip.Controls.Find("txtFolderName", True)(0).Text = folder
            closer.Start()
            CType(clip.Controls.Find("btnOK", True)(0), Button).PerformClick()
        End Using
        Return texts
    End Function

    ''' <summary>The streaming buffer of a recording of three key frames, 32 by 24 at one a second, and its trace.</summary>
    Private Shared Function ThreeFrames(ByRef trace As MediaStreamingTrace) As MediaFileStreamingBufferManager
        Dim jpg() As Byte = MediaTests.TwoColourJpeg(32, 24, Color.Red, Color.Blue)
        trace = New MediaStreamingTrace With {.StreamingWidth = 32, .StreamingHeight = 24, .StreamingFrameRate = 1, .StreamingTotalFrameNumber = 3,
                                              .StreamingVideoFormat = VITypes.FileFormat.AVIFORMAT, .VideoFourCC = MediaShare.FourCCValue.MJPG}
        Dim msb As New MediaFileStreamingBufferManager
        msb.UpdateMediaFileParams(3, 0)
        For i As Integer = 0 To 2
            msb.AddOneFrame(jpg, i, jpg.Length, True)
        Next
        Return msb
    End Function

    <Fact>
    Public Sub AClipsFramesAreStampedFromTheRecordingsStartTime()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim tStart As New DateTime(2026, 3, 5, 8, 30, 0)
        Dim trace As MediaStreamingTrace = Nothing
        Dim msb As MediaFileStreamingBufferManager = ThreeFrames(trace)
        Dim index As New List(Of Byte)(BitConverter.GetBytes(tStart.Ticks))
        index.AddRange(BitConverter.GetBytes(1000))
        index.AddRange(BitConverter.GetBytes(2000))

        Try
            Using srv As New FakeRecordingServer(),
                  clip As New GeneralMediaClip("rec.avi", 0, 2, True, True, srv.NewLsi(), trace, msb, index.ToArray(), IPCType.PanoramaCameraType.None, Nothing, Nothing)
                clip.SetToSimplifiedMode(False, False)
                SaveToFile(clip, folder, "clip.avi")
            End Using

            Dim written As New AviCore(Path.Combine(folder, "clip.avi"))
            Assert.Equal(tStart, written.FrameCaptureTime(0))
            Assert.Equal(tStart.AddSeconds(2), written.FrameCaptureTime(2))
            written.Close()
            ' The export leaves the buffer's frames whole, for the player and a later export.
            Dim frm As VideoFrame = Nothing
            msb.GetOneFrame(1, frm)
            Assert.NotEqual(0, frm.MyDataLen)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' An export into a folder that is not there says so, once, and writes nothing.
    ''' </summary>
    <Fact>
    Public Sub AnExportIntoAMissingFolderSaysItFailed()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim trace As MediaStreamingTrace = Nothing
        Dim msb As MediaFileStreamingBufferManager = ThreeFrames(trace)
        Try
            Using srv As New FakeRecordingServer(),
                  clip As New GeneralMediaClip("rec.avi", 0, 2, True, True, srv.NewLsi(), trace, msb, Nothing, IPCType.PanoramaCameraType.None, Nothing, Nothing)
                clip.SetToSimplifiedMode(False, False)
                Dim texts As List(Of String) = SaveToFile(clip, Path.Combine(folder, "missing"), "clip.avi")
                Assert.StartsWith("Failed to Export Video File", Assert.Single(texts))
            End Using
            Assert.Empty(Directory.GetFileSystemEntries(folder))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class

End Namespace
