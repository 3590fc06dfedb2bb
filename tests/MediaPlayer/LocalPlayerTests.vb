Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI

Namespace MediaPlayer

''' <summary>
''' The stand-alone player reads back what the export writes: a recording is cut with the export's
''' clip generator and opened in the player control the player window holds.
''' </summary>
Public Class LocalPlayerTests

    Private Shared ReadOnly Colours() As Color = {Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Magenta, Color.Cyan}

    ''' <summary>A one-frame-a-second recording of the colours, cut to frames 1 to 5 as the export does.</summary>
    Private Shared Function ExportedClip(ByVal folder As String) As String
        Dim src As String = Path.Combine(folder, "rec.avi"), dst As String = Path.Combine(folder, "File.avi")
        MediaTests.WriteRecording(src, Colours)
        Dim gen As New AviClipGenerator(False, False)
        Assert.True(gen.GenerateClip(src, dst, VideoClipFormatType.AVIFILE_NORMAL, 1, 5, Nothing, True, True))
        File.Delete(src)
        Return dst
    End Function

    Private Shared Function Shown(ByVal player As VIMediaPlayerLocalControl) As Color
        Dim bmp As Bitmap = Nothing
        player.GetCurrentImageInBmp(bmp)
        Return bmp.GetPixel(16, 12)
    End Function

    Private Shared Sub AssertNear(ByVal expected As Color, ByVal actual As Color)
        Assert.InRange(CInt(actual.R), expected.R - 40, expected.R + 40)
        Assert.InRange(CInt(actual.G), expected.G - 40, expected.G + 40)
        Assert.InRange(CInt(actual.B), expected.B - 40, expected.B + 40)
    End Sub

    <Fact>
    Public Sub TheExportedClipPlaysBackFrameForFrameAndTheSeekBarMovesPlay()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim form As New Form With {.ClientSize = New Size(600, 440)}
        Dim player As New VIMediaPlayerLocalControl
        Try
            form.Controls.Add(player)
            form.Show()
            Assert.True(player.OpenMediaFile(ExportedClip(folder), 0, 1, True))
            Application.DoEvents()
            Dim bar As MSTrackBar = CType(player.Controls.Find("MediaTrackBar", True)(0), MSTrackBar)
            Assert.Equal(5L, bar.Maximum)
            AssertNear(Colours(1), Shown(player))
            player.NextFrame_Click()
            player.NextFrame_Click()
            AssertNear(Colours(3), Shown(player))
            player.PreviousFrame_Click()
            AssertNear(Colours(2), Shown(player))
            Application.DoEvents()
            Assert.Equal(1L, bar.Value)

            ' A slider let go at 4 plays on from the clip's fifth frame.
            bar.Value = 4
            player.MediaTrackBar_MouseUp(bar, Nothing)
            player.PlayPauseHandling()
            Assert.Equal(VIMediaPlayerLocalControl.PlayState.Paused, player.CurPlayState)
            AssertNear(Colours(5), Shown(player))
        Finally
            player.CloseFile()
            form.Close()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub PreviousFileStepsFromTheFileOpenedLastInTheSameFolder()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim form As New Form With {.ClientSize = New Size(600, 440)}
        Dim player As New VIMediaPlayerLocalControl
        Try
            Dim strClip As String = ExportedClip(folder)
            File.Copy(strClip, Path.Combine(folder, "File2.avi"))
            File.Copy(strClip, Path.Combine(folder, "File3.avi"))
            form.Controls.Add(player)
            form.Show()
            Assert.True(player.OpenMediaFile(strClip, 0, 1, True))
            ' Another file of the same folder is opened; Previous then steps back from that file.
            Dim files As ArrayList = Member(Of ArrayList)(player, "m_FileNodesArray")
            Dim i As Integer = If(CType(files(2), FileInfo).FullName = strClip, 1, 2)
            Assert.True(player.OpenMediaFile(CType(files(i), FileInfo).FullName, 0, 1, True))
            player.BTN_PrevFile_Click(Nothing, EventArgs.Empty)
            Assert.Equal(CType(files(i - 1), FileInfo).FullName, player.CurFile)
        Finally
            player.CloseFile()
            form.Close()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ThePlayersClipDialogSavesACutOfTheFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Try
            Using clip As New GeneralMediaClip(ExportedClip(folder), 1, 3, True, False, Nothing, Nothing, Nothing, Nothing, IPCType.PanoramaCameraType.Center, Nothing, Nothing)
                ' The export runs on a thread of its own; the progress bar is drawn on the dialog's
                ' thread alone, as libgdiplus is not safe for two threads that draw at once.
                Dim bar As ProgressBar = CType(clip.Controls.Find("m_ProgressBar", True)(0), ProgressBar)
                Dim dialogThread As Threading.Thread = Threading.Thread.CurrentThread, bDrawnElsewhere As Boolean
                AddHandler bar.Invalidated, Sub() bDrawnElsewhere = bDrawnElsewhere OrElse Threading.Thread.CurrentThread IsNot dialogThread
                Global.Tests.UI.StreamingClipTests.SaveToFile(clip, folder, "cut.avi")
                Assert.False(bDrawnElsewhere)
                Assert.Equal(100, bar.Value)
            End Using
            Dim cut As New AviCore(Path.Combine(folder, "cut.avi"))
            Assert.Equal(3, cut.SrcTotalFrames)
            cut.Close()
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class

End Namespace
