' A video viewer window that shows players in pnlMain, either one server streaming player or one
' or two local file players, beside a stacked left panel of server, file, quick-select, motion and
' playback-control sections. Clicks in the left sections and on the file-open picture lead to
' ChangeToFilePlayer, CreateAClip or PlayFile, and each of these first gets rid of the other
' player kind before it builds, sizes and adds a new player. The shared playback section forwards
' its buttons and seek bar to every player that exists, and a timer copies speed, position and
' time back from the players into it. The player fields, the saved full-screen bounds and the
' title prefix in m_lblText are shared by these paths, and ClosePlayer disposes and clears all
' players together. Load creates the left sections before the main panel because the main panel's
' setup reads them.
Imports Elvivex.Media
Imports Elvivex.LIB
Imports Elvivex.LIB.VI
Imports Elvivex.LIB.VITypes
Imports System.Drawing.Printing
Imports Elvivex.RES.ImageManagement


''' <summary>
''' At most one streaming player exists at a time. Local players are only created after the
''' streaming player is gone, and ChangeToFilePlayer and CreateAClip close every local player before
''' they build a streaming one.
''' </summary>
Public Class VideoPlayer_StreamingControl
    ''' <summary>
    ''' The server item list from the constructor. The same reference is handed to each left-panel
    ''' browser and searched by SelectCameraPlayback.
    ''' </summary>
    Private m_aryLsi As ArrayList
    Private m_dsTable As DataSet
    Private m_dsFile As DataSet
    Private m_dsSubset As DataSet
    ''' <summary>
    ''' The server item matched last by SelectCameraPlayback. It keeps its old value when no server
    ''' matches.
    ''' </summary>
    Private m_lsi As LocalServerItem

    Private m_tt As ToolTip

    ''' <summary>
    ''' The title prefix ("Server. Camera. ") written when a server file is opened. FileNameChanged
    ''' appends the new file name to it.
    ''' </summary>
    Private m_lblText As String
    ''' <summary>
    ''' Created on the first full-screen toggle and closed by ClosePlayer. The four fields below
    ''' hold pnlMain's bounds from just before entering full screen, so they can be restored.
    ''' </summary>
    Private m_FullScreenHandler As FullScreenHandler
    Private m_FSPosX As Integer
    Private m_FSPosY As Integer
    Private m_FSWidth As Integer
    Private m_FSHeight As Integer
    ''' <summary>
    ''' Left-panel sections. Each one is either collapsed to a 21-pixel title bar or expanded to
    ''' fill the remaining height.
    ''' </summary>
    Private m_tcServer As ServerBrowser
    Private m_tcFile As FileBrowser
    Private m_tcQuick As ServerCameraDateSelector
    Private m_tcMotion As MotionEventControl
    Private m_tcControls As PlayerControls
    ''' <summary>
    ''' The server streaming player. InitializeMainPanel creates an empty placeholder with no
    ''' server, and ChangeToFilePlayer or CreateAClip replace it.
    ''' </summary>
    Private m_iPlayerStreamingControl As VIMediaPlayerStreamingControl_OldSkin
    Private m_iPlayerLocalControl As iPlayerLocalControl
    ''' <summary>
    ''' A second local player, placed to the right of the first by InitPlayer2.
    ''' </summary>
    Private m_iPlayerLocalControl2 As iPlayerLocalControl
    ''' <summary>
    ''' The day timeline. It is added to pnlMain only in quick-select mode and removed by the other
    ''' mode switches.
    ''' </summary>
    Private m_tlcTimeline As TimelineControl = Nothing
    ''' <summary>
    ''' The number of stacked sections below the expanded one, when counted together with it. With
    ''' 4, an expanded browser gets pnlLeft.Height minus three 21-pixel bars minus the playback
    ''' section's height.
    ''' </summary>
    Private m_MinimizedControls As Integer = 4
    Private m_bDemoMode As Boolean = False

    ' Size of the player based on windows size.
    Private m_iPlayerWidth As Integer
    ''' <summary>
    ''' The last known player size. Zooming and the initial layout update it, and ChangeToFilePlayer
    ''' and CreateAClip size new streaming players from it.
    ''' </summary>
    Private m_iPlayerHeight As Integer

    ' Clipping options.
    Private m_bWatermark As Boolean = False
    ''' <summary>
    ''' Clip options are read only when a player is created, so changing them later does not affect
    ''' a player that is already running.
    ''' </summary>
    Private m_bForceMjpeg As Boolean = False
    Private m_bUseSimple As Boolean = False
    Private m_bDownsample As Boolean = False
    Private m_bShowSnapshotCameraName As Boolean = False
    Private m_bShowSnapshotDate As Boolean = False
    Private m_bIs64BitOS As Boolean = False
    Private Const WM_USER As Integer = &H400

    ''' <summary>
    ''' A window message id checked in WndProc. When it arrives, pnlMain goes back to its saved
    ''' pre-full-screen bounds.
    ''' </summary>
    Private Const tbIDC_MAXIMIZE As Integer = 2026

    ''' <summary>
    ''' True while the mouse button is held on the pnlMove splitter. MouseMove resizes the left
    ''' panel only while this is set.
    ''' </summary>
    Private m_bMoveMouseDown As Boolean = False

    ''' <summary>
    ''' The local player that receives seek-bar scrolling and supplies the seek range. It is the
    ''' most recently created local player and is cleared by ClosePlayer.
    ''' </summary>
    Private m_ActiveiPlayerLocalControl As iPlayerLocalControl = Nothing

    Private Enum DisplayMode As Integer
        VideoOnly = 0 ' View a list of camera on a particul server with latest video in the Video Panel.
        TimeLine = 1 ' View past Clips of video on a particular day and camera.
        EventLog = 2 ' View past Events saved on the server associated with time and date.
    End Enum

    ''' <summary>
    ''' Read only when a streaming player is created, where it is passed into SetClipOptions.
    ''' </summary>
    Public Property ShowSnapshotCameraName() As Boolean

        Get
            Return m_bShowSnapshotCameraName

        End Get
        Set(value As Boolean)
            m_bShowSnapshotCameraName = value

        End Set

    End Property


    ''' <summary>
    ''' Read only when a streaming player is created, where it is passed into SetClipOptions
    ''' together with the camera-name flag.
    ''' </summary>
    Public Property ShowSnapshotDate() As Boolean

        Get
            Return m_bShowSnapshotDate

        End Get
        Set(value As Boolean)
            m_bShowSnapshotDate = value

        End Set

    End Property

    ''' <summary>
    ''' Plays a local file. The local player is created and sized only when none exists, so later
    ''' calls reuse it with its current size and title. Size: width is pnlMain's width and height is
    ''' two thirds of that plus 95. When that height would not fit, the height is clamped and the
    ''' width is derived back. For example, with pnlMain at 1200x695, the height 895 is clamped to
    ''' 695 and the width becomes (695-95)*3/2 = 900.
    ''' </summary>
    Public Sub PlayFile(strFileName As String)
        Dim lPlayerWidth As Integer = 0
        Dim lPlayerHeight As Integer = 0
        ' The streaming player is removed and disposed so that only the local player remains in
        ' pnlMain and receives the forwarded playback commands.
        If Not m_iPlayerStreamingControl Is Nothing Then
            pnlMain.Controls.Remove(m_iPlayerStreamingControl)
            m_iPlayerStreamingControl.Dispose()
            m_iPlayerStreamingControl = Nothing


        End If

        If m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl = New iPlayerLocalControl
            m_iPlayerLocalControl.SetClipOptions(m_bWatermark, m_bForceMjpeg)
            pnlMain.Controls.Add(m_iPlayerLocalControl)
            m_iPlayerLocalControl.Location = New Point(0, pnlTitle.Bottom)
            lPlayerWidth = pnlMain.Width
            lPlayerHeight = lPlayerWidth * 2 / 3 + 95
            If lPlayerHeight > pnlMain.Height Then
                lPlayerHeight = pnlMain.Height
                lPlayerWidth = (lPlayerHeight - 95) * 3 / 2
            End If
            m_iPlayerLocalControl.SetiPlayerControlSize(lPlayerWidth, lPlayerHeight)
            pnlTitle2.Visible = False
            m_iPlayerLocalControl.Show()
            lblTitle.Text = "File: " + strFileName
            pnlTitle.Width = m_iPlayerLocalControl.Width
            m_iPlayerLocalControl.PlayerNo = 1
        End If
        ' Always true at this point. It makes this first player the target of seek scrolling,
        ' taking that role back from any second player.
        If Not m_iPlayerLocalControl Is Nothing Then
            m_ActiveiPlayerLocalControl = m_iPlayerLocalControl
        End If
        m_iPlayerLocalControl.OpenMediaFile(strFileName, -1, -1)
    End Sub

    ''' <summary>
    ''' Adds a second local player beside the first, at the same size. It does nothing unless a
    ''' first local player exists. The first player is muted, and the new one becomes the active
    ''' player, so seek scrolling and range syncing then follow the second player.
    ''' </summary>
    Private Sub InitPlayer2()
        Dim lPlayerWidth As Integer = 0
        Dim lPlayerHeight As Integer = 0
        If m_iPlayerLocalControl Is Nothing Then
            Return
        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.SetMute()
        End If

        m_iPlayerLocalControl2 = New iPlayerLocalControl

        m_iPlayerLocalControl2.SetClipOptions(m_bWatermark, m_bForceMjpeg)
        lPlayerWidth = m_iPlayerLocalControl.Width
        lPlayerHeight = m_iPlayerLocalControl.Height
        m_iPlayerLocalControl2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        m_iPlayerLocalControl2.SetiPlayerControlSize(lPlayerWidth, lPlayerHeight)

        pnlMain.Controls.Add(m_iPlayerLocalControl2)
        pnlTitle.Width = m_iPlayerLocalControl.Width
        ' pnlTitle2 sits at the first player's right edge, and the second player sits just below
        ' it, so the two players line up side by side under their own titles.
        pnlTitle2.Location = New Point(m_iPlayerLocalControl.Right, 0)
        pnlTitle2.Width = m_iPlayerLocalControl2.Width
        pnlTitle2.Visible = True

        m_iPlayerLocalControl2.Location = New Point(m_iPlayerLocalControl.Right, pnlTitle2.Bottom)
        m_iPlayerLocalControl2.Show()
        m_iPlayerLocalControl2.PlayerNo = 2
        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_ActiveiPlayerLocalControl = m_iPlayerLocalControl2
        End If

    End Sub
    ''' <summary>
    ''' Zooms whichever players exist; both branches run independently. The streaming player zooms
    ''' through its own handler. The local player grows by 1.2 only while its width is under 1450,
    ''' so a width of 1400 can still become 1680. The resulting size is stored for later streaming
    ''' players.
    ''' </summary>
    Private Sub picZoomIn_Click(sender As System.Object, e As System.EventArgs) Handles picZoomIn.Click
        If Not m_iPlayerStreamingControl Is Nothing Then

            m_iPlayerStreamingControl.picPlus_Click(Nothing, Nothing)


            m_iPlayerWidth = m_iPlayerStreamingControl.Width
            m_iPlayerHeight = m_iPlayerStreamingControl.Height
        End If
        If Not m_iPlayerLocalControl Is Nothing Then

            If m_iPlayerLocalControl.Width < 1450 Then
                m_iPlayerLocalControl.SetiPlayerControlSize(m_iPlayerLocalControl.Width * 1.2, m_iPlayerLocalControl.Height * 1.2)
                m_iPlayerWidth = m_iPlayerLocalControl.Width
                m_iPlayerHeight = m_iPlayerLocalControl.Height
                pnlTitle.Width = m_iPlayerLocalControl.Width
            End If
        End If

    End Sub
    ''' <summary>
    ''' Magnifies the current image in each existing player. The playback section's zoom picture is
    ''' wired to this same handler.
    ''' </summary>
    Private Sub picObjectZoom_Click(sender As System.Object, e As System.EventArgs) Handles picObjectZoom.Click
        If Not m_iPlayerStreamingControl Is Nothing Then

            m_iPlayerStreamingControl.picObjectZoom_Click(Nothing, Nothing)


        End If
        If Not m_iPlayerLocalControl Is Nothing Then

            m_iPlayerLocalControl.ZoomCurrentImage()

        End If


    End Sub

    ''' <summary>
    ''' The local player shrinks by 0.85 only while its width is above 420. For example, 500 becomes
    ''' 425, and 425 becomes about 361, after which no further shrinking happens.
    ''' </summary>
    Private Sub picZoomOut_Click(sender As System.Object, e As System.EventArgs) Handles picZoomOut.Click
        If Not m_iPlayerStreamingControl Is Nothing Then

            m_iPlayerStreamingControl.picMinus_Click(Nothing, Nothing)
            m_iPlayerWidth = m_iPlayerStreamingControl.Width
            m_iPlayerHeight = m_iPlayerStreamingControl.Height

        End If
        If Not m_iPlayerLocalControl Is Nothing Then

            If m_iPlayerLocalControl.Width > 420 Then
                m_iPlayerLocalControl.SetiPlayerControlSize(m_iPlayerLocalControl.Width * 0.85, m_iPlayerLocalControl.Height * 0.85)
                pnlTitle.Width = m_iPlayerLocalControl.Width
                m_iPlayerWidth = m_iPlayerLocalControl.Width
                m_iPlayerHeight = m_iPlayerLocalControl.Height
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick an AVI or WMV file, starting on the desktop, and plays it locally. The
    ''' title is set here because PlayFile only sets it when it creates a new local player.
    ''' </summary>
    Private Sub picFileOpen_Click(sender As System.Object, e As System.EventArgs) Handles picFileOpen.Click


        Dim openFileDialog1 As New OpenFileDialog()

        openFileDialog1.Filter = "Avi files (*.avi)|*.avi|Wmv Files (*.wmv)|*.wmv"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True
        openFileDialog1.CheckPathExists = False
        openFileDialog1.AddExtension = True
        openFileDialog1.AutoUpgradeEnabled = False
        openFileDialog1.InitialDirectory = Environment.GetFolderPath(
               Environment.SpecialFolder.Desktop)
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            lblTitle.Text = "File: " + openFileDialog1.FileName
            PlayFile(openFileDialog1.FileName)

        End If

    End Sub

    ''' <summary>
    ''' Opens a server video file on a left click in the server tree. It relies on every clicked
    ''' node having a Tag. Only nodes tagged "VideoFile_Node" are cast to VideoFileItem, and only
    ''' when the node's server item has a server. Start and end frame are passed as 0, so no
    ''' playback range is applied.
    ''' </summary>
    Private Sub ServerLaunchFile(sender As System.Object, e As TreeNodeMouseClickEventArgs)
        Dim nRes As Boolean
        Dim strText As String
        Dim currentNode As VideoFileItem
        Dim strType As String
        Dim lsi As LocalServerItem

        If e.Button = MouseButtons.Left Then

            strType = e.Node.Tag.ToString
            If strType = "VideoFile_Node" Then
                currentNode = CType(e.Node, VideoFileItem)
                If Not currentNode.Lsi.Server Is Nothing Then
                    ' The prefix built here is replaced by ChangeToFilePlayer, which writes its
                    ' own single-spaced prefix and title.
                    lblTitle.Text = currentNode.Lsi.Server.ServerName + ".  "
                    lblTitle.Text += currentNode.Lsi.Server.Cameras.GetCameraID(currentNode.CameraID).CameraName + ".  "
                    m_lblText = lblTitle.Text
                    lblTitle.Text += GetVideoFileDisplayName(currentNode.FileName)

                    ChangeToFilePlayer(currentNode.FileName, currentNode.Lsi, currentNode.CameraID, 0, 0)
                End If
            End If


        End If
    End Sub
    ''' <summary>
    ''' Plays a local file on a left click in the file tree. The Tag is read from the node under the
    ''' click point, while the file name comes from e.Node. Any exception, such as no node at that
    ''' point or a failed cast, is swallowed by the empty Catch.
    ''' </summary>
    Private Sub DirectoryLaunchFile(sender As System.Object, e As TreeNodeMouseClickEventArgs)
        Dim nRes As Boolean
        Dim strText As String
        Dim currentNode As TreeNode
        Dim strType As String
        Dim lsi As LocalServerItem

        Try

            If e.Button = MouseButtons.Left Then

                currentNode = m_tcFile.tvNetwork.GetNodeAt(New Point(e.X, e.Y))
                strType = currentNode.Tag.ToString
                If strType = "Local_VideoFile_Node" Then
                    lblTitle.Text = "File: " + CType(e.Node, LocalVideoFileItem).FileName
                    PlayFile(CType(e.Node, LocalVideoFileItem).FileName)
                End If
            End If

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Replaces whatever is playing with a server streaming player for one camera's file. It is
    ''' also the handler for the quick selector's PlayFile event. The file path and the server
    ''' address and port go into a MediaFileFolder for the player. Disposing a WinForms control also
    ''' removes it from its parent's Controls. ClosePlayer then disposes the local players and ends
    ''' full screen. Any exception during setup closes every player, which leaves pnlMain empty.
    ''' </summary>
    Public Sub ChangeToFilePlayer(ByRef strFileName As String, ByRef lsi As LocalServerItem, ByVal iCameraID As Integer, ByVal lStartFrameIndex As Integer, ByVal lEndFrameIndex As Integer)
        Dim lPlayerWidth As Integer = 0
        Dim lPlayerHeight As Integer = 0
        Dim vmf As New MediaFileFolder
        Dim cam As Camera
        vmf.FullPath = strFileName
        vmf.IPAddress = lsi.IPAddress
        vmf.Port = lsi.Port


        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.Dispose()
            m_iPlayerStreamingControl = Nothing
        End If

        ClosePlayer()
        Try
            m_iPlayerStreamingControl = New VIMediaPlayerStreamingControl_OldSkin(lsi, vmf, iCameraID, m_bDownsample, False)
            ' Clipping is disabled only when the server has user data and security is on, and the
            ' user lacks clip permission for this camera. Otherwise the player keeps its default
            ' clipping state.
            If lsi.Server.AllUserData IsNot Nothing And lsi.Server.SecurityEnabled Then
                If Not lsi.Server.AllUserData.ClientSide_HasClipPermission(lsi.UserName, lsi.Password, iCameraID) Then
                    m_iPlayerStreamingControl.DisableClipping()

                End If

            End If

            ' When no camera matches iCameraID, cam stays Nothing. The title line below then
            ' throws, and the Catch closes the player.
            cam = lsi.Server.Cameras.GetCameraID(iCameraID)
            If Not cam Is Nothing Then
                If Not cam.CaptureAudio Then
                    m_iPlayerStreamingControl.UpdateAudioControls()
                End If
            End If


            AddHandler m_iPlayerStreamingControl.FileNameChanged, AddressOf FileNameChanged

            m_iPlayerStreamingControl.SetClipOptions(m_bWatermark, m_bForceMjpeg, m_bShowSnapshotCameraName, m_bShowSnapshotDate)
            m_iPlayerStreamingControl.Top = pnlTitle.Bottom

            m_iPlayerStreamingControl.ContinuousPlay = True
            ' New streaming players are sized 40 pixels smaller in each direction than the last
            ' recorded player size.
            m_iPlayerStreamingControl.SetiPlayerControlSize(m_iPlayerWidth - 40, m_iPlayerHeight - 40, 1.0)
            m_iPlayerStreamingControl.SetParentWindow(pnlMain.Location.X, pnlMain.Location.Y, pnlMain.Width, pnlMain.Height)


            ' This runs before the player is added, so its top is aligned under pnlTitle and its
            ' own control panel is shown or hidden to match the shared playback section.
            SetControlPanels()
            ' A range is applied only when the end frame is positive and after the start frame.
            ' For example, (100, 250) applies, while (0, 0) from ServerLaunchFile and (300, 200)
            ' do not.
            If lEndFrameIndex > 0 AndAlso lEndFrameIndex > lStartFrameIndex Then
                m_iPlayerStreamingControl.SetPlaybackRange(lStartFrameIndex, lEndFrameIndex)
            End If


            pnlTitle.Width = m_iPlayerStreamingControl.Width

            lblTitle.Text = lsi.Server.ServerName + ". " + cam.CameraName + ". " + strFileName
            m_lblText = lsi.Server.ServerName + ". " + cam.CameraName + ". "
            m_iPlayerStreamingControl.HideTitleSection(0, 0)
            pnlMain.Controls.Add(m_iPlayerStreamingControl)
            pnlMain.Controls.Remove(m_iPlayerLocalControl)
            ' Keeps the title and timeline width tied to the player's playback label. The handler
            ' reads the current player field, not this instance.
            AddHandler m_iPlayerStreamingControl.lblPlayback.SizeChanged, New EventHandler(AddressOf ResizeLabel)
            ' The panorama and quad view pictures are shown only when the camera's
            ' MultiBroadCastIP value begins with "1". They are hidden in every other case,
            ' including when the value is Nothing.
            If cam.MultiBroadCastIP IsNot Nothing AndAlso cam.MultiBroadCastIP.StartsWith("1") Then
                picPanorama.Visible = True
                picQuad.Visible = True
            Else
                picPanorama.Visible = False
                picQuad.Visible = False
            End If
            m_iPlayerStreamingControl.StartPlay(False)
            m_iPlayerStreamingControl.Show()

        Catch ex As Exception
            ClosePlayer()
        End Try

    End Sub
    ''' <summary>
    ''' Builds a streaming player in the same way as ChangeToFilePlayer and then requests a clip
    ''' instead of starting playback. It is the handler for the quick selector's CreateClip event.
    ''' This path skips the clip-permission and audio checks, uses the full recorded size, and
    ''' passes True as the constructor's last argument. Any failure, including an unknown camera ID
    ''' in the title lines, closes every player.
    ''' </summary>
    Public Sub CreateAClip(ByRef strFileName As String, ByRef lsi As LocalServerItem, ByVal iCameraID As Integer, ByVal lStartFrameIndex As Integer, ByVal lEndFrameIndex As Integer)
        Dim lPlayerWidth As Integer = 0
        Dim lPlayerHeight As Integer = 0
        Dim vmf As New MediaFileFolder
        vmf.FullPath = strFileName
        vmf.IPAddress = lsi.IPAddress
        vmf.Port = lsi.Port

        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.Dispose()
            m_iPlayerStreamingControl = Nothing
        End If
        ClosePlayer()



        Try

            m_iPlayerStreamingControl = New VIMediaPlayerStreamingControl_OldSkin(lsi, vmf, iCameraID, m_bDownsample, True)

            m_iPlayerStreamingControl.SetClipOptions(m_bWatermark, m_bForceMjpeg, m_bShowSnapshotCameraName, m_bShowSnapshotDate)
            m_iPlayerStreamingControl.Top = pnlTitle.Bottom

            m_iPlayerStreamingControl.ContinuousPlay = True
            AddHandler m_iPlayerStreamingControl.FileNameChanged, AddressOf FileNameChanged

            m_iPlayerStreamingControl.SetiPlayerControlSize(m_iPlayerWidth, m_iPlayerHeight, 1.0)

            m_iPlayerStreamingControl.SetParentWindow(pnlMain.Location.X, pnlMain.Location.Y, pnlMain.Width, pnlMain.Height)


            SetControlPanels()
            If lEndFrameIndex > 0 AndAlso lEndFrameIndex > lStartFrameIndex Then
                m_iPlayerStreamingControl.SetPlaybackRange(lStartFrameIndex, lEndFrameIndex)
            End If
            pnlTitle.Width = m_iPlayerStreamingControl.Width
            lblTitle.Text = lsi.Server.ServerName + ". " + lsi.Server.Cameras.GetCameraID(iCameraID).CameraName + ". " + strFileName
            m_lblText = lsi.Server.ServerName + ". " + lsi.Server.Cameras.GetCameraID(iCameraID).CameraName + ". "
            m_iPlayerStreamingControl.HideTitleSection(0, 0)
            pnlMain.Controls.Add(m_iPlayerStreamingControl)
            pnlMain.Controls.Remove(m_iPlayerLocalControl)
            AddHandler m_iPlayerStreamingControl.lblPlayback.SizeChanged, New EventHandler(AddressOf ResizeLabel)
            m_iPlayerStreamingControl.Show()
            ' GetVideoClip is called only after the player is in pnlMain and shown.
            m_iPlayerStreamingControl.GetVideoClip()


        Catch ex As Exception
            ClosePlayer()
        End Try

    End Sub


    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dlg As New AboutDialog
        dlg.ShowDialog()
    End Sub

    Private Sub tsMotion_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Disposes every player and the full-screen handler. Each Dispose has its own Try, so one
    ''' failing Dispose does not stop the others, and each Finally clears the field either way. This
    ''' leaves every player field Nothing, which all the forwarding handlers check before they act.
    ''' </summary>
    Public Sub ClosePlayer()

        If Not m_iPlayerStreamingControl Is Nothing Then
            Try
                m_iPlayerStreamingControl.Dispose()
            Catch ex As Exception
            Finally
                m_iPlayerStreamingControl = Nothing
            End Try

        End If

        If Not m_iPlayerLocalControl Is Nothing Then
            Try
                m_iPlayerLocalControl.Dispose()
            Catch ex As Exception
            Finally
                m_iPlayerLocalControl = Nothing
            End Try

        End If
        If Not m_iPlayerLocalControl2 Is Nothing Then
            Try
                m_iPlayerLocalControl2.Dispose()
            Catch ex As Exception
            Finally
                m_iPlayerLocalControl2 = Nothing
            End Try
        End If
        m_ActiveiPlayerLocalControl = Nothing

        If Not m_FullScreenHandler Is Nothing Then
            m_FullScreenHandler.Close()
            m_FullScreenHandler = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Toggles full screen for the form. On the first call a handler is created for the form's
    ''' handle, and bFullScreen stays False, so the first call enters full screen. bFullScreen holds
    ''' the state from before SetFullScreen runs. Entering saves pnlMain's bounds and makes it fill
    ''' the form, while leaving restores those bounds. Exceptions are swallowed.
    ''' </summary>
    Private Sub tsFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pPlayer As IntPtr = Me.Handle
        Dim bFullScreen As Boolean = False

        If pPlayer = System.IntPtr.Zero Then
            Exit Sub
        Else

            If m_FullScreenHandler Is Nothing Then
                m_FullScreenHandler = New FullScreenHandler(pPlayer)

            Else
                bFullScreen = m_FullScreenHandler.bIsFullScreen
            End If

            If Not m_FullScreenHandler Is Nothing Then

                Try


                    If Not bFullScreen Then
                        m_FSPosX = pnlMain.Location.X
                        m_FSPosY = pnlMain.Location.Y
                        m_FSWidth = pnlMain.Width
                        m_FSHeight = pnlMain.Height
                    End If
                    m_FullScreenHandler.SetFullScreen()


                    If Not bFullScreen Then
                        pnlMain.Location = New Point(0, 0)
                        pnlMain.Size = New System.Drawing.Size(Me.Width, Me.Height)
                        SetiPlayerControlSize(pnlMain.Width, pnlMain.Height)
                    Else
                        pnlMain.Location = New Point(m_FSPosX, m_FSPosY)
                        pnlMain.Size = New System.Drawing.Size(m_FSWidth, m_FSHeight)
                        SetiPlayerControlSize(m_FSWidth, m_FSHeight)

                    End If

                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resizes the current player to a new area. Only one branch runs, so a second local player is
    ''' never resized here. The streaming player is told the panel bounds and gets 200 pixels less
    ''' height, but no less than 240. For example, h=1080 gives 880, and h=400 gives 240.
    ''' </summary>
    Private Sub SetiPlayerControlSize(ByVal w As Integer, ByVal h As Integer)

        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.SetParentWindow(pnlMain.Location.X, pnlMain.Location.Y, pnlMain.Width, pnlMain.Height)

            m_iPlayerStreamingControl.SetiPlayerControlSize(w, Math.Max(240, h - 200), 1.0)

        ElseIf Not m_iPlayerLocalControl Is Nothing Then

            m_iPlayerLocalControl.SetiPlayerControlSize(w, h)
        End If
    End Sub
    ''' <summary>
    ''' On the tbIDC_MAXIMIZE message, pnlMain is restored to the bounds saved when full screen was
    ''' entered. If full screen was never entered, those fields are still 0. The message is always
    ''' passed on to the base WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)


        If m.Msg = tbIDC_MAXIMIZE Then
            pnlMain.Location = New Point(m_FSPosX, m_FSPosY)
            pnlMain.Size = New System.Drawing.Size(m_FSWidth, m_FSHeight)
            SetiPlayerControlSize(m_FSWidth, m_FSHeight)
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Stretches the title across the form's width minus the left panel and pins it to the top.
    ''' </summary>
    Public Sub InitDefault()
        pnlTitle.Width = Me.Width - pnlLeft.Width
        pnlTitle.Top = 0
    End Sub

    ''' <summary>
    ''' The list is kept by reference, so servers added to it later are seen by the browsers that
    ''' Load creates from it.
    ''' </summary>
    Public Sub New(ByRef aryLsi As ArrayList)
        MyBase.New()

        m_bIs64BitOS = Is64BitOS()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_aryLsi = aryLsi
    End Sub

    ''' <summary>
    ''' Order matters here. InitTreePanelContols creates the sections and the timeline, and
    ''' InitializeMainPanel builds the placeholder player and reads the playback section's height
    ''' through SetControlPanels. ChangeToQuickSelectMode then opens the window in quick-select mode
    ''' with the timeline showing.
    ''' </summary>
    Private Sub VideoPlayer_StreamingControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.OEMManagement.viewer()

        m_tt = New ToolTip
        ' Init the control;

        m_bDemoMode = IsDemoMode()

        m_tt.SetToolTip(picZoomIn, My.Resources.VideoPlayerMain_ZoomIn)
        m_tt.SetToolTip(picZoomOut, My.Resources.VideoPlayerMain_ZoomOut)
        m_tt.SetToolTip(picSingle, My.Resources.VideoPlayerMain_SinglePlayer)
        m_tt.SetToolTip(picObjectZoom, My.Resources.VideoPlayerMain_MagnifyImage)
        m_tt.SetToolTip(picFileOpen, My.Resources.VideoPlayerMain_OpenFil)
        m_tt.SetToolTip(picTimeline, My.Resources.VideoPlayerMain_Timeline)
        m_tt.SetToolTip(picMotion, My.Resources.VideoPlayerMain_MotionPlayer)
        m_tt.SetToolTip(picPanorama, My.Resources.VideoPlayerMain_Panorama)
        m_tt.SetToolTip(picQuad, My.Resources.VideoPlayerMain_Quad)


        InitTreePanelContols()
        InitializeMainPanel()

        ResizeTreeView(Nothing, Nothing)
        ChangeToQuickSelectMode(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Creates the five left sections and stacks them. The server browser gets all the height
    ''' except four 21-pixel bars, and the other four are collapsed. For example, with pnlLeft at
    ''' 600, the server browser is 516 high and the others start at 516, 537, 558 and 579, ending at
    ''' 600. Each section's SizeChanged restacks the column, and clicks on a section's title, label
    ''' or max/min picture switch modes.
    ''' </summary>
    Private Sub InitTreePanelContols()
        m_tcServer = New ServerBrowser(m_aryLsi)
        m_tcFile = New FileBrowser(m_aryLsi)
        m_tcQuick = New ServerCameraDateSelector(m_aryLsi)
        m_tcMotion = New MotionEventControl(m_aryLsi, Me)
        m_tcControls = New PlayerControls
        m_tlcTimeline = New TimelineControl(Me)
        pnlLeft.Controls.Add(m_tcServer)
        pnlLeft.Controls.Add(m_tcFile)
        pnlLeft.Controls.Add(m_tcQuick)
        pnlLeft.Controls.Add(m_tcMotion)
        pnlLeft.Controls.Add(m_tcControls)
        m_tcServer.Height = pnlLeft.Height - (m_MinimizedControls * 21)
        m_tcFile.Top = m_tcServer.Bottom
        m_tcFile.Height = 21
        m_tcQuick.Top = m_tcFile.Bottom
        m_tcQuick.Height = 21
        m_tcMotion.Top = m_tcQuick.Bottom
        m_tcMotion.Height = 21
        m_tcControls.Top = m_tcMotion.Bottom
        m_tcControls.Height = 21


        ' Hook the Click events that will allow for collapasing and expanding the control panels.
        ' '' Hook to the Sizing events.
        AddHandler m_tcServer.SizeChanged, New EventHandler(AddressOf ResizeTreeView)
        AddHandler m_tcServer.pnlTitle.Click, New EventHandler(AddressOf ChangeToServerMode)
        AddHandler m_tcServer.picMaxMin.Click, New EventHandler(AddressOf ChangeToServerMode)
        AddHandler m_tcServer.lblTitle.Click, New EventHandler(AddressOf ChangeToServerMode)

        AddHandler m_tcFile.SizeChanged, New EventHandler(AddressOf ResizeTreeView)
        AddHandler m_tcFile.pnlTitle.Click, New EventHandler(AddressOf ChangeToFileMode)
        AddHandler m_tcFile.lblTitle.Click, New EventHandler(AddressOf ChangeToFileMode)
        AddHandler m_tcFile.picMaxMin.Click, New EventHandler(AddressOf ChangeToFileMode)

        AddHandler m_tcQuick.SizeChanged, New EventHandler(AddressOf ResizeTreeView)
        AddHandler m_tcQuick.pnlTitle.Click, New EventHandler(AddressOf ChangeToQuickSelectMode)
        AddHandler m_tcQuick.picMaxMin.Click, New EventHandler(AddressOf ChangeToQuickSelectMode)
        AddHandler m_tcQuick.lblTitle.Click, New EventHandler(AddressOf ChangeToQuickSelectMode)

        AddHandler m_tcMotion.SizeChanged, New EventHandler(AddressOf ResizeTreeView)
        AddHandler m_tcMotion.pnlTitle.Click, New EventHandler(AddressOf ChangeToMotionMode)
        AddHandler m_tcMotion.picMaxMin.Click, New EventHandler(AddressOf ChangeToMotionMode)
        AddHandler m_tcMotion.lblTitle.Click, New EventHandler(AddressOf ChangeToMotionMode)

        AddHandler m_tcControls.SizeChanged, New EventHandler(AddressOf ResizeTreeView)

        ' Add the Hide/Show Capability of the control panel.
        AddHandler m_tcControls.pnlTitle.Click, New EventHandler(AddressOf ChangeControlSize)
        AddHandler m_tcControls.picMaxMin.Click, New EventHandler(AddressOf ChangeControlSize)
        AddHandler m_tcControls.lblTitle.Click, New EventHandler(AddressOf ChangeControlSize)


        ' Hook the Click events for the tree nodes.

        AddHandler m_tcServer.tvNetwork.NodeMouseClick, New TreeNodeMouseClickEventHandler(AddressOf ServerLaunchFile)


        AddHandler m_tcFile.tvNetwork.NodeMouseClick, New TreeNodeMouseClickEventHandler(AddressOf DirectoryLaunchFile)


        ' Hook the timeline section changed events.
        AddHandler m_tcQuick.cboServer.SelectedIndexChanged, New EventHandler(AddressOf cboServerChange)
        AddHandler m_tcQuick.cboCamera.SelectedIndexChanged, New EventHandler(AddressOf cboCameraChange)
        AddHandler m_tcQuick.dtDay.DateChanged, New DateRangeEventHandler(AddressOf cboDateChange)
        AddHandler m_tcQuick.btnLoad.Click, New EventHandler(AddressOf UpdateTimeline)
        ' The quick selector raises PlayFile and CreateClip with the same arguments as
        ' ChangeToFilePlayer and CreateAClip, so it drives those methods directly.
        AddHandler m_tcQuick.PlayFile, New ServerCameraDateSelector.PlayFileEventHandler(AddressOf ChangeToFilePlayer)
        AddHandler m_tcQuick.CreateClip, New ServerCameraDateSelector.CreateClipEventHandler(AddressOf CreateAClip)

        ' Media player contol buttons.
        AddHandler m_tcControls.picgo.Click, New EventHandler(AddressOf PlayButton_Click)
        AddHandler m_tcControls.picNextFrame.Click, New EventHandler(AddressOf StepForwardButton_Click)
        AddHandler m_tcControls.picPreviouseFrame.Click, New EventHandler(AddressOf StepBackwardsButton_Click)
        AddHandler m_tcControls.picStop.Click, New EventHandler(AddressOf StopButton_Click)
        AddHandler m_tcControls.picFastForward.Click, New EventHandler(AddressOf FFButton_Click)
        AddHandler m_tcControls.picReverse.Click, New EventHandler(AddressOf RewButton_Click)
        AddHandler m_tcControls.picZoom.Click, New EventHandler(AddressOf picObjectZoom_Click)

        ' iplayer Trackbar controls.
        AddHandler m_tcControls.tbSeek.Scroll, New EventHandler(AddressOf TrackBar_Scroll)
        AddHandler m_tcControls.tbSeek.MouseDown, New MouseEventHandler(AddressOf TrackBall_MouseDown)
        AddHandler m_tcControls.tbSeek.MouseUp, New MouseEventHandler(AddressOf TrackBall_MouseUp)

        ' Changes to the shared seek value trigger range syncing from the active local player.
        AddHandler m_tcControls.tbSeek.ValueChanged, New EventHandler(AddressOf TrackBar_ValueChanged)

        ' Each tree gets the result of a separate GetNewMainImgList call.
        m_tcServer.tvNetwork.ImageList = GetNewMainImgList()
        m_tcFile.tvNetwork.ImageList = GetNewMainImgList()
        ' The playback section starts collapsed. That makes each player show its own control panel
        ' and leaves the sync timer stopped.
        m_tcControls.SetToMin()


    End Sub

    ''' <summary>
    ''' Prepares the toolbar images and puts an empty streaming player, with no server item and an
    ''' empty MediaFileFolder, into pnlMain, so a player area shows before any file is chosen. It is
    ''' sized 5 pixels narrower and 235 pixels shorter than pnlMain; for example, 1000x700 gives
    ''' 995x465. A failure during setup closes the player.
    ''' </summary>
    Private Sub InitializeMainPanel()
        Dim vmf As New MediaFileFolder
        Dim lsi As LocalServerItem = Nothing

        pnlToolbar.BackgroundImage = GetImage(GeneralImageList.ToolbarBorder)

        picFilm.Image = GetImage(GeneralImageList.Film)
        picFilm2.Image = GetImage(GeneralImageList.Film)

        picSingle.Image = GetImage(GeneralImageList.Film)
        picZoomIn.Image = GetImage(GeneralImageList.ZoomIn_Player)
        picZoomOut.Image = GetImage(GeneralImageList.ZoomOut_Player)
        picObjectZoom.Image = GetImage(GeneralImageList.ObjectZoom)
        picFileOpen.Image = GetImage(GeneralImageList.FileOpen)
        picTimeline.Image = GetImage(GeneralImageList.Timeline)
        picMotion.Image = GetImage(GeneralImageList.Motion)
        picSingle.Image = GetImage(GeneralImageList.Single_Mode)
        picQuad.Image = GetImage(GeneralImageList.QuadView_24)
        picPanorama.Image = GetImage(GeneralImageList.Panorama_24)
        ' The panorama and quad pictures stay hidden until ChangeToFilePlayer opens a camera whose
        ' MultiBroadCastIP begins with "1".
        picQuad.Visible = False
        picPanorama.Visible = False
        pnlTitle.Width = Me.Width - pnlLeft.Width
        pnlTitle.Top = 0
        ' These seed the recorded player size that later streaming players are derived from.
        m_iPlayerWidth = pnlMain.Width
        m_iPlayerHeight = pnlMain.Height
        ClosePlayer()

        Try
            m_iPlayerStreamingControl = New VIMediaPlayerStreamingControl_OldSkin(Nothing, vmf, 0, False, False)

            m_iPlayerStreamingControl.SetParentWindow(pnlMain.Left, pnlMain.Top, pnlMain.Width, pnlMain.Height)

            m_iPlayerStreamingControl.SetiPlayerControlSize(m_iPlayerWidth - 5, m_iPlayerHeight - 235, 1.0)
            m_iPlayerStreamingControl.SetClipOptions(m_bWatermark, m_bForceMjpeg, m_bShowSnapshotCameraName, m_bShowSnapshotDate)
            m_iPlayerStreamingControl.ContinuousPlay = True
            AddHandler m_iPlayerStreamingControl.FileNameChanged, AddressOf FileNameChanged
            SetControlPanels()
            m_iPlayerStreamingControl.Top = pnlTitle.Bottom
            m_iPlayerStreamingControl.HideTitleSection(0, 0)
            pnlMain.Controls.Add(m_iPlayerStreamingControl)
        Catch ex As Exception
            ClosePlayer()
        End Try

    End Sub

    ''' <summary>
    ''' Players are disposed before the form closes.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ClosePlayer()

        Close()

    End Sub

    Private Sub pnlMove_MouseDown(sender As Object, e As MouseEventArgs) Handles pnlMove.MouseDown
        m_bMoveMouseDown = True
    End Sub

    Private Sub pnlMove_MouseEnter(sender As Object, e As EventArgs) Handles pnlMove.MouseEnter
        Cursor = Cursors.SizeWE
    End Sub


    Private Sub pnlMove_MouseLeave(sender As Object, e As EventArgs) Handles pnlMove.MouseLeave
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' While dragging, the left panel and every section take the width from the form's left edge to
    ''' the mouse in screen coordinates. For example, with the form's Left at 100 and the mouse at X
    ''' 400, the width is 300. The width is not clamped.
    ''' </summary>
    Private Sub pnlMove_MouseMove(sender As Object, e As MouseEventArgs) Handles pnlMove.MouseMove
        Dim iNew As Integer
        If m_bMoveMouseDown Then
            iNew = MousePosition.X
            iNew = iNew - Left
            pnlLeft.Width = iNew
            m_tcServer.Width = iNew
            m_tcFile.Width = iNew
            m_tcQuick.Width = iNew
            m_tcMotion.Width = iNew
            m_tcControls.Width = iNew

        End If
    End Sub

    Private Sub pnlMove_MouseUp(sender As Object, e As MouseEventArgs) Handles pnlMove.MouseUp
        m_bMoveMouseDown = False

    End Sub

    ''' <summary>
    ''' Expands the file browser and collapses the others. The explicit height set afterwards fixes
    ''' the expanded size whatever picMaxMin_Click left. With pnlLeft at 600 and the playback
    ''' section at 21, the height is 600-(3*21+21)=516; with the playback section at 200, it is 337.
    ''' The timeline leaves pnlMain, and the title goes back to the top.
    ''' </summary>
    Private Sub ChangeToFileMode(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_tcFile.picMaxMin_Click(sender, e)

        m_tcServer.SetToMin()
        m_tcFile.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        pnlMain.Controls.Remove(m_tlcTimeline)
        pnlTitle.Top = 0
        m_tcQuick.SetToMin()
        m_tcMotion.SetToMin()
        ResizeTreeView(sender, e)
    End Sub
    ''' <summary>
    ''' Same layout rule as file mode, with the server browser expanded. The single-player toolbar
    ''' picture also switches to this mode.
    ''' </summary>
    Private Sub ChangeToServerMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSingle.Click

        m_tcServer.picMaxMin_Click(sender, e)
        m_tcServer.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        m_tcFile.SetToMin()
        m_tcQuick.SetToMin()
        m_tcMotion.SetToMin()
        pnlMain.Controls.Remove(m_tlcTimeline)
        pnlTitle.Top = 0
        ResizeTreeView(sender, e)
    End Sub


    ''' <summary>
    ''' Expands the quick selector and shows the timeline across pnlMain, with the title placed just
    ''' below it. The timeline takes the selector's current camera and server. The timeline toolbar
    ''' picture also switches to this mode, and Load calls it to set the starting layout.
    ''' </summary>
    Private Sub ChangeToQuickSelectMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picTimeline.Click
        m_tcQuick.picMaxMin_Click(sender, e)
        m_tcServer.SetToMin()
        m_tcQuick.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        m_tlcTimeline.Width = pnlMain.Width
        pnlMain.Controls.Add(m_tlcTimeline)
        pnlTitle.Top = m_tlcTimeline.Bottom
        m_tlcTimeline.ActiveCamera = m_tcQuick.SelectedCamera
        m_tlcTimeline.LSI = m_tcQuick.SelectedLsi

        m_tcFile.SetToMin()
        m_tcMotion.SetToMin()
        ResizeTreeView(sender, e)
    End Sub
    ''' <summary>
    ''' Same layout rule as file mode, with the motion section expanded. The motion toolbar picture
    ''' also switches to this mode.
    ''' </summary>
    Private Sub ChangeToMotionMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMotion.Click
        m_tcMotion.picMaxMin_Click(sender, e)
        m_tcServer.SetToMin()
        m_tcMotion.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        m_tcFile.SetToMin()
        pnlMain.Controls.Remove(m_tlcTimeline)
        pnlTitle.Top = 0
        m_tcQuick.SetToMin()
        ResizeTreeView(sender, e)
    End Sub
    ''' <summary>
    ''' Toggles the playback section. A height of 21 means collapsed, which stops the sync timer;
    ''' expanded starts the timer and shows the seek bar. Any browser not at 21 is then re-expanded
    ''' into the height left over, so the column still fills pnlLeft.
    ''' </summary>
    Private Sub ChangeControlSize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_tcControls.picMaxMin_Click(sender, e)
        If m_tcControls.Height = 21 Then

            tmrPlayerControls.Stop()


        Else


            tmrPlayerControls.Start()
            m_tcControls.tbSeek.Visible = True
        End If
        ' A height of 21 is the collapsed marker throughout, so only expanded browsers are
        ' resized.
        If Not m_tcServer.Height = 21 Then
            m_tcServer.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        End If
        If Not m_tcFile.Height = 21 Then
            m_tcFile.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        End If

        If Not m_tcQuick.Height = 21 Then
            m_tcQuick.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        End If
        If Not m_tcMotion.Height = 21 Then
            m_tcMotion.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)
        End If


    End Sub

    ''' <summary>
    ''' Restacks the sections top to bottom in a fixed order, with each section starting at the
    ''' previous one's bottom, then realigns the players. It runs on every section's SizeChanged, so
    ''' any height change cascades down the column.
    ''' </summary>
    Private Sub ResizeTreeView(ByVal sender As System.Object, ByVal e As System.EventArgs)

        m_tcServer.Top = 0
        m_tcFile.Top = m_tcServer.Bottom
        m_tcQuick.Top = m_tcFile.Bottom
        m_tcMotion.Top = m_tcQuick.Bottom
        m_tcControls.Top = m_tcMotion.Bottom
        SetControlPanels()

    End Sub
    ''' <summary>
    ''' Exactly one set of playback controls is visible. Each player's own control panel shows only
    ''' while the shared section is collapsed to 21, and hides while the shared section is open.
    ''' Each existing player is also moved just below pnlTitle, which sits under the timeline in
    ''' quick-select mode.
    ''' </summary>
    Private Sub SetControlPanels()
        Dim bShow As Boolean = False

        If m_tcControls.Height = 21 Then
            bShow = True

        Else

        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.Top = pnlTitle.Bottom
            m_iPlayerLocalControl.controlPanel.Visible = bShow
            If bShow Then

            Else

            End If
        End If
        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.Top = pnlTitle.Bottom
            m_iPlayerLocalControl2.controlPanel.Visible = bShow

            If bShow Then

            Else

            End If
        End If

        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.Top = pnlTitle.Bottom
            m_iPlayerStreamingControl.controlPanel.Visible = bShow
        End If
    End Sub
#Region "ToolStrip Images"

#Region "Object Zoom"
    ''' <summary>
    ''' Each toolbar picture switches between its normal, hover and pressed images on MouseEnter,
    ''' MouseDown and MouseLeave.
    ''' </summary>
    Private Sub picObjectZoom_MouseDown(sender As Object, e As MouseEventArgs) Handles picObjectZoom.MouseDown
        picObjectZoom.Image = GetImage(GeneralImageList.ObjectZoom_Down)
    End Sub
    Private Sub picObjectZoom_MouseEnter(sender As Object, e As EventArgs) Handles picObjectZoom.MouseEnter
        picObjectZoom.Image = GetImage(GeneralImageList.ObjectZoom_Over)
    End Sub


    Private Sub picObjectZoom_MouseLeave(sender As Object, e As EventArgs) Handles picObjectZoom.MouseLeave
        picObjectZoom.Image = GetImage(GeneralImageList.ObjectZoom)
    End Sub
#End Region

#Region "Nudge In"
    Private Sub picZoomIn_MouseDown(sender As Object, e As MouseEventArgs) Handles picZoomIn.MouseDown
        picZoomIn.Image = GetImage(GeneralImageList.ZoomIn_Player_Down)
    End Sub

    Private Sub picZoomIn_MouseEnter(sender As Object, e As EventArgs) Handles picZoomIn.MouseEnter
        picZoomIn.Image = GetImage(GeneralImageList.ZoomIn_Player_Over)
    End Sub

    Private Sub picZoomIn_MouseLeave(sender As Object, e As EventArgs) Handles picZoomIn.MouseLeave
        picZoomIn.Image = GetImage(GeneralImageList.ZoomIn_Player)
    End Sub
#End Region

#Region "Nudge Out"
    Private Sub picZoomOut_MouseDown(sender As Object, e As MouseEventArgs) Handles picZoomOut.MouseDown
        picZoomOut.Image = GetImage(GeneralImageList.ZoomOut_Player_Down)
    End Sub

    Private Sub picZoomOut_MouseEnter(sender As Object, e As EventArgs) Handles picZoomOut.MouseEnter
        picZoomOut.Image = GetImage(GeneralImageList.ZoomOut_Player_Over)
    End Sub

    Private Sub picZoomOut_MouseLeave(sender As Object, e As EventArgs) Handles picZoomOut.MouseLeave
        picZoomOut.Image = GetImage(GeneralImageList.ZoomOut_Player)
    End Sub

#End Region

#Region "Timeline"
    Private Sub picTimeline_MouseDown(sender As Object, e As MouseEventArgs) Handles picTimeline.MouseDown
        picTimeline.Image = GetImage(GeneralImageList.Timeline_Down)
    End Sub

    Private Sub picTimeline_MouseEnter(sender As Object, e As EventArgs) Handles picTimeline.MouseEnter
        picTimeline.Image = GetImage(GeneralImageList.Timeline_Over)
    End Sub

    Private Sub picTimeline_MouseLeave(sender As Object, e As EventArgs) Handles picTimeline.MouseLeave
        picTimeline.Image = GetImage(GeneralImageList.Timeline)
    End Sub

#End Region

#Region "File Open"
    Private Sub picFileOpen_MouseDown(sender As Object, e As MouseEventArgs) Handles picFileOpen.MouseDown
        picFileOpen.Image = GetImage(GeneralImageList.FileOpen_Down)
    End Sub

    Private Sub picFileOpen_MouseEnter(sender As Object, e As EventArgs) Handles picFileOpen.MouseEnter
        picFileOpen.Image = GetImage(GeneralImageList.FileOpen_Over)
    End Sub

    Private Sub picFileOpen_MouseLeave(sender As Object, e As EventArgs) Handles picFileOpen.MouseLeave
        picFileOpen.Image = GetImage(GeneralImageList.FileOpen)
    End Sub

#End Region

#Region "Motion"

    Private Sub picMotion_MouseDown(sender As Object, e As MouseEventArgs) Handles picMotion.MouseDown
        picMotion.Image = GetImage(GeneralImageList.Motion_Down)
    End Sub

    Private Sub picMotion_MouseEnter(sender As Object, e As EventArgs) Handles picMotion.MouseEnter
        picMotion.Image = GetImage(GeneralImageList.Motion_Over)
    End Sub

    Private Sub picMotion_MouseLeave(sender As Object, e As EventArgs) Handles picMotion.MouseLeave
        picMotion.Image = GetImage(GeneralImageList.Motion)
    End Sub
#End Region

#Region "Single Player"
    Private Sub picSingle_MouseDown(sender As Object, e As MouseEventArgs) Handles picSingle.MouseDown
        picSingle.Image = GetImage(GeneralImageList.Single_Mode_Down)
    End Sub

    Private Sub picSingle_MouseEnter(sender As Object, e As EventArgs) Handles picSingle.MouseEnter
        picSingle.Image = GetImage(GeneralImageList.Single_Mode_Over)
    End Sub

    Private Sub picSingle_MouseLeave(sender As Object, e As EventArgs) Handles picSingle.MouseLeave
        picSingle.Image = GetImage(GeneralImageList.Single_Mode)
    End Sub
#End Region

#End Region
#Region "iPlayerStreaming Playback Control Routines"
    ' These section will handle the playback controls such as stop, fastforward, etc. previously handled in the messsage proc in the media
    ' control.
    Public Sub PlayButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The shared play button acts on every existing player, not just one. The streaming player
        ' starts through StartPlay(False), as when a file is first opened.
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.StartPlay(False)
        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.picgo_Click(sender, e)
        End If

        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.picgo_Click(sender, e)
        End If
    End Sub
    Public Sub StepForwardButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Steps one frame, +1 forward for the streaming player, and steps each local player
        ' through its own handler.
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.HandlePreNextFrame(1)

        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.NextFrame_Click()
        End If

        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.NextFrame_Click()
        End If

    End Sub


    Public Sub StepBackwardsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Steps one frame back, passing -1 to the same streaming handler used for forward steps.
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.HandlePreNextFrame(-1)

        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.PreviousFrame_Click()
        End If

        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.PreviousFrame_Click()
        End If

    End Sub
    Public Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' For the streaming player, stop closes its media player through CloseMediaPlayer. Local
        ' players use their own stop handler.
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.CloseMediaPlayer()

        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.picStop_Click(sender, e)

        End If

        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.picStop_Click(sender, e)


        End If
    End Sub
    ''' <summary>
    ''' Fast forward is forwarded to every existing player. The speed each player shows is copied
    ''' back into the shared section by the timer.
    ''' </summary>
    Public Sub FFButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.picFastForward_Click(sender, e)

        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.FastForward_Click()

        End If

        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.FastForward_Click()

        End If
    End Sub
    ''' <summary>
    ''' Reverse is forwarded to every existing player, each through its own handler.
    ''' </summary>
    Public Sub RewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.PicReverse_Click(sender, e)

        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.FastReverse_Click()

        End If
        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.FastReverse_Click()
        End If
    End Sub
    ''' <summary>
    ''' Saves video from each existing player. The streaming player requests a clip, the same call
    ''' CreateAClip makes.
    ''' </summary>
    Public Sub SaveFile_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.GetVideoClip()
        End If
        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.picCD_Click(sender, e)
        End If
        If Not m_iPlayerLocalControl2 Is Nothing Then

            m_iPlayerLocalControl2.picCD_Click(sender, e)
        End If
    End Sub
#End Region

#Region "iPlayer Playback Control"
    ''' <summary>
    ''' Pressing the shared seek bar is passed to the streaming player's own trackbar handler.
    ''' </summary>
    Private Sub TrackBall_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim bSetTime As Boolean = True
        If Not m_iPlayerStreamingControl Is Nothing Then

            m_iPlayerStreamingControl.TrackBar_MouseDown(sender, e)


        End If

        If Not m_ActiveiPlayerLocalControl Is Nothing Then
        End If
    End Sub

    ''' <summary>
    ''' The shared seek value is copied into the streaming player's trackbar before its MouseUp
    ''' runs, so it seeks to the position chosen on the shared bar. Local players receive the shared
    ''' trackbar as the sender.
    ''' </summary>
    Private Sub TrackBall_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim bSetTime As Boolean = True
        If Not m_iPlayerStreamingControl Is Nothing Then

            m_iPlayerStreamingControl.MediaTrackBar.Value = m_tcControls.tbSeek.Value
            m_iPlayerStreamingControl.TrackBar_MouseUp(sender, e)


        End If

        If Not m_iPlayerLocalControl Is Nothing Then
            m_iPlayerLocalControl.tbSeek_MouseUp(sender, e)
        End If

        If Not m_iPlayerLocalControl2 Is Nothing Then
            m_iPlayerLocalControl2.tbSeek_MouseUp(sender, e)

        End If


    End Sub
    ''' <summary>
    ''' Scrolling mirrors the shared value into the streaming trackbar. Of the local players, only
    ''' the active one is told, with the shared trackbar as the sender.
    ''' </summary>
    Private Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As EventArgs)
        Dim bSetTime As Boolean = True

        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.MediaTrackBar.Value = CType(sender, TrackBar).Value

        End If

        If Not m_ActiveiPlayerLocalControl Is Nothing Then
            m_ActiveiPlayerLocalControl.tbSeek_Scroll(sender, e)
        End If


    End Sub

    ''' <summary>
    ''' Copies the active local player's seek range into the shared bar, but only when the maximums
    ''' differ. The maximum is set before the minimum. With no active local player, the range is
    ''' left unchanged.
    ''' </summary>
    Public Sub TrackBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_ActiveiPlayerLocalControl Is Nothing Then
            If Not m_tcControls.tbSeek.Maximum = m_ActiveiPlayerLocalControl.tbSeek.Maximum Then

                m_tcControls.tbSeek.Maximum = m_ActiveiPlayerLocalControl.tbSeek.Maximum
                m_tcControls.tbSeek.Minimum = m_ActiveiPlayerLocalControl.tbSeek.Minimum


            End If


        End If

    End Sub

#End Region

    ''' <summary>
    ''' Demo mode is on when the "DemoMode" configuration value exists and Val reads a positive
    ''' number from its start. For example, "1" and "3x" give True, and "0" gives False.
    ''' </summary>
    Private Function IsDemoMode() As Boolean

        Dim bDemo As Boolean = False

        'Check for Demo mode
        Dim strDemoMode As String
        strDemoMode = VIConfig.VIGetConfigureValue("DemoMode")
        If strDemoMode Is Nothing = False AndAlso Val(strDemoMode) > 0 Then
            bDemo = True
        End If

        Return bDemo

    End Function

    ''' <summary>
    ''' Stores watermark and MJPEG choices for the next player created. A player that is already
    ''' running is not updated.
    ''' </summary>
    Public Sub SetClipOptions(bWatermark As Boolean, bForceMjpeg As Boolean)
        m_bUseSimple = True
        m_bWatermark = bWatermark
        m_bForceMjpeg = bForceMjpeg

    End Sub
    ''' <summary>
    ''' The new title is the prefix saved when a server file is launched plus the file name. If that was never
    ''' set, only the file name appears.
    ''' </summary>
    Public Sub FileNameChanged(strFileName As String)
        ' The server browser is told first, so its tree follows the new file even if updating the
        ' title fails. Failures there are swallowed. For example, a prefix "Lobby. Door. " and
        ' "b.avi" give "Lobby. Door.  b.avi".
        m_tcServer.FileNameChanged(strFileName)

        Try
            lblTitle.Text = m_lblText
            lblTitle.Text += " " + strFileName

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Switches the streaming player to panorama view. The picture is only visible for cameras that
    ''' ChangeToFilePlayer marked as eligible.
    ''' </summary>
    Private Sub picPanorama_Click(sender As System.Object, e As System.EventArgs) Handles picPanorama.Click
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.ViewMode = GenUnWarpWindow.ViewMode.Panorama

        End If


    End Sub

    ''' <summary>
    ''' Switches the streaming player to quad view, with the same visibility rule as panorama.
    ''' </summary>
    Private Sub picQuad_Click(sender As System.Object, e As System.EventArgs) Handles picQuad.Click
        If Not m_iPlayerStreamingControl Is Nothing Then
            m_iPlayerStreamingControl.ViewMode = GenUnWarpWindow.ViewMode.QuadView
        End If

    End Sub


    ''' <summary>
    ''' Points the quick selector, the timeline and the server tree at one camera, then shows the
    ''' server browser. The server item is found by UniqueServerID, and the first match wins. If
    ''' nothing matches, m_lsi keeps its earlier value, which may be Nothing, and that is still
    ''' pushed to the selector. Any exception is swallowed.
    ''' </summary>
    Public Sub SelectCameraPlayback(ServerID As Long, CamID As Integer)

        Dim c As Camera
        Dim s As VIServer
        Try
            If Not m_aryLsi Is Nothing AndAlso Not m_tcQuick Is Nothing Then

                For Each c2 As LocalServerItem In m_aryLsi

                    If Not c2.Server Is Nothing Then
                        If c2.Server.UniqueServerID = ServerID Then
                            m_lsi = c2
                            Exit For
                        End If

                    End If


                Next
                m_tcQuick.SelectedLsi = m_lsi
                m_tcQuick.SetSelectedCamera(CamID)
                m_tlcTimeline.LSI = m_tcQuick.SelectedLsi
                m_tlcTimeline.ActiveCamera = m_tcQuick.SelectedCamera
                ' Collapsing the quick selector to 21 fires its SizeChanged, which restacks the
                ' column.
                m_tcQuick.Height = 21
                m_tcServer.LoadTreeAndExpandSelectedCamera(CamID)
                If m_tcServer.Height = 21 Then
                    ChangeToServerMode(Nothing, Nothing)
                End If
                If m_tcServer.Height = 21 Then
                    ChangeToServerMode(Nothing, Nothing)
                End If

            End If

        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Keeps the title bar and the timeline as wide as the streaming player's playback label. It is
    ''' attached in ChangeToFilePlayer and CreateAClip.
    ''' </summary>
    Private Sub ResizeLabel(ByVal sender As System.Object, ByVal e As System.EventArgs)
        pnlTitle.Width = m_iPlayerStreamingControl.lblPlayback.Width
        m_tlcTimeline.Width = pnlTitle.Width
    End Sub

    ''' <summary>
    ''' The selector handles the change first, so SelectedLsi is already updated when the timeline
    ''' reads it.
    ''' </summary>
    Private Sub cboServerChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim b As Boolean
        Dim ssb As iPlayerStreamSearchBox
        m_tcQuick.cboServer_SelectedIndexChanged(sender, e)
        m_tlcTimeline.LSI = m_tcQuick.SelectedLsi

    End Sub
    Private Sub cboCameraChange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_tlcTimeline.ActiveCamera = m_tcQuick.SelectedCamera
    End Sub

    ''' <summary>
    ''' Reloads the timeline and builds the title "Server - Camera on day &lt;long date&gt;". The
    ''' timeline data is loaded only when it has a server item. Each part is added only when
    ''' present, and the date is added only when some text exists, so with no server and no camera
    ''' the title is cleared.
    ''' </summary>
    Private Sub UpdateQuickPanel()
        Dim str As String = String.Empty


        If Not m_tlcTimeline.LSI Is Nothing Then
            If Not m_tlcTimeline.LSI.Server Is Nothing Then
                str = m_tlcTimeline.LSI.Server.ServerName
            End If
            m_tlcTimeline.LoadDataSet()
            m_tlcTimeline.picTimeline_Click(Nothing, Nothing)
        End If
        If Not m_tlcTimeline.ActiveCamera Is Nothing Then
            If str.Length > 0 Then
                str += " - "
            End If
            str += m_tlcTimeline.ActiveCamera.CameraName

        End If
        If str.Length > 0 Then
            str += " on day " + m_tcQuick.dtDay.SelectionStart.ToLongDateString
        End If
        lblTitle.Text = str


    End Sub
    ''' <summary>
    ''' The timeline's date follows the start of the selected calendar range.
    ''' </summary>
    Private Sub cboDateChange(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs)
        m_tlcTimeline.TimeDate = m_tcQuick.dtDay.SelectionRange.Start
    End Sub

    ''' <summary>
    ''' The selector's Load button refreshes the timeline data and title.
    ''' </summary>
    Private Sub UpdateTimeline(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateQuickPanel()
    End Sub

    ''' <summary>
    ''' Layout on resize. Can run before Load, so each piece is checked. A local player is resized
    ''' to pnlMain's width with a height of three quarters of that plus 95, using integer division;
    ''' for example, width 800 gives 695. The streaming player reserves 160 pixels, plus 75 for the
    ''' timeline and 25 for the title. With both present that is 260, so pnlMain at 1000x800 gives
    ''' 995x540.
    ''' </summary>
    Private Sub VideoPlayer_StreamingControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim hSize As Integer
        Dim wSize As Integer
        If Not m_tlcTimeline Is Nothing Then
            m_tlcTimeline.Width = pnlMain.Width
        End If
        If Not pnlTitle Is Nothing Then
            pnlTitle.Width = pnlMain.Width
        End If

        If Not m_iPlayerLocalControl Is Nothing Then
            Dim vh As Integer
            vh = pnlMain.Width
            hSize = vh * 3 \ 4 + 95

            m_iPlayerLocalControl.Width = vh
            m_iPlayerLocalControl.Height = hSize

        End If
        If Not m_iPlayerStreamingControl Is Nothing Then

            hSize = 160
            If Not m_tlcTimeline Is Nothing Then hSize += 75
            If Not pnlTitle Is Nothing Then hSize += 25
            m_iPlayerStreamingControl.SetParentWindow(pnlMain.Left, pnlMain.Top, pnlMain.Width, pnlMain.Height)
            m_iPlayerStreamingControl.SetiPlayerControlSize(pnlMain.Width - 5, pnlMain.Height - hSize, 1.0)

        End If
    End Sub
    ''' <summary>
    ''' Recomputes the left column after a resize. Does nothing before Load has created the
    ''' sections. The playback section returns to its last size first, then every expanded browser
    ''' takes the remaining height, and the column is restacked.
    ''' </summary>
    Private Sub VideoPlayer_StreamingControl_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd, Me.SizeChanged
        Dim iWidth As Integer
        If m_tcServer Is Nothing Then
            Exit Sub
        End If

        If Not m_tcControls Is Nothing Then m_tcControls.SetToLastSize()
        If Not m_tcServer.Height = 21 Then

            m_tcServer.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)

        End If
        If Not m_tcFile.Height = 21 Then

            m_tcFile.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)

        End If
        If Not m_tcQuick.Height = 21 Then

            m_tcQuick.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)

        End If
        If Not m_tcMotion.Height = 21 Then

            m_tcMotion.Height = pnlLeft.Height - ((m_MinimizedControls - 1) * 21 + m_tcControls.Height)

        End If

        ResizeTreeView(Nothing, Nothing)


    End Sub

    ''' <summary>
    ''' Runs only while the playback section is expanded. It copies the streaming player's speed
    ''' labels, seek range, position and time into the shared section. For a local player, only the
    ''' position is copied here, and the range comes from TrackBar_ValueChanged, which this change
    ''' triggers. Each local speed label's visibility follows its Tag compared against "True".
    ''' </summary>
    Private Sub tmrPlayerControls_Tick(sender As System.Object, e As System.EventArgs) Handles tmrPlayerControls.Tick

        If Not m_iPlayerStreamingControl Is Nothing Then

            m_tcControls.lblForwardSpeed.Text = m_iPlayerStreamingControl.lblFF.Text


            m_tcControls.lblReverseSpeed.Text = m_iPlayerStreamingControl.lblFB.Text

            m_tcControls.tbSeek.Maximum = m_iPlayerStreamingControl.MediaTrackBar.Maximum
            m_tcControls.tbSeek.Value = m_iPlayerStreamingControl.MediaTrackBar.Value
            m_tcControls.lblCurrentTime.Text = m_iPlayerStreamingControl.lblCurrentTime.Text


        End If


        If Not m_iPlayerLocalControl Is Nothing Then

            m_tcControls.lblForwardSpeed.Text = m_iPlayerLocalControl.lblForwardSpeed.Text


            If m_iPlayerLocalControl.lblForwardSpeed.Tag Is "True" Then
                m_tcControls.lblForwardSpeed.Visible = True
            Else
                m_tcControls.lblForwardSpeed.Visible = False
            End If

            m_tcControls.lblReverseSpeed.Text = m_iPlayerLocalControl.lblReverseSpeed.Text

            If m_iPlayerLocalControl.lblReverseSpeed.Tag Is "True" Then
                m_tcControls.lblReverseSpeed.Visible = True
            Else
                m_tcControls.lblReverseSpeed.Visible = False
            End If


            m_tcControls.tbSeek.Value = m_iPlayerLocalControl.tbSeek.Value

        End If

    End Sub
End Class
