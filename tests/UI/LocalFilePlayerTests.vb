Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI

Namespace UI

''' <summary>
''' The player window's local file player: a recording of the folder is opened with PlayFile, as
''' the player window's file browser opens it, and played through the DirectShow stand-in.
''' </summary>
Public Class LocalFilePlayerTests
    Implements IDisposable

    Private ReadOnly m_strFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Window As New VideoPlayer_StreamingControl(New ArrayList)

    Public Sub New()
        Directory.CreateDirectory(m_strFolder)
        m_Window.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Window.Dispose()
        Directory.Delete(m_strFolder, True)
    End Sub

    ''' <summary>A recording of iFrames frames at one frame a second in the test folder.</summary>
    Private Function Recording(ByVal strName As String, ByVal iFrames As Integer) As String
        Dim strFile As String = Path.Combine(m_strFolder, strName)
        MediaTests.WriteRecording(strFile, Enumerable.Repeat(Color.Red, iFrames))
        Return strFile
    End Function

    Private Function Player() As iPlayerLocalControl
        Return m_Window.Controls.Find("pnlMain", True)(0).Controls.OfType(Of iPlayerLocalControl)().Single()
    End Function

    Private Shared Function Item(ByVal items As Menu.MenuItemCollection, ByVal strText As String) As MenuItem
        For Each mi As MenuItem In items
            If mi.Text = strText Then Return mi
            Dim found As MenuItem = Item(mi.MenuItems, strText)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ThePlayPanelsMenuOffersThumbnailsAndExit()
        m_Window.PlayFile(Recording("a.avi", 3))
        Dim p As iPlayerLocalControl = Player()
        Dim menu As ContextMenu = p.Controls.Find("PlayPanel", True)(0).ContextMenu
        Assert.NotNull(Item(menu.MenuItems, "Exit"))

        Item(menu.MenuItems, "Thumbnail").PerformClick()
        Dim strip As Control = p.Controls.Find("ThumbNailPanel", True)(0)
        Assert.True(strip.Visible)
        Dim boxes As List(Of PictureBox) = strip.Controls.OfType(Of PictureBox)().ToList()
        Assert.Equal(6, boxes.Count)
        Assert.All(boxes, Sub(b) Assert.True(b.Width > 0 AndAlso strip.ClientRectangle.Contains(b.Bounds)))
        ' While the file plays, the strip keeps thumbnails of the frames played.
        Assert.True(StandInServer.WaitFor(Function() boxes(0).Image IsNot Nothing, 10))
    End Sub

    <Fact>
    Public Sub PreviousAndNextFileWalkTheRecordingsFolder()
        For Each strName As String In {"a.avi", "b.avi", "c.avi"}
            Recording(strName, 2)
        Next
        ' The files in the order the folder lists them.
        Dim names() As String = New DirectoryInfo(m_strFolder).GetFiles().Select(Function(f) f.Name).ToArray()
        m_Window.PlayFile(Path.Combine(m_strFolder, names(1)))
        Dim p As iPlayerLocalControl = Player()

        p.picNextFile_Click(Nothing, EventArgs.Empty)
        Assert.Equal(names(2), p.Text)
        p.picPreviousFile_Click(Nothing, EventArgs.Empty)
        p.picPreviousFile_Click(Nothing, EventArgs.Empty)
        Assert.Equal(names(0), p.Text)
    End Sub

    <Fact>
    Public Sub TheTimeLabelCountsTheFilesFramesAtItsRate()
        m_Window.PlayFile(Recording("a.avi", 6))
        Dim p As iPlayerLocalControl = Player()
        Dim bar As TrackBar = CType(p.Controls.Find("tbSeek", True)(0), TrackBar)

        bar.Value = bar.Minimum + (bar.Maximum - bar.Minimum) \ 2
        Assert.Equal("00:00:03", p.Controls.Find("lblCurrentTime", True)(0).Text)
    End Sub

End Class

End Namespace
