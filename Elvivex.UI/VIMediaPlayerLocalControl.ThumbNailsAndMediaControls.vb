Imports System.Environment
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Threading
Imports Elvivex.LIB
Imports Elvivex.RES
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel.Design
Imports System.Windows

Partial Public Class VIMediaPlayerLocalControl

    Inherits UserControl

    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////
    'thumbnail related declarations


    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////

    '////////////////////////////////////////////////////////////////////////////////////////////////////////////

    '   Video Water mark

    'Panorama Camera Zoom In Related

#Region "thumbnail related functions"

    ''' <summary>
    ''' Refresh the thumnailpanel by reloading the thumbnail image from the image array list to the thumbnail picture boxes
    ''' </summary>
    ''' <param name="bReset"></param>
    ''' <remarks></remarks>
    Private Sub RefreshThumbNails(Optional ByVal bReset As Boolean = False)
        If Not m_bShowThumbNail Then Exit Sub

        If Not Me.m_ThumbNailPanelInit Then
            Me.InitThumbNailPanel()
        End If
        ' Initialisation may not succeed; then there is nothing to draw into.
        If Not Me.m_ThumbNailPanelInit Then Exit Sub

        ' A shown count of zero or less is treated as one.
        Dim NumberToShow As Integer = Math.Max(1, m_NumThumbNailsShown)
        Dim PicBoxStartPos As Integer
        Dim PicBoxEndPos As Integer
        ' The position is advanced before each box is placed, so the start is one box width left
        ' of the prev arrow's right edge and the first box lands 5 pixels right of the arrow.
        ' Example: an arrow at X 0, 20 wide, with 80-wide boxes gives -60, so the first box sits
        ' at 25.
        Dim PicBoxLeft As Integer = ThumbNailPrevpbox.Location.X + ThumbNailPrevpbox.Width - m_picboxWidth
        ' In the next direction boxes are placed right to left from here, so the last shown
        ' thumbnail sits beside the next arrow.
        Dim PicBoxRight As Integer = ThumbNailNextpbox.Location.X - 5
        Dim PicBoxTop As Integer = 5

        Dim j As Integer
        Dim myunit As ThumbNailUnit
        Dim mypicboxunit As ThumbNailPicBoxUnit

        Try
            ' Never fill more boxes than there are thumbnails or picture boxes.
            NumberToShow = Math.Min(NumberToShow, Math.Min(Me.m_ThumbNailArrayList.Count, Me.m_ThumbNailPanelArrayList.Count))
            Me.ThumbNailPanel.Visible = True
            If NumberToShow > 0 Then
                ' The start index to show thumbnail in the panel
                ' When prev is pressed, load the thumbnail from m_CnrThumbNailStart, to show all the thumbnails
                If m_bPrev OrElse bReset Then
                    PicBoxStartPos = PicBoxLeft
                    PicBoxEndPos = Math.Min(Me.m_CurShownThumbNailStart + NumberToShow - 1, m_ThumbNailArrayList.Count - 1)
                    For j = Me.m_CurShownThumbNailStart To PicBoxEndPos
                        mypicboxunit = CType(m_ThumbNailPanelArrayList.Item(j - Me.m_CurShownThumbNailStart), ThumbNailPicBoxUnit)
                        myunit = CType(m_ThumbNailArrayList.Item(j), ThumbNailUnit)
                        mypicboxunit.m_picbox.Image = myunit.ThumbNailImage
                        mypicboxunit.m_picbox.Visible = True
                        mypicboxunit.m_ThumbNailIndex = myunit.ThumbNailIndex
                        mypicboxunit.m_picbox.Name = CStr(myunit.ThumbNailIndex)
                        PicBoxStartPos = PicBoxStartPos + (Me.m_picboxWidth + 5)
                        mypicboxunit.m_picbox.Location = New Point(PicBoxStartPos, PicBoxTop)
                    Next
                    m_CurShownThumbNailEnd = PicBoxEndPos
                    ' Boxes after the last filled one are hidden, so images from an earlier
                    ' position do not stay visible.
                    For j = PicBoxEndPos + 1 To (m_ThumbNailArrayList.Count - 1)
                        mypicboxunit = CType(m_ThumbNailPanelArrayList.Item(j - Me.m_CurShownThumbNailStart), ThumbNailPicBoxUnit)
                        mypicboxunit.m_picbox.Visible = False
                    Next

                    '  when next is pressed, load the thumbnail from the end to the start so that we can see the next thumbnail in the list when next pressed
                ElseIf m_bNext Then
                    PicBoxEndPos = Math.Min(Me.m_CurShownThumbNailStart + NumberToShow - 1, m_ThumbNailArrayList.Count - 1)
                    PicBoxStartPos = PicBoxRight
                    For j = PicBoxEndPos To Me.m_CurShownThumbNailStart Step -1
                        mypicboxunit = CType(m_ThumbNailPanelArrayList.Item(j - Me.m_CurShownThumbNailStart), ThumbNailPicBoxUnit)
                        myunit = CType(m_ThumbNailArrayList.Item(j), ThumbNailUnit)
                        mypicboxunit.m_picbox.Image = myunit.ThumbNailImage
                        mypicboxunit.m_picbox.Visible = True
                        mypicboxunit.m_ThumbNailIndex = myunit.ThumbNailIndex
                        mypicboxunit.m_picbox.Name = CStr(myunit.ThumbNailIndex)
                        PicBoxStartPos = PicBoxStartPos - ((Me.m_picboxWidth + 5))
                        mypicboxunit.m_picbox.Location = New Point(PicBoxStartPos, PicBoxTop)
                    Next
                    m_CurShownThumbNailEnd = PicBoxEndPos
                End If
            End If ' if NumberToShow > 0
        Catch ex As Exception 'just ignore any error in the thumbnails
        End Try
    End Sub

    ''' <summary>
    ''' Start to load the thumbnails if it's not loaded yet
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadThumbNails()
        If m_isThumbNailsLoaded Then Exit Sub
        Try
            If m_ThumbNailArrayList Is Nothing Then Exit Sub
            If m_ThumbNailArrayList.Count > 0 Then m_ThumbNailArrayList.Clear()

            Dim pDataTemp As Int32
            Dim myunit As ThumbNailUnit
            Dim frameindexloc As Double
            Dim inv As Double
            Dim pData As IntPtr = IntPtr.Zero
            Dim dataLength As Integer
            Dim keyFrame As Boolean
            Dim Data As Byte()
            Data = Nothing

            Dim stream As MemoryStream = Nothing
            Dim totalamount As Integer
            Dim index As Integer
            If m_VICore IsNot Nothing AndAlso Not m_VICore.HaveError Then
                totalamount = m_VICore.SrcTotalFrames
            Else
                totalamount = 0
            End If
            If totalamount <= 0 Then
                GoTo done
            End If
            ' Samples are spaced evenly over the file. Example: 3000 frames and 20 thumbnails give
            ' a spacing of 150, so frames 0, 150, up to 2850 are tried.
            inv = CDbl(totalamount) / CDbl(Me.MaxNumThumbNails)
            index = 0
            While frameindexloc < totalamount - 1 AndAlso index < Me.MaxNumThumbNails
                ' Assigning the Double to an Int32 rounds to the nearest integer rather than
                ' truncating.
                pDataTemp = frameindexloc
                If Not Me.m_VICore.GetOneFrame(pDataTemp, VideoCoreBase.ReturnImageFormat.JPG, pData, dataLength, keyFrame, True, VideoCoreBase.SearchDirection.Forward, False, False, True, MediaShare.ScalableQuality.Full, False) Then
                    ' Returning here skips the done block, so m_isThumbNailsLoaded stays False and
                    ' the next ShowThumbNail loads again; that load first clears whatever was
                    ' added so far.
                    Exit Sub
                End If

                If pData <> IntPtr.Zero AndAlso dataLength > 0 Then
                    ' The byte buffer is reused across frames and only reallocated when the frame
                    ' size changes.
                    If Data Is Nothing OrElse Data.Length <> dataLength Then
                        Data = New Byte(dataLength - 1) {}
                    End If

                    ' The frame data is copied into managed memory before a Bitmap is built from
                    ' it.
                    Runtime.InteropServices.Marshal.Copy(pData, Data, 0, dataLength)
                    Try
                        stream = New MemoryStream(Data)
                        myunit = New ThumbNailUnit
                        ' For the XIAO codec the scaled decode size is recorded instead of the
                        ' source size.
                        If m_VICore.SrcVideoCodecFourcc <> MediaShare.FourCCValue.XIAO Then
                            myunit.Width = m_VICore.Width
                            myunit.height = m_VICore.Height
                        Else
                            myunit.Width = m_VICore.ScaleDecWidth
                            myunit.height = m_VICore.ScaleDecHeight
                        End If
                        Using tmpBitmap As New Bitmap(stream)
                            myunit.ThumbNailImage = New Bitmap(tmpBitmap) ' Set the ThumbNail
                        End Using
                        ' FrameIndex is the frame to seek to ndicator Offset + index
                        myunit.FrameIndex = Math.Max(m_VICore.NumDelayedFrames, (pDataTemp - m_VICore.NumDelayedFrames)) ' Since the thumbnail is get by seek, not by sequntially
                        ' ThumbNailIndex becomes the picture box Name in RefreshThumbNails, and
                        ' OnSelectThumbNailPicBox parses it back to find the entry in m_ThumbNailArrayList.
                        myunit.ThumbNailIndex = index
                        Me.m_ThumbNailArrayList.Add(myunit)
                    Catch ex As Exception
                    Finally
                        stream.Close()
                        stream = Nothing
                    End Try
                End If
                ' index advances even when a frame yields no data or fails to decode, so later
                ' samples keep their even spacing and that ThumbNailIndex value is simply absent
                ' from the list.
                index = index + 1   '' 7.2 Application Crash
                frameindexloc = index * inv
                If CInt(frameindexloc) >= totalamount Then
                    Exit While
                    'since frameindex now has to be non-negative integer, frameindexloc = totalamount
                    'means the last frame, index > 0 means that at least one thumbnail is loaded
                End If
            End While

done:
            ' From here on MaxNumThumbNails holds the number of sample slots used, not the
            ' original limit. With no frames or no usable video core this is 0, and the load still
            ' counts as finished, so it is not tried again.
            MaxNumThumbNails = index
            m_isThumbNailsLoaded = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Show the thumbnail in the thumbnail panel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowThumbNail()
        If Not m_bShowThumbNail Then Exit Sub
        Try
            ' Text is put back after loading and refreshing, so it is unchanged when this returns
            ' normally.
            Dim temp As String = Me.Text
            If Not m_isThumbNailsLoaded Then LoadThumbNails()
            If m_isThumbNailsLoaded Then
                RefreshThumbNails(True)
            End If
            Me.Text = temp
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' When mouse enter the prev thumbnail arrow, we need to show the thumbnails
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ThumbNailPrevpbox_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ThumbNailPrevpbox.MouseEnter
        m_bPrev = True
        ' The timer runs only while the mouse is over an arrow; leaving the arrow stops it.
        ThumbNailTimer.Enabled = True
        ThumbNailPrevpbox.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.BTN_ThumbNailPrevDown)
    End Sub

    ''' <summary>
    ''' Let the thumbnail can be seeked when leave the prev thumbnail arrow
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ThumbNailPrevpbox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ThumbNailPrevpbox.MouseLeave
        m_bPrev = False
        ThumbNailTimer.Enabled = False
        ThumbNailPrevpbox.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.BTN_ThumbNailPrevUp)
    End Sub

    ''' <summary>
    ''' When mouse enter the next seek arrow, let the thumbnail be shown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ThumbNailNextpbox_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ThumbNailNextpbox.MouseEnter
        m_bNext = True
        ThumbNailTimer.Enabled = True
        ThumbNailNextpbox.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.BTN_ThumbNailNextDown)
    End Sub

    ''' <summary>
    ''' When mouse leave the next thumbnail arrow box, the thumbnail can be seeked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ThumbNailNextpbox_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ThumbNailNextpbox.MouseLeave
        m_bNext = False
        ThumbNailTimer.Enabled = False
        ThumbNailNextpbox.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.BTN_ThumbNailNextUp)
    End Sub

    ''' <summary>
    ''' Raise thumbnail timer tick event to refresh thumbails in the thumbnail panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ThumbNailTimer_Tick(ByVal sender As System.Object, ByVal e As EventArgs) Handles ThumbNailTimer.Tick
        ' While the mouse rests on an arrow, each tick moves the strip by one thumbnail, stopping
        ' at either end of the list.
        If m_bPrev Then
            If m_CurShownThumbNailStart <= 0 Then Exit Sub
            m_CurShownThumbNailStart = Math.Max(0, m_CurShownThumbNailStart - 1)
            RefreshThumbNails()
        ElseIf m_bNext Then
            If m_CurShownThumbNailEnd >= m_ThumbNailArrayList.Count - 1 Then Exit Sub
            m_CurShownThumbNailStart = Math.Min(m_ThumbNailArrayList.Count - 1, m_CurShownThumbNailStart + 1)
            RefreshThumbNails()
        End If
    End Sub

    ''' <summary>
    ''' When mouse enter a thumbnail picture box, you can see the thumbnail in the boxin a larger size.  Make it easy to check the thumbnail
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MouseEnterSelectThumbNailPicBox(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_ThumbNailPanelArrayList.Count = 0 Then Exit Sub
        If m_ThumbNailArrayList.Count = 0 Then Exit Sub

        Dim TempSelectedPicBox As PictureBox
        Try
            TempSelectedPicBox = CType(sender, PictureBox)
            m_SelectedPicBoxSize = TempSelectedPicBox.Size
            ' Growing by 10 and shifting by 5 keeps the box centred. Enter and leave must pair:
            ' only one original size is saved, and leave shifts back by the same 5 pixels.
            TempSelectedPicBox.Size = New Size(m_SelectedPicBoxSize.Width + 10, m_SelectedPicBoxSize.Height + 10)
            TempSelectedPicBox.Location = New Point(TempSelectedPicBox.Location.X - 5, TempSelectedPicBox.Location.Y - 5)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' When mouse leave the selected thumbnail picturebox, resize the box back to original size
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MouseleaveSelectThumbNailPicBox(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If m_ThumbNailPanelArrayList.Count = 0 Then Exit Sub
        If m_ThumbNailArrayList.Count = 0 Then Exit Sub

        Dim TempSelectedPicBox As PictureBox
        Try
            TempSelectedPicBox = CType(sender, PictureBox)
            TempSelectedPicBox.Size = m_SelectedPicBoxSize
            TempSelectedPicBox.Location = New Point(TempSelectedPicBox.Location.X + 5, TempSelectedPicBox.Location.Y + 5)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' If user click on the thumbnail picture box, then the picbox will show you that frame so that you can pause the play 
    ''' and use fine tune to locate the exact frame you want to find
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnSelectThumbNailPicBox(ByVal sender As Object, ByVal e As EventArgs)
        If m_ThumbNailPanelArrayList.Count = 0 Then Exit Sub
        If m_ThumbNailArrayList.Count = 0 Then Exit Sub

        Dim mythumb As ThumbNailUnit
        Dim SelectedPicBox As PictureBox
        Dim i As Integer = 0
        Try
            SelectedPicBox = CType(sender, PictureBox)
            If SelectedPicBox Is Nothing Then Exit Sub
            Dim SelectedPicBoxName = SelectedPicBox.Name
            If SelectedPicBoxName IsNot Nothing Then
                ' A non-numeric name throws here and the click is ignored by the catch.
                i = CType(SelectedPicBoxName, Integer)
            End If

            Dim pos As Integer = -1
            For k As Integer = 0 To m_ThumbNailArrayList.Count - 1
                If CType(m_ThumbNailArrayList.Item(k), ThumbNailUnit).ThumbNailIndex = i Then pos = k
            Next
            If pos < 0 Then Exit Sub
            mythumb = CType(m_ThumbNailArrayList.Item(pos), ThumbNailUnit)

            m_GenLPlayer.PausePlay()

            ' Maps the thumbnail's frame onto the track bar's scale. Example: Maximum 10000,
            ' FrameIndex 148 and 3000 frames give 493.
            Me.MediaTrackBar.Value = CLng(Me.MediaTrackBar.Maximum * CType(mythumb.FrameIndex, Double) / m_VICore.SrcTotalFrames)
            Me.m_GenLPlayer.TrackBarMouseUp(True)

            ' The play buttons are set to the running state after the seek.
            m_CurPlayState = PlayState.Running
            BTN_Play.Enabled = False
            BTN_Pause.Enabled = True
            BTN_Play.Visible = False
            BTN_Pause.Visible = True

            Me.Reset_picArrows()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Media Controls"

    Private Sub mnuThumbnail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnail.Click
        mnuThumbnail.Checked = Not mnuThumbnail.Checked
        m_bShowThumbNail = mnuThumbnail.Checked
        Me.ShowThumbNail()
    End Sub

    ''' <summary>
    ''' Enable thumbnail for local player so it will automatically load the thumbnails and display all the thumnails 
    ''' when it is neccessary
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EnableThumbNail()
        m_bShowThumbNail = True
        mnuThumbnail.Checked = True
        ThumbNailPanel.Visible = True
        ' The strip was hidden while the control was sized, so it is placed above the control bar here.
        ThumbNailPanel.SetBounds(0, controlPanel.Top - ThumbNailPanel.Height, controlPanel.Width, ThumbNailPanel.Height)
        ' PlayPanel gives up exactly the thumbnail panel's height here and DisableThumbNail gives
        ' it back, so the two calls must alternate or the play panel height drifts.
        PlayPanel.Height = PlayPanel.Height - ThumbNailPanel.Height
        ThumbNailNextpbox.Visible = True
        ThumbNailPrevpbox.Visible = True
        Me.ShowThumbNail()
    End Sub

    ''' <summary>
    ''' Disbale Thumbnail
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisableThumbNail()
        m_bShowThumbNail = False
        mnuThumbnail.Checked = False
        m_CurShownThumbNailStart = 0
        ' Resets the visible window to the first page for the next time thumbnails are shown.
        m_CurShownThumbNailEnd = m_NumThumbNailsShown - 1
        ThumbNailPanel.Visible = False
        PlayPanel.Height = PlayPanel.Height + ThumbNailPanel.Height
        ThumbNailNextpbox.Visible = False
        ThumbNailPrevpbox.Visible = False
    End Sub

    ''' <summary>
    ''' Exit the player
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Set new size when resize the player control
    ''' </summary>
    ''' <param name="newWidth"></param>
    ''' <param name="newHeight"></param>
    ''' <remarks></remarks>
    Public Sub SetiPlayerControlSize(ByVal newWidth As Integer, ByVal newHeight As Integer)
        Me.Size = New System.Drawing.Size(newWidth, newHeight)
        Me.ResizeVideoWindow()
    End Sub

    ''' <summary>
    ''' Mouse down on the mediaTrackbar, will pause play, seek the stream to the new location depending 
    ''' on where we move the slider. Video will get changed based on each move
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MediaTrackBar_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MediaTrackBar.MouseDown
        ' The drag flag is set before the player check, so the slider still follows the mouse
        ' without a player.
        m_bIsMediaTrackAction = True
        If m_GenLPlayer Is Nothing Then
            Exit Sub
        End If
        ' Playback is paused before the seek starts so frames stop advancing under the slider.
        If m_CurPlayState <> PlayState.Paused Then
            m_GenLPlayer.PausePlay()
            m_CurPlayState = PlayState.Paused
        End If
        m_GenLPlayer.TrackBarMouseDown()
        m_PrevMediaTrackBarValue = MediaTrackBar.Value
        ' In VB, / on integers gives a Double, so the click position becomes a proportion of the
        ' bar. Example: X 100 on a 400-pixel bar with Maximum 10000 gives 2500.
        m_MediaTrackBarMouseDownValue = (e.X / MediaTrackBar.Width) * MediaTrackBar.Maximum
        MediaTrackBar.Value = m_MediaTrackBarMouseDownValue
    End Sub

    ''' <summary>
    ''' while mouse move, the slider should move and the image should be updated
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MediaTrackBar_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MediaTrackBar.MouseMove
        If m_bIsMediaTrackAction Then
            MediaTrackBar.Value = (e.X / MediaTrackBar.Width) * MediaTrackBar.Maximum
            TrackBarSeekingProcess()
        End If
    End Sub

    ''' <summary>
    ''' Mouse up event: 1. disable the click to disable eventsi 2. stop pause the play 3. move trackbar to defined parameter 
    ''' 4. reset the play state 5. change the button status from pause to play
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub MediaTrackBar_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MediaTrackBar.MouseUp
        m_bIsMediaTrackAction = False
        Me.BTN_PlayPause_Toggle(True)
        If m_GenLPlayer Is Nothing Then
            Exit Sub
        End If
        m_GenLPlayer.TrackBarMouseUp(False)
        ' Playback resumes only when the released position is at or after StartPos and before
        ' StopPos; otherwise it stays paused and the buttons are toggled back.
        If MediaTrackBar.Value >= MediaTrackBar.StartPos AndAlso MediaTrackBar.Value < MediaTrackBar.StopPos Then
            m_GenLPlayer.Play()
            m_CurPlayState = PlayState.Running
        Else
            m_GenLPlayer.PausePlay()
            m_CurPlayState = PlayState.Paused
            Me.BTN_PlayPause_Toggle(False)
        End If

        ' Turns back on the progress timer that TrackBarSeekingProcess stopped during the drag.
        TimerPlayProgress.Enabled = True

    End Sub
    ''' <summary>
    ''' To move the slider to defined value when stop the play file'
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Sub SetMediaTrackBar(ByVal value As Int64)
        ' Clamps to Minimum through Maximum so an out-of-range value never reaches the bar.
        value = Math.Min(MediaTrackBar.Maximum, Math.Max(MediaTrackBar.Minimum, value))
        MediaTrackBar.Value = value
    End Sub

    ''' <summary>
    ''' When dragging slider, need to seek and changed the pictures
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TrackBarSeekingProcess()
        Try
            ' Nothing to seek without a player, a video core and a positive frame count.
            If Me.m_GenLPlayer Is Nothing OrElse Me.m_VICore Is Nothing OrElse Me.m_VICore.SrcTotalFrames <= 0 Then
                Exit Sub
            End If

            ' The progress timer is stopped so it does not move the slider while the user drags
            ' it.
            TimerPlayProgress.Enabled = False
            m_GenLPlayer.PausePlay()
            Me.Reset(PlayState.Paused)
            m_CurPlayState = PlayState.Paused
            m_GenLPlayer.TrackBarMove(-1)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(My.Resources.iPlayer_Error_Trackbar, My.Resources.iPlayer, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' If use process whell
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub MediaTrackBar_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles MediaTrackBar.Scroll
        Me.TrackBarSeekingProcess()
    End Sub

    ''' <summary>
    ''' When mouse down on the trackbar, change the trackbar tooltips to show the current value of the slider
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Sound_Track_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Sound_Track.MouseDown
        m_tt.SetToolTip(Me.Sound_Track, Me.Sound_Track.Value.ToString())
        m_bIsSoundTrackAction = True

    End Sub

    Private Sub Sound_Track_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Sound_Track.MouseEnter
        m_tt.SetToolTip(Me.Sound_Track, "Volume")
    End Sub

    Private Sub Sound_Track_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Sound_Track.MouseLeave
        m_tt.SetToolTip(Me.Sound_Track, "")
    End Sub

    ''' <summary>
    ''' When mouse move, need to also change the tooltips value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Sound_Track_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Sound_Track.MouseMove
        If m_bIsSoundTrackAction Then
            Sound_Track.Value = (e.X / Sound_Track.Width) * Sound_Track.Maximum
            Me.m_VolumeValue = Me.Sound_Track.Value
            Me.SetVolume()
            m_tt.SetToolTip(Me.Sound_Track, Me.m_VolumeValue.ToString())
        End If

    End Sub

    Private Sub Sound_Track_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Sound_Track.MouseUp
        m_bIsSoundTrackAction = False
        m_tt.SetToolTip(Me.Sound_Track, "")
    End Sub

    ''' <summary>
    ''' change the player status if mute button Off is clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTN_Mute_Off_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Mute_Off.Click
        BTN_Mute_On.Enabled = True
        BTN_Mute_Off.Enabled = False
        BTN_Mute_On.Visible = True
        BTN_Mute_Off.Visible = False
        m_bMute = False
        ' Restores the level last recorded by SetVolume, including changes made while muted.
        VIWave.waveOutSetVolume(System.IntPtr.Zero, m_PrevVolume)
    End Sub

    ''' <summary>
    ''' change the player status if mute button On is clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BTN_Mute_On_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Mute_On.Click
        BTN_Mute_On.Enabled = False
        BTN_Mute_Off.Enabled = True
        BTN_Mute_On.Visible = False
        BTN_Mute_Off.Visible = True
        m_bMute = True
        VIWave.waveOutSetVolume(System.IntPtr.Zero, 0)
    End Sub

    ''' <summary>
    ''' Initialize the Volume of the player
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitVolume()
        If m_bIsVolumeInit Then Exit Sub

        ' Maximum must be set before GetVolume, which scales by it.
        Sound_Track.Minimum = 0
        Sound_Track.Maximum = 100
        GetVolume()

        Sound_Track.Value = m_VolumeValue
        m_bIsVolumeInit = True

    End Sub

    ''' <summary>
    ''' get Current volume of the player (settting on the windows, not specific to the player)
    ''' </summary>
    ''' <remarks>Uses waveOutGetVolume() to retrieve the volume on the current Wave 
    ''' out device.
    ''' </remarks>
    Private Sub GetVolume()

        Dim lCurBalance As Long
        Dim lLeft As Long
        Dim lRight As Long
        Dim uVol As UInteger


        'Retrieve the current volume AND set the trackbars based on the
        'current volume.
        If (0 = VIWave.waveOutGetVolume(IntPtr.Zero, uVol)) Then
            ' waveOutGetVolume returns 0 on success and packs left in the low 16 bits and right in
            ' the high 16 bits. If the call fails both stay 0, which yields balance 50 and volume
            ' 0.
            lLeft = Convert.ToInt64(uVol) And &HFFFF&
            lRight = (Convert.ToInt64(uVol) >> 16) And &HFFFF&
        End If

        'Set the BalanceTrackBar control first so that it won't use it's change
        'event to set the actual volume again.  This DOES make it so the volume
        'will possibly change to a different volume value then set, since the
        'DeviceVolume function will likely round the volume to a value the device
        'understands.  Then actually set the volume for both sliders and handle either.
        If lRight = lLeft Then
            m_BalanceValue = 50
        Else
            ' Balance is right's share of the total on a 0 to Maximum scale. Example: left 32768
            ' and right 65535 give 65535 * 100 / 98303, rounded to 67.
            m_BalanceValue = CInt((lRight * Sound_Track.Maximum) / (lRight + lLeft))
        End If

        ' Volume follows the louder channel; in the example above 65535 maps to 100.
        m_VolumeValue = CInt(Math.Max(lRight, lLeft) * Sound_Track.Maximum / 65535)
        Sound_Track.Value = m_VolumeValue

    End Sub

    ''' <summary>
    ''' set current volume
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetVolume()
        Dim lLeft As Long
        Dim lRight As Long
        Dim uVol As UInteger
        Dim uTempVol As Long

        ' Maps the 0 to Maximum slider range onto the 0 to 65535 range of one wave-out channel; 50
        ' of 100 gives 32768 after rounding.
        uTempVol = CLng((m_VolumeValue * 65535) / Sound_Track.Maximum)

        ' The louder channel keeps the full level and the other is scaled by the balance ratio.
        ' Example: volume 50 gives uTempVol 32768; with balance 67, right is 32768 and left is
        ' 32768 * 33 / 67, about 16139. Here the divisor is above 50, and in the other branch it
        ' is at least 50, so neither branch divides by zero.
        If m_BalanceValue > 50 Then
            lRight = uTempVol
            lLeft = CLng((uTempVol * (Sound_Track.Maximum - m_BalanceValue)) / (m_BalanceValue))
        Else
            lLeft = uTempVol
            lRight = CLng((uTempVol * (m_BalanceValue)) / (Sound_Track.Maximum - m_BalanceValue))
        End If

        ' Left goes in the low word and right in the high word, the same layout GetVolume reads
        ' back. With m_VolumeValue within 0 to Maximum, each channel stays within 0 to 65535, so
        ' the packed value fits in a UInteger.
        uVol = Convert.ToUInt32((lLeft And &HFFFF) + ((lRight << 16) And &HFFFF0000))
        ' While muted the device is left at zero, but m_PrevVolume is still updated below, so
        ' unmuting applies the latest slider setting.
        If m_bMute Then
        Else
            VIWave.waveOutSetVolume(System.IntPtr.Zero, uVol)
        End If
        m_PrevVolume = uVol

    End Sub

    Private Sub MediaTrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

#Region "Video Watermark Verification"

    ''' <summary>
    ''' Get the value of the progress value for evidence checking
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VerifyWaterMarkProgress() As Integer
        Get
            Return m_VerifyWaterMarkProgress
        End Get
        Set(ByVal Value As Integer)
            m_VerifyWaterMarkProgress = Value
        End Set
    End Property

    Public Property bWaterMarkVerified() As Boolean
        Get
            Return m_bWaterMarkVerified
        End Get
        Set(ByVal Value As Boolean)
            m_bWaterMarkVerified = Value
        End Set
    End Property

    ''' <summary>
    ''' Verify if the video is water marked
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VerifyWaterMark() As Boolean
        ' Len of Nothing is 0, so an unset file name returns False here without resetting the
        ' progress or the result.
        If Len(m_CurFile) < 4 Then Return (False)

        ' Progress only moves from 0 to 100 around a single call, with no values in between.
        m_VerifyWaterMarkProgress = 0
        m_bWaterMarkVerified = False
        m_bWaterMarkVerified = VI.VerifyAVICheckSum(m_CurFile)
        m_VerifyWaterMarkProgress = 100
        Return (m_bWaterMarkVerified)
    End Function
#End Region

    Private Sub PlayPanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PlayPanel.MouseDown
        If m_VICore Is Nothing OrElse m_VICore.HaveError Then Exit Sub
        m_bIsPlayPanelMouseDown = True
        ' Region selection applies only to fisheye-based panorama cameras; only the left button
        ' starts it, but any button records the anchor point.
        If m_VICore.PanoramaCameraType = IPCType.PanoramaCameraType.FisheyeBased Then 'fisheye based
            If e.Button = MouseButtons.Left Then
                m_bZoomRegion = True
            End If
            m_RegionX = e.X
            m_RegionY = e.Y
        End If
    End Sub

    Private Sub PlayPanel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PlayPanel.MouseMove
        If m_VICore Is Nothing OrElse m_VICore.HaveError Then Exit Sub
        If Not m_bIsPlayPanelMouseDown Then Exit Sub
        If m_VICore.PanoramaCameraType = IPCType.PanoramaCameraType.FisheyeBased Then 'fisheye based
            If m_bZoomRegion Then
                m_bHighLight = True
                ' Corners are stored as fractions of the panel size. Example: on a 640 by 480
                ' panel, pressing at 160,120 and moving to 480,360 gives 0.25,0.25 and 0.75,0.75.
                m_ZoomFactorX = m_RegionX / PlayPanel.Width
                m_ZoomFactorY = m_RegionY / PlayPanel.Height
                m_ZoomFactorX2 = e.X / PlayPanel.Width
                m_ZoomFactorY2 = e.Y / PlayPanel.Height
            Else
                m_bHighLight = False
            End If
            Try
                ' A highlight is drawn only when dragging right and down, and never with the
                ' DrawDib display.
                If Not TypeOf (m_Draw) Is VIDisplayDrawDib AndAlso m_ZoomFactorX < m_ZoomFactorX2 And m_ZoomFactorY < m_ZoomFactorY2 And m_bHighLight AndAlso m_Draw IsNot Nothing Then
                    If TypeOf (m_Draw) Is VIDisplayDShow Then
                        DirectCast(m_Draw, VIDisplayDShow).HighlightRegion(m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                    Else
                        ' Any display other than DShow is treated as DX3D here.
                        DirectCast(m_Draw, VIDisplayDX3D).SetHighLightRegion(PlayPanel.Handle, True, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub SetDrawdibZoomParam()
        Dim normalizedTop As Double
        Dim normalizedLeft As Double
        Dim normalizedHeight As Double
        Dim normalizedWidth As Double
        Dim Right As Integer
        Dim Left1 As Integer
        Dim Bottom As Integer
        Dim Top1 As Integer

        ' Zoom type 1 keeps the current source rectangle, 2 resets it to the whole frame, and 3
        ' narrows it.
        If m_Zoomtype <> 1 Then
            If m_Zoomtype = 2 Then 'Zoom Out Normal
                m_CurSrcRect.X = 0
                m_CurSrcRect.Y = 0

                m_CurSrcRect.Width = m_VICore.Width
                m_CurSrcRect.Height = m_VICore.Height
            ElseIf m_Zoomtype = 3 Then 'Zoom in Normal but needs to calculate new rect
                ' so we figure out how many actual pixels they intended to select.
                Left1 = CInt(m_CurSrcRect.X + m_ZoomFactorX * m_CurSrcRect.Width)
                Top1 = CInt(m_CurSrcRect.Y + m_ZoomFactorY * m_CurSrcRect.Height)
                ' Factors apply inside the current rectangle, so each zoom in narrows the previous
                ' one, and right and bottom are capped at the last pixel. Example: a 1920 by 1080
                ' rectangle at 0,0 with factors 0.25 to 0.75 gives left 480, top 270, right 1440,
                ' bottom 810, so 961 by 541.
                Right = CInt(Math.Min((m_VICore.Width - 1), m_CurSrcRect.X + m_ZoomFactorX2 * m_CurSrcRect.Width))
                Bottom = CInt(Math.Min((m_VICore.Height - 1), m_CurSrcRect.Y + m_ZoomFactorY2 * m_CurSrcRect.Height))

                m_CurSrcRect.X = Math.Max(0, Left1)
                m_CurSrcRect.Y = Math.Max(0, Top1)
                m_CurSrcRect.Width = Right - Left1 + 1
                m_CurSrcRect.Height = Bottom - Top1 + 1
            End If
        End If

        If m_GenLPlayer IsNot Nothing Then
            ' For XIAO the rectangle goes through a normalized ROI, while other codecs take the
            ' pixel rectangle directly. Zoom type 1 falls into the ROI branch with the unchanged
            ' rectangle.
            If m_VICore.SrcVideoCodecFourcc = MediaShare.FourCCValue.XIAO Then
                ' here we only can zoom Normal which mean we need setNormalized ROI or just reset NormalizedROI
                If m_Zoomtype = 2 Then 'reset NormalizedROI
                    m_GenLPlayer.CurSrcRect = m_CurSrcRect
                    m_GenLPlayer.ResetNormalizedROI()
                Else ' Set Normalized ROI
                    ' The ROI is given as fractions of m_Width and m_Height. Example: X 480 with
                    ' m_Width 1920 gives 0.25.
                    normalizedLeft = m_CurSrcRect.X / m_Width
                    normalizedTop = m_CurSrcRect.Y / m_Height
                    normalizedWidth = m_CurSrcRect.Width / m_Width
                    normalizedHeight = m_CurSrcRect.Height / m_Height
                    m_GenLPlayer.SetNormalizedROI(normalizedLeft, normalizedTop, normalizedWidth, normalizedHeight)

                End If

            Else
                m_GenLPlayer.CurSrcRect = m_CurSrcRect
            End If

        End If
    End Sub

#End Region

End Class
