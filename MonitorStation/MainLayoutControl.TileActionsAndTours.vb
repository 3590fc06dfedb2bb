' Runs static actions on live-view tiles and parses tour layout strings into camera lists. Tile
' actions start from the shared key CameraLayoutItem.m_CurrentLayoutItem, which is split on
' underscores into four parts. The second part is a server unique ID, the third is a camera ID or
' -1, and the fourth is a layout item ID; a -1 camera is taken from that layout item instead.
' Lookups go through the shared m_aryLsi server list. The tour helpers read brace entries from
' comma-separated strings and return CamLayout lists, whose TourNumber values the Update...OnCli
' methods match against tiles with CameraID -1.
Imports Elvivex
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.RES

Partial Public Class MainLayoutControl

#Region "Optical PTZ"

    ''' <summary>
    ''' Handle optical PTZ
    ''' </summary>
    Public Shared Sub OpticalPtzMovement(ByVal iCameraID As Integer, ByVal iZoomFactor As Integer)
        ' Acts only when the main-screen analog PTZ option is on; otherwise the call does nothing.
        If MonitorStation.m_mOptions.MainScreenAnalogPtz = True Then
            Dim sCmd As String = ""
            ' Any positive factor zooms in and zero or negative zooms out, e.g. 120 gives
            ' "cmdZoomIn" while 0 or -120 give "cmdZoomOut"; the magnitude itself is never sent.
            If (iZoomFactor > 0) Then
                sCmd = "cmdZoomIn"
            Else
                sCmd = "cmdZoomOut"
            End If

            ' A missing server or camera raises inside this block and the exception is discarded,
            ' so that zoom step is simply lost.
            Try
                Dim lsi As LocalServerItem = GetLsiByCameraID(m_aryLsi, iCameraID)
                CommandChannelCommands.SendPTZCommand(lsi, iCameraID, PTZCommandType.Momentary, 0, "PTZAction", sCmd, "")

                Dim cam As Camera = GetCameraFromAryLsi(iCameraID, m_aryLsi)
                ' For cameras whose type moves continuously, the matching stop command
                ' ("cmdZoomInStop" or "cmdZoomOutStop") follows at once, so one call yields a
                ' short zoom burst rather than an ongoing move.
                If cam.IPCType.IsPTZContinuousMove Then
                    CommandChannelCommands.SendPTZCommand(lsi, iCameraID, PTZCommandType.Momentary, 0, "PTZAction", sCmd & "Stop", "")
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Forwards wheel events to the selected tile, named by the fourth part of the current key; an
    ''' unset key or one that does not split into exactly four parts is ignored.
    ''' </summary>
    Public Shared Sub MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim sCurrentLayoutItem As String = CameraLayoutItem.m_CurrentLayoutItem
        If sCurrentLayoutItem Is Nothing Then Exit Sub
        Dim values() As String = sCurrentLayoutItem.Split("_")
        If Not (values.Length = 4) Then Exit Sub
        Dim clayout As CameraLayoutItem = GetCameraLayoutByID(values(3))
        If Not clayout Is Nothing Then
            clayout.MouseWheel(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Resolves the selected tile's server and camera, then switches the layout to that single
    ''' camera.
    ''' </summary>
    Public Shared Sub FullScreen(sender As Object, e As System.EventArgs)
        Dim sCurrentLayoutItem As String = CameraLayoutItem.m_CurrentLayoutItem
        If sCurrentLayoutItem Is Nothing Then Exit Sub
        Dim values() As String = sCurrentLayoutItem.Split("_")
        If Not (values.Length = 4) Then Exit Sub

        Try
            Dim lsiNew As LocalServerItem = Nothing
            ' The first server item whose unique ID equals the key's second part wins, and items
            ' without a Server are skipped; CLng throws on a non-numeric part and the catch ends
            ' the action.
            For Each lsi As LocalServerItem In m_aryLsi
                If Not lsi.Server Is Nothing AndAlso lsi.Server.UniqueServerID = CLng(values(1)) Then
                    lsiNew = lsi
                    Exit For
                End If
            Next

            Dim camNew As Camera = Nothing
            ' A camera part of -1 marks a tile whose camera is not in the key, so server and
            ' camera come from the layout item's CameraID, overriding the server matched above.
            ' Otherwise the key's camera ID is looked up on the matched server; with no match
            ' lsiNew is Nothing, the lookup raises and nothing happens.
            If Val(CInt(values(2))) = -1 Then
                Dim cLayout As CameraLayoutItem = GetCameraLayoutByID(values(3))
                lsiNew = GetLsiByCameraID(m_aryLsi, cLayout.CameraID)
                camNew = lsiNew.Server.Cameras.GetCameraID(cLayout.CameraID)
            Else
                camNew = lsiNew.Server.Cameras.GetCameraID(values(2))
            End If
            ChangeLayoutToCamera(camNew, lsiNew, m_lstCtl, True)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same server and camera resolution as FullScreen, then shows the camera's properties in the
    ''' setup window.
    ''' </summary>
    Public Shared Sub CameraInformation(sender As Object, e As System.EventArgs)
        Dim sCurrentLayoutItem As String = CameraLayoutItem.m_CurrentLayoutItem
        If sCurrentLayoutItem Is Nothing Then Exit Sub
        Dim values() As String = sCurrentLayoutItem.Split("_")
        If Not (values.Length = 4) Then Exit Sub

        Try
            Dim lsiNew As LocalServerItem = Nothing
            For Each lsi As LocalServerItem In m_aryLsi
                If Not lsi.Server Is Nothing AndAlso lsi.Server.UniqueServerID = CLng(values(1)) Then
                    lsiNew = lsi
                    Exit For
                End If
            Next

            Dim camNew As Camera = Nothing
            If Val(CInt(values(2))) = -1 Then
                Dim cLayout As CameraLayoutItem = GetCameraLayoutByID(values(3))
                lsiNew = GetLsiByCameraID(m_aryLsi, cLayout.CameraID)
                camNew = lsiNew.Server.Cameras.GetCameraID(cLayout.CameraID)
            Else
                camNew = lsiNew.Server.Cameras.GetCameraID(values(2))
            End If
            loadCameraProperty(camNew, lsiNew)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same resolution again, but opens the setup window with the maintenance flag set.
    ''' </summary>
    Public Shared Sub LoadMaintenanceRecord(sender As Object, e As System.EventArgs)
        Dim sCurrentLayoutItem As String = CameraLayoutItem.m_CurrentLayoutItem
        If sCurrentLayoutItem Is Nothing Then Exit Sub
        Dim values() As String = sCurrentLayoutItem.Split("_")
        If Not (values.Length = 4) Then Exit Sub

        Try
            Dim lsiNew As LocalServerItem = Nothing
            For Each lsi As LocalServerItem In m_aryLsi
                If Not lsi.Server Is Nothing AndAlso lsi.Server.UniqueServerID = CLng(values(1)) Then
                    lsiNew = lsi
                    Exit For
                End If
            Next

            Dim camNew As Camera = Nothing
            If Val(CInt(values(2))) = -1 Then
                Dim cLayout As CameraLayoutItem = GetCameraLayoutByID(values(3))
                lsiNew = GetLsiByCameraID(m_aryLsi, cLayout.CameraID)
                camNew = lsiNew.Server.Cameras.GetCameraID(cLayout.CameraID)
            Else
                camNew = lsiNew.Server.Cameras.GetCameraID(values(2))
            End If

            loadCameraProperty(camNew, lsiNew, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps one setup window in MonitorStation.m_hWindows: it is created when absent or disposed,
    ''' and reused otherwise.
    ''' </summary>
    Private Shared Sub loadCameraProperty(cam As Camera, lsiNew As LocalServerItem, Optional ByVal bMaintenance As Boolean = False)
        Dim ci As New CameraItem(cam, lsiNew, False)

        If MonitorStation.m_hWindows.Item(MSTypes.Dialogs.SetupContainer) Is Nothing Then
            Dim setupCtl As New SetupContainer(m_aryLsi, MonitorStation.m_mOptions.CurrentUserName, MonitorStation.m_mOptions.CurrentPassword, Not MonitorStation.m_mOptions.ShowCustomerInfo)
            setupCtl.MaintenanceMode = MonitorStation.m_mOptions.UseMaintenaceMode
            ' Stored before Show so later calls find and reuse this instance instead of opening a
            ' second window.
            MonitorStation.m_hWindows.Item(MSTypes.Dialogs.SetupContainer) = setupCtl
            setupCtl.needResizeForm(VITypes.SetupContainerFormSize.smallFormat)
            setupCtl.Show()
            ' In both creation branches the camera item is set after Show, so the form is already
            ' displayed when it arrives.
            setupCtl.setCurrentCameraItem(ci, bMaintenance)
        Else
            Dim setupCtl As SetupContainer = MonitorStation.m_hWindows.Item(MSTypes.Dialogs.SetupContainer)
            ' A disposed form left in the table cannot be shown again, so it is replaced by a new
            ' one built with the same settings.
            If setupCtl.IsDisposed = True Then
                setupCtl = New SetupContainer(m_aryLsi, MonitorStation.m_mOptions.CurrentUserName, MonitorStation.m_mOptions.CurrentPassword, Not MonitorStation.m_mOptions.ShowCustomerInfo)
                setupCtl.MaintenanceMode = MonitorStation.m_mOptions.UseMaintenaceMode
                MonitorStation.m_hWindows.Item(MSTypes.Dialogs.SetupContainer) = setupCtl
                setupCtl.needResizeForm(VITypes.SetupContainerFormSize.smallFormat)
                setupCtl.Show()
                setupCtl.setCurrentCameraItem(ci, bMaintenance)
            Else
                ' Restored from minimized before switching cameras so that BringToFront actually
                ' makes it visible.
                If setupCtl.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    setupCtl.WindowState = System.Windows.Forms.FormWindowState.Normal
                End If
                setupCtl.setCurrentCameraItem(ci, bMaintenance)
                setupCtl.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts live audio for the selected tile's camera and registers as extra sources all cameras
    ''' on the same server that share that camera's IP address.
    ''' </summary>
    Public Shared Sub LiveAudio(sender As Object, e As System.EventArgs)
        Try
            Dim sCurrentLayoutItem As String = CameraLayoutItem.m_CurrentLayoutItem
            If sCurrentLayoutItem Is Nothing Then Exit Sub
            Dim values() As String = sCurrentLayoutItem.Split("_")
            If Not (values.Length = 4) Then Exit Sub
            Try
                For Each lsi As LocalServerItem In m_aryLsi
                    ' Only the first matching server is used, since every path inside this branch
                    ' leaves the loop.
                    If Not lsi.Server Is Nothing AndAlso lsi.Server.UniqueServerID = CLng(values(1)) Then


                        MonitorStation.m_waveCtl.LSI = lsi
                        ' Unlike the tile actions above, the key's camera part is used as is, so
                        ' -1 is not resolved through the layout item here.
                        MonitorStation.m_waveCtl.CameraID = values(2)
                        MonitorStation.m_waveCtl.SetWavePlayerText(My.Resources.WavePlayerText_Playing)
                        MonitorStation.m_waveCtl.AppendWavePlayerText("Server:")
                        MonitorStation.m_waveCtl.AppendWavePlayerText(lsi.Server.ServerName)
                        MonitorStation.m_waveCtl.AppendWavePlayerText("Camera ID: " & values(2))
                        ' Cleared before the search below so that a camera not found on this
                        ' server can be detected afterwards.
                        MonitorStation.m_waveCtl.CameraIPAdress = Nothing
                        MonitorStation.m_waveCtl.Start()

                        ' Add the main camera to the datastreaming.
                        Elvivex.UI.DataStreamingControl.ResetLiveAudioParams()
                        Elvivex.UI.DataStreamingControl.AddLiveAudioCamera(MonitorStation.m_waveCtl.CameraID)

                        Dim cam As Camera = Nothing
                        ''Add cameras which use the same IP address as same audio source is receive on their IP.
                        For Each cam In lsi.Server.Cameras
                            If cam.CameraID = MonitorStation.m_waveCtl.CameraID Then
                                MonitorStation.m_waveCtl.CameraIPAdress = cam.IPAddress
                                Exit For
                            End If
                        Next
                        ' If the camera is not on this server, no further sources are added; this
                        ' Exit For leaves the server loop, as the camera loop has already ended.
                        If MonitorStation.m_waveCtl.CameraIPAdress Is Nothing Then Exit For

                        ' Example: main camera 5 at an address shared by cameras 5, 7 and 9 adds 7
                        ' and 9 after 5; cameras at other addresses are skipped.
                        For Each cam In lsi.Server.Cameras
                            If cam.IPAddress = MonitorStation.m_waveCtl.CameraIPAdress AndAlso _
                           cam.CameraID <> MonitorStation.m_waveCtl.CameraID Then
                                Elvivex.UI.DataStreamingControl.AddLiveAudioCamera(cam.CameraID)
                            End If
                        Next
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Toggles audio: a nonzero current camera ID in the player means audio is playing, so it is
    ''' stopped; zero starts live audio for the selected tile.
    ''' </summary>
    Public Shared Sub TurnOnOffSound(sender As Object, e As System.EventArgs)
        If WavePlayerControl.m_CurrentCameraID <> 0 Then
            MonitorStation.m_waveCtl.StopPlaying()
        Else
            LiveAudio(sender, e)
        End If
    End Sub


#Region "MouseMoveBigLive"

    ''' <summary>
    ''' Hover, leave and press handlers swap the close-button image; each acts only on a PictureBox
    ''' whose Tag is the LIVE_WINDOW_TAG object itself, because Is compares references rather than
    ''' text.
    ''' </summary>
    Public Shared Sub LiveWindow_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.GetType Is GetType(PictureBox) Then
            If CType(sender, PictureBox).Tag Is LIVE_WINDOW_TAG Then
                CType(sender, PictureBox).Image = ImageManagement.GetImage(ImageProperty.MainBigLiveSelectClose)
            End If
        End If
    End Sub

    Public Shared Sub LiveWindow_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.GetType Is GetType(PictureBox) Then
            If CType(sender, PictureBox).Tag Is LIVE_WINDOW_TAG Then
                CType(sender, PictureBox).Image = ImageManagement.GetImage(ImageProperty.MainBigLiveClose)
            End If
        End If
    End Sub

    Public Shared Sub LiveWindow_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If sender.GetType Is GetType(PictureBox) Then
            If CType(sender, PictureBox).Tag Is LIVE_WINDOW_TAG Then
                CType(sender, PictureBox).Image = ImageManagement.GetImage(ImageProperty.MainBigLiveSelectDown)
            End If
        End If
    End Sub

#End Region


#Region "Private methods for Tour sample"

    ''' <summary>
    ''' Counts tour entries as comma-separated pieces that start with "{" after trimming. Example:
    ''' "{A*1-2}, 3-4, {B*5-6}" gives 2, and a piece such as " 8888-3}" that follows a comma inside
    ''' braces is not counted.
    ''' </summary>
    Private Shared Function GetTourCameraCount(ByVal sIn As String) As Integer
        Dim iCamCount As Integer = 0
        Dim values() As String = sIn.Split(",") '{****} forma

        For Each item As String In values
            If item.Trim.StartsWith("{") Then
                iCamCount = iCamCount + 1
            End If
        Next

        Return iCamCount
    End Function
    ''' <summary>
    ''' Get Tour - Nested Layout - URL
    ''' </summary>
    Private Shared Function GetUrlString(ByVal sIn As String, ByVal iIndex As Integer) As String
        Dim urlString As String = String.Empty

        '{URL ..}
        '0123
        Dim startIndex As Integer = 0
        ' Walks to the (iIndex+1)-th "{", with iIndex zero-based; each search after the first
        ' starts one past the previous brace so the same brace is not found twice. Example:
        ' "{A},{URL abc}" with iIndex 1 lands on position 4.
        For i As Integer = 0 To iIndex
            If i > 0 Then
                startIndex = startIndex + 1
            End If
            startIndex = sIn.IndexOf("{", startIndex)
        Next
        ' Precondition: that brace must exist with at least four characters from it, otherwise
        ' Substring throws.
        Dim sub1 As String = sIn.Substring(startIndex, 4)
        If (String.Compare(sub1, "{URL") = 0) Then
            ' Text starts one past the space after "{URL" and ends before the next "}". In
            ' "{A},{URL abc}" the brace is at 4 and "}" at 12, so Substring(9, 3) returns "abc";
            ' any other entry kind returns an empty string.
            urlString = sIn.Substring(startIndex + 5, sIn.IndexOf("}", startIndex + 4) - (startIndex + 5))
        End If

        Return urlString
    End Function

    ''' <summary>
    ''' Get Tour - Nested Layout - FILE
    ''' </summary>
    Private Shared Function GetFileString(ByVal sIn As String, ByVal iIndex As Integer) As String
        Dim fileString As String = String.Empty

        '{FILE ..}
        '01234
        Dim startIndex As Integer = 0
        ' Same brace walk as GetUrlString, with a five-character "{FILE" prefix.
        For i As Integer = 0 To iIndex
            If i > 0 Then
                startIndex = startIndex + 1
            End If
            startIndex = sIn.IndexOf("{", startIndex)
        Next
        Dim sub1 As String = sIn.Substring(startIndex, 5)
        If (String.Compare(sub1, "{FILE") = 0) Then
            ' Example: "{FILE a.jpg}" at index 0 reads from position 6 up to "}" at 11, giving
            ' "a.jpg".
            fileString = sIn.Substring(startIndex + 6, sIn.IndexOf("}", startIndex + 5) - (startIndex + 6))
        End If

        Return fileString
    End Function

    ''' <summary>
    ''' Check if Tour - Nested Layout - FILE
    ''' </summary>
    Private Shared Function IsFileWindow(ByVal sIn As String, ByVal iIndex As Integer) As Boolean
        '{FILE ..}
        '01234
        Dim startIndex As Integer = 0
        ' Same brace walk; String.Compare is case-sensitive here, so "{file" does not match.
        For i As Integer = 0 To iIndex
            If i > 0 Then
                startIndex = startIndex + 1
            End If
            startIndex = sIn.IndexOf("{", startIndex)
        Next
        Dim sub1 As String = sIn.Substring(startIndex, 5)
        If (String.Compare(sub1, "{FILE") = 0) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Check if Tour - Nested Layout - URL
    ''' </summary>
    Private Shared Function IsTourUrl(ByVal sIn As String, ByVal iIndex As Integer) As Boolean
        '{URL ..}
        '0123
        Dim startIndex As Integer = 0
        ' Same brace walk as GetUrlString, returning only whether the entry starts with "{URL".
        For i As Integer = 0 To iIndex
            If i > 0 Then
                startIndex = startIndex + 1
            End If
            startIndex = sIn.IndexOf("{", startIndex)
        Next
        Dim sub1 As String = sIn.Substring(startIndex, 4)
        If (String.Compare(sub1, "{URL") = 0) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Builds CamLayout entries from a layout string. iIndex and iMax are ByVal, so counting them
    ''' down changes only local copies. Any exception while parsing stops it early, and the entries
    ''' collected so far are returned.
    ''' </summary>
    Private Shared Function GetCamerasFromMultiClassString(ByVal sIn As String, ByVal iType As LayoutClassType, ByVal iIndex As Integer, ByRef aryLsi As ArrayList, ByVal iMax As Integer) As ArrayList
        Dim aryCams As New ArrayList
        Try

            Select Case iType
                Case LayoutClassType.Standard
                    ' Each brace entry becomes a placeholder camera with ID -1 at the next
                    ' position, and each plain "server-camera" piece becomes a real camera entry,
                    ' until iMax entries are taken.
                    Dim values() As String = sIn.Split(",") ''{8888-88888,9999-99999-335138}, 

                    For Each item As String In values
                        If item.Trim.StartsWith("{") Then
                            'need to get all the servers from this cell
                            Dim aryServers As New List(Of Int32)

                            Dim newCam As New Camera
                            newCam.CameraID = -1
                            ' Positions continue from the caller's iIndex, e.g. starting at 3, two
                            ' brace entries get positions 3 and 4.
                            newCam.CameraPosition = iIndex
                            iIndex = iIndex + 1
                            Dim cl As New CamLayout
                            cl.c = newCam

                            For Each elm As String In item.Trim.Split("*")                      ''{8888-88888,9999-99999-335138}
                                Dim sCmrs() As String = elm.Split("-")
                                ' Only "server-camera" pairs count; the server part is converted
                                ' to Int32 for Contains and Add, and a non-numeric part is skipped.
                                If sCmrs.Length = 2 AndAlso IsNumeric(sCmrs(0)) AndAlso Not aryServers.Contains(sCmrs(0)) Then
                                    aryServers.Add(sCmrs(0))
                                End If
                            Next

                            'setting the correct Lsi for this Cam
                            For Each svrd As Int32 In aryServers
                                ' Only the first collected server is used, and it is looked up in
                                ' the shared m_aryLsi rather than the aryLsi argument.
                                cl.lsi = GetLsiByServerID(m_aryLsi, svrd)
                                Exit For
                            Next
                            ' With no usable server ID, this loop does not stop early, so the last
                            ' item in aryLsi that has a Server is the one chosen.
                            If cl.lsi Is Nothing Then
                                For Each lsi As LocalServerItem In aryLsi
                                    If Not lsi.Server Is Nothing Then
                                        cl.lsi = lsi
                                    End If
                                Next
                            End If

                            ' Once iMax reaches zero, placeholders still advance the position
                            ' counter but are no longer added.
                            If iMax > 0 Then
                                aryCams.Add(cl)
                                iMax -= 1
                            End If
                        Else
                            ' A single part is skipped; three or more parts match neither branch
                            ' and add nothing.
                            Dim strArray() As String = item.Split("-")
                            '888-222-111' => 222/111
                            If strArray.Length = 1 Then
                                '888' => 888
                                'do nothing
                            ElseIf strArray.Length = 2 Then
                                '222-111 => 111
                                Dim cam As Camera = Nothing
                                ' Looked up by camera ID alone; a non-numeric or unknown ID yields
                                ' a blank camera with ID 0 tied to the first server item, so the
                                ' slot is kept.
                                If IsNumeric(strArray(1)) Then cam = GetCameraFromAryLsi(CInt(CLng(strArray(1))), aryLsi)
                                Dim cl As New CamLayout
                                If cam Is Nothing Then
                                    cam = New Camera
                                    cam.CameraID = 0
                                    cam.CameraName = ""
                                    cl.lsi = m_aryLsi(0)
                                Else
                                    ' A found camera takes the server item that owns it; if that
                                    ' lookup returns Nothing, the entry is not added.
                                    cl.lsi = GetLsiByCameraID(aryLsi, CInt(CLng(strArray(1))))
                                End If
                                cl.c = cam
                                If Not cl.lsi Is Nothing AndAlso iMax > 0 Then
                                    aryCams.Add(cl)
                                    iMax -= 1
                                End If
                            End If
                        End If
                    Next
                ' Here iIndex counts brace entries to skip, and each later brace entry is one
                ' tour, read until iMax tours are taken; pieces not starting with "{" are ignored.
                Case LayoutClassType.Tour
                    Dim values() As String = sIn.Split(",")
                    Dim counter As Integer = 0

                    For Each item As String In values '0,1 {8888-88888,9999-99999-335138};{8888-88888,9999-99999-335138}
                        If item.Trim.StartsWith("{") Then
                            If iIndex > 0 Then
                                iIndex = iIndex - 1
                                Continue For
                            End If
                            '{Tour1*8888-1, 8888-3; 9999-2}
                            If (iMax > 0) Then
                                Dim cl As New CamLayout
                                Dim cam As New Camera
                                cam.CameraID = -1
                                'item: {Tour1*8888-1, 8888-3 9999-2}
                                cam.CameraName = item.Substring(1, (item.IndexOf("*") - 1))
                                cl.c = cam
                                Dim childArray As String() = item.Split("*") '{Tour1 - 8888-1, '{8888-88888,9999-99999-335138}  8888-3 9998-99988}
                                For Each strItem As String In childArray '{Tour1  8888-1,  8888-3 9999-2}
                                    ' Each "*" piece is trimmed and stripped of a trailing "}", so
                                    ' "1-5}" reads as server 1, camera 5; the leading name piece
                                    ' has one part and is skipped.
                                    Dim values2() As String = strItem.Trim.TrimEnd("}"c).Split("-")
                                    If values2.Length = 2 AndAlso IsNumeric(values2(0)) Then
                                        cam = Nothing
                                        ' Looked up by both server and camera ID; unknown or
                                        ' non-numeric IDs become a blank camera with ID 0.
                                        If IsNumeric(values2(1)) Then cam = GetCameraFromAryLsi(CInt(CLng(values2(0))), CInt(CLng(values2(1))), aryLsi)
                                        Dim childCamLayout As New CamLayout

                                        If cam Is Nothing Then
                                            cam = New Camera()
                                            cam.CameraID = 0
                                            cam.CameraName = ""
                                        End If

                                        childCamLayout.c = cam
                                        ' TourNumber counts from 0 at the first tour read after
                                        ' skipping, not from its place in the string. Example:
                                        ' "{T1*1-5},{T2*1-6*2-7}" with iIndex 0 yields (1,5,tour
                                        ' 0), (1,6,tour 1) and (2,7,tour 1).
                                        childCamLayout.TourNumber = counter
                                        childCamLayout.lsi = GetLsiByServerID(aryLsi, CLng(values2(0)))

                                        ' Children whose server is not in aryLsi are dropped, yet
                                        ' the tour still counts against iMax.
                                        If childCamLayout.lsi IsNot Nothing Then
                                            aryCams.Add(childCamLayout)
                                        End If
                                    End If
                                Next
                                counter = counter + 1
                                iMax = iMax - 1
                            End If
                        End If
                    Next

            End Select
        Catch ex As Exception
        End Try

        Return aryCams
    End Function

    ''' <summary>
    ''' Finds the first tile with CameraID -1 and TourNumber equal to iIndex in any server layout,
    ''' and gives it the IDs and names of all aryCams entries with that TourNumber, in list order.
    ''' It stops after that tile, and with no match nothing changes.
    ''' </summary>
    Public Shared Sub UpdateTourCamerasOnCli(ByRef tmpVIUniversalLayout As UI.VIUniversalLayout, ByVal iIndex As Integer, ByVal aryCams As ArrayList)
        Dim tmpTourList As New List(Of Int32)
        Dim tmpTourString As New List(Of String)

        For Each sli As ServerLayoutItem In tmpVIUniversalLayout.ServerLayoutCollection.Values
            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                If cli.CameraID = -1 And cli.TourNumber = iIndex Then
                    'found the correct cam now.  need to get all of its tour cams and set it.
                    For Each cl As CamLayout In aryCams
                        If cl.TourNumber = iIndex Then
                            ' IDs and names are added in step, so TourList and TourStrings stay
                            ' index-aligned.
                            tmpTourList.Add(cl.c.CameraID)
                            tmpTourString.Add(cl.c.CameraName)
                        End If
                    Next
                    cli.TourList = tmpTourList
                    cli.TourStrings = tmpTourString
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Unlike the tour update, every matching tile gets the file, not just the first one found.
    ''' </summary>
    Public Shared Sub UpdateFileOnCli(ByRef tmpVIUniversalLayout As UI.VIUniversalLayout, ByVal iIndex As Integer, ByVal strFile As String)
        For Each sli As ServerLayoutItem In tmpVIUniversalLayout.ServerLayoutCollection.Values
            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                If cli.CameraID = -1 And cli.TourNumber = iIndex Then
                    'found the correct cam now.  
                    cli.FileImage = strFile
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' As with the file update, every tile with CameraID -1 and the given TourNumber gets the URL.
    ''' </summary>
    Public Shared Sub UpdateUrlOnCli(ByRef tmpVIUniversalLayout As UI.VIUniversalLayout, ByVal iIndex As Integer, ByVal strUrl As String)
        For Each sli As ServerLayoutItem In tmpVIUniversalLayout.ServerLayoutCollection.Values
            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                If cli.CameraID = -1 And cli.TourNumber = iIndex Then
                    'found the correct cam now.  
                    cli.UrlExplorer = strUrl
                End If
            Next
        Next
    End Sub
#End Region


End Class
