Imports System.IO
Imports Elvivex.UI

''' <summary>
''' The local player's seek bar on the stand-in DirectShow graph.
''' </summary>
Public Class PlayerSeekBarTests

    ''' <summary>
    ''' An AVI main header: 250 frames of 40 ms (10 s), 320 x 240.
    ''' </summary>
    Private Shared Function WriteClip() As String
        Dim b(71) As Byte
        Text.Encoding.ASCII.GetBytes("RIFF").CopyTo(b, 0)
        Text.Encoding.ASCII.GetBytes("AVI LIST").CopyTo(b, 8)
        Text.Encoding.ASCII.GetBytes("hdrlavih").CopyTo(b, 20)
        BitConverter.GetBytes(40000).CopyTo(b, 32)
        BitConverter.GetBytes(250).CopyTo(b, 48)
        BitConverter.GetBytes(320).CopyTo(b, 64)
        BitConverter.GetBytes(240).CopyTo(b, 68)
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "seek-clip-" & Guid.NewGuid().ToString("N") & ".avi")
        File.WriteAllBytes(strFile, b)
        Return strFile
    End Function

    ''' <summary>Opens a written clip in the local player on a shown form, and runs the check on it.</summary>
    Private Shared Sub WithOpenClip(ByVal check As Action(Of iPlayerLocalControl))
        Dim strClip As String = WriteClip()
        Try
            Using frm As New Form, player As New iPlayerLocalControl
                frm.Controls.Add(player)
                frm.Show()
                Assert.True(player.OpenMediaFile(strClip, -1, -1))
                check(player)
            End Using
        Finally
            File.Delete(strClip)
        End Try
    End Sub

    <Fact>
    Public Sub ScrollingSeeksTheFileInProportion()
        WithOpenClip(Sub(player)
            Dim tbSeek As Object = Member(player, "tbSeek")
            tbSeek.Value = tbSeek.Minimum + (tbSeek.Maximum - tbSeek.Minimum) \ 4
            player.tbSeek_Scroll(tbSeek, EventArgs.Empty)
            Dim lCur As Long, lStop As Long
            CType(Member(player, "m_MediaSeek"), DShowNET.IMediaSeeking).GetPositions(lCur, lStop)
            Dim lExpected As Long = lStop * CLng(tbSeek.Value) \ CLng(tbSeek.Maximum)
            Assert.Equal(100000000L, lStop)
            Assert.InRange(lCur, lExpected - 100000L, lExpected + 100000L)
        End Sub)
    End Sub

    <Fact>
    Public Sub FastForwardGoesOnAfterASeekDragAndItsSpeedStillSteps()
        WithOpenClip(Sub(player)
            player.FastForward_Click()
            Dim tbSeek As Object = Member(player, "tbSeek")
            tbSeek.Value = tbSeek.Minimum + (tbSeek.Maximum - tbSeek.Minimum) \ 4
            tbSeek.Capture = True
            player.tbSeek_Scroll(tbSeek, EventArgs.Empty)
            player.tbSeek_MouseUp(tbSeek, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            ' The drag ends in fast forward again, and the next click doubles the speed.
            Assert.True(Member(Of System.Windows.Forms.Timer)(player, "TimerFastForward").Enabled)
            player.FastForward_Click()
            Assert.Equal(4.0R, Member(Of Double)(player, "m_CurForwardSpeedRatio"))
        End Sub)
    End Sub

    <Fact>
    Public Sub PlaybackStopsWhereTheStopMarkIsDragged()
        WithOpenClip(Sub(player)
            Dim arrow As Control = player.Controls.Find("picStopArrow", True)(0)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
            GetType(Control).GetMethod("OnMouseDown", flags).Invoke(arrow, {e})
            Cursor.Position = player.Controls.Find("controlPanel", True)(0).PointToScreen(New Point(240, 5))
            GetType(Control).GetMethod("OnMouseMove", flags).Invoke(arrow, {e})
            ' The bar moves to the mark, and playback stops there, not further on.
            Dim tbSeek As Object = Member(player, "tbSeek")
            Assert.InRange(CInt(tbSeek.AbsStopPos), CInt(tbSeek.Value) - 20, CInt(tbSeek.Value) + 20)
        End Sub)
    End Sub

End Class
