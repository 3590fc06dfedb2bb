' Embedded window that first shows live video for a layout's cameras, then switches the same panel
' to synchronized playback of their recordings when the timeline control asks for it.
' SetInitialLayout or AddCamera registers each accepted camera in both vdcControl and m_lstCams.
' Timeline commands arrive in vdcControl_GenericDisplayEvent, which builds the player on demand
' through InitializeSynchPlayer and drives play, reverse, pause and speed. The player reports its
' position back through SynchTimeChange, while a timer keeps the timeline on the current time
' during live view. m_lstCams must be filled before the player is built, because
' InitializeSynchPlayer hands it to the player.
Imports System
Imports System.Drawing.Image
Imports System.Windows.Forms
Imports Elvivex.UI
Imports Elvivex.LIB
Imports Elvivex.LIB.VI
Public Class IntegratedSynchPlayer
    Private m_aryLsi As ArrayList
    Private m_ctlSynchPlayback As VIPlayerControl
    ''' <summary>
    ''' Unique ID taken once per window and given to every playback control this window creates.
    ''' </summary>
    Private m_lSynchUID As Long = GetUniqueLongID()
    ''' <summary>
    ''' None until a layout is set, LiveView after SetInitialLayout, and Recorded once
    ''' InitializeSynchPlayer has replaced the live view.
    ''' </summary>
    Private Enum IntegratedViewStatus
        None
        LiveView
        Recorded
    End Enum

    Private m_Status As IntegratedViewStatus = IntegratedViewStatus.None
    Private m_lstCams As List(Of CamLayout)
    Private m_sSpeed As Single = 1
    ''' <summary>
    ''' Midnight of the day whose recordings are played; TimeChange and Play build their start times
    ''' from it.
    ''' </summary>
    Private m_dtDay As DateTime = DateAndTime.Today

    ''' <summary>
    ''' Speed ladder walked by IncreaseSpeed and DecreaseSpeed: index 8 is normal speed 1, and index
    ''' 5 is -1, which the Reverse command uses.
    ''' </summary>
    Private SpeedValues As Single() = New Single() {-64, -32, -16, -10, -5, -1, 0.2, 0.5, 1, 1.5, 2, 5, 10, 16, 32, 64}
    Const START_INDEX As Integer = 8
    Const REV_INDEX As Integer = 5
    ''' <summary>
    ''' Kept within 0 to 15 by the speed methods; from 8, two Faster steps give index 10, speed 2.
    ''' </summary>
    Private m_iCurrentSpeedIndex As Integer = START_INDEX
    Private m_sPlaySpeed As Single = 1
    Private m_PlayMode As Elvivex.UI.SynchPlayerOverview.PlayerPlayMode

    ''' <summary>
    ''' Stops and closes the player and drops the reference, so the next Play or TimeChange builds a
    ''' fresh one through InitializeSynchPlayer.
    ''' </summary>
    Public Sub StopStream()
        If m_ctlSynchPlayback IsNot Nothing Then
            m_ctlSynchPlayback.StopStream()
            m_ctlSynchPlayback.Close()

            If Elvivex.LIB.VISPlayer.SPDebug.EnableDebug = True Then
                Elvivex.LIB.VISPlayer.SPDebug.Flush()
            End If

            m_ctlSynchPlayback = Nothing
        End If
    End Sub
    Public Sub SetInitialLayout(ByVal lc As LayoutClass)

        ' Builds the live view in pnlMain; the LiveView status tells InitializeSynchPlayer to stop
        ' it later.
        MainLayoutControl.ChangeLayoutToMultiLayoutClass(lc, m_aryLsi, pnlMain)
        m_Status = IntegratedViewStatus.LiveView
        Dim curTime As Integer = DateAndTime.Now.TimeOfDay.TotalMinutes
        Dim lServerID As Long = 0
        Dim bShowMessage As Boolean = False

        Dim bNotShowOnePass As Boolean = False

        Dim strCam As String
        Dim aryCam As String()
        Dim strTmps As String()
        Dim strCams As String = lc.Cameras


        ' Entries look like "server-camera", e.g. "12-3" gives server "12" and camera "3"; entries
        ' starting with "{" and entries without exactly one dash are ignored.
        aryCam = strCams.Split(",")
        ' The list is rebuilt on each call, so earlier cameras are forgotten here.
        m_lstCams.Clear()

        For Each strCam In aryCam
            If strCam.Trim().StartsWith("{") Then
                Continue For
            End If
            strTmps = strCam.Split("-")
            If strTmps.Length = 1 Then
            ElseIf strTmps.Length = 2 Then
                Dim c As Elvivex.LIB.Camera = LiveWindowEx.GetCameraFromAryLsi(strTmps(0), strTmps(1), m_aryLsi)
                Dim cl As CamLayout = New CamLayout()
                ' An unknown camera is kept as a placeholder with ID 0, bound to the first server
                ' entry.
                If c Is Nothing Then
                    c = New Camera()
                    c.CameraID = 0
                    c.CameraName = ""
                    cl.lsi = m_aryLsi(0)
                Else
                    cl.lsi = LiveWindowEx.GetLsiByServerID(m_aryLsi, strTmps(0))
                End If
                cl.c = c
                If (cl.lsi IsNot Nothing) Then
                    ' lServerID starts at 0 and locks to the first server accepted; cameras on any
                    ' other server are dropped, with the warning shown at most once per call.
                    If (cl.lsi.UID = lServerID Or lServerID = 0) Then
                        lServerID = cl.lsi.UID
                        If (cl.lsi.Server IsNot Nothing) Then
                            If (cl.lsi.Server.AllUserData IsNot Nothing) Then
                                ' Record permission is checked only when user data exists and
                                ' security is on; denied cameras are skipped and reported once
                                ' after the loop.
                                If (cl.lsi.Server.SecurityEnabled = True) Then
                                    If (cl.lsi.Server.AllUserData.ClientSide_CurrentUserRecordPermission(cl.c.CameraID) = False) Then
                                        bShowMessage = True
                                    Else
                                        vdcControl.AddCamera(cl)
                                        m_lstCams.Add(cl)
                                    End If
                                Else
                                    vdcControl.AddCamera(cl)
                                    m_lstCams.Add(cl)
                                End If
                            Else
                                vdcControl.AddCamera(cl)
                                m_lstCams.Add(cl)
                            End If
                        Else
                            vdcControl.AddCamera(cl)
                            m_lstCams.Add(cl)
                        End If

                    Else
                        If bNotShowOnePass = False Then
                            bNotShowOnePass = True
                            MessageBox.Show(My.Resources.Resources.WarningOnlyOneServer, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If
                End If
            Else

            End If
        Next
        If bShowMessage Then
            MessageBox.Show(My.Resources.Resources.WarningSomePermission, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If


    End Sub
    ''' <summary>
    ''' TopLevel is False so the form can sit inside a parent control; the server list is kept for
    ''' camera and server lookups.
    ''' </summary>
    Public Sub New(ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        TopLevel = False
        m_aryLsi = aryLsi
        m_lstCams = New List(Of CamLayout)
    End Sub
    Private Sub vdcControl_GenericDisplayEvent(ByVal strCommand As String, ByVal iData1 As Integer, ByVal iData2 As Integer, ByVal strData1 As String, ByVal strData2 As String) Handles vdcControl.GenericDisplayEvent
        Select Case strCommand
            ' iData1 is minutes since midnight: 615 becomes 10:15 on m_dtDay. A value such as 1440
            ' makes the DateTime constructor throw, which is caught, leaving the player built but
            ' not repositioned.
            Case "TimeChange"
                InitializeSynchPlayer()
                Dim lSecond As Integer = 0
                Try
                    Dim dt As DateTime = New DateTime(m_dtDay.Year, m_dtDay.Month, m_dtDay.Day, iData1 \ 60, iData1 Mod 60, 0)
                    vdcControl.SetSpeed(m_sPlaySpeed)
                    m_ctlSynchPlayback.Play(m_sPlaySpeed, dt)
                    ' A seek while paused starts playback again, so the mode moves back to normal.
                    If (m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_STOP) Then m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_NORMAL
                Catch e As Exception

                End Try
            ' With a player, Play resets the speed to 1; the REC_HIST mode restarts from midnight
            ' of m_dtDay, any other mode passes DateTime.MinValue. Without a player, at least one
            ' camera is needed to build one.
            Case "Play"
                'Play
                If (m_ctlSynchPlayback IsNot Nothing) Then
                    m_iCurrentSpeedIndex = START_INDEX
                    m_sPlaySpeed = SpeedValues(m_iCurrentSpeedIndex)
                    If (m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_REC_HIST) Then
                        m_ctlSynchPlayback.Play(m_sPlaySpeed, m_dtDay)
                    Else
                        m_ctlSynchPlayback.Play(m_sPlaySpeed, DateTime.MinValue)
                    End If
                    m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_NORMAL
                Else
                    If (m_lstCams.Count = 0) Then
                        MessageBox.Show(My.Resources.Resources.WarningNoSynchCameras, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        InitializeSynchPlayer()
                        ' m_dtDay is midnight of the day SetInitialTime gave, or else of the day
                        ' the window was created, so the first Play starts there.
                        m_ctlSynchPlayback.Play(m_sPlaySpeed, m_dtDay)
                    End If
                End If
            ' Reverse always jumps to -1, and the mode is set even when no player exists yet.
            Case "Reverse"
                'Reverse
                m_iCurrentSpeedIndex = REV_INDEX
                m_sPlaySpeed = SpeedValues(m_iCurrentSpeedIndex)
                If (m_ctlSynchPlayback IsNot Nothing) Then
                    m_ctlSynchPlayback.Play(m_sPlaySpeed, DateTime.MinValue)
                End If
                m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_REVERSE
            ' Stop toggles: a paused player continues, otherwise it pauses.
            Case "Stop"
                If (m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_STOP) Then
                    If (m_ctlSynchPlayback IsNot Nothing) Then
                        m_ctlSynchPlayback._Continue()
                    End If
                    m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_NORMAL
                Else
                    If (m_ctlSynchPlayback IsNot Nothing) Then
                        m_ctlSynchPlayback.Pause()
                    End If
                    m_PlayMode = Elvivex.UI.SynchPlayerOverview.PlayerPlayMode.PLAYERPLAYMODE_STOP
                End If

            Case "Faster"
                IncreaseSpeed()
            Case "Slower"
                DecreaseSpeed()
        End Select
    End Sub
    ''' <summary>
    ''' Live view is torn down only on the first switch, and the player and its handlers are created
    ''' once; sizing, caching, panel placement and the camera list are applied on every call.
    ''' Callers start playback afterwards.
    ''' </summary>
    Private Sub InitializeSynchPlayer()
        If m_Status = IntegratedViewStatus.LiveView Then
            MainLayoutControl.StopLive()
            pnlMain.Controls.Clear()
        End If
        If m_ctlSynchPlayback Is Nothing Then
            m_ctlSynchPlayback = New VIPlayerControl()
            m_ctlSynchPlayback.UID = m_lSynchUID
            AddHandler m_ctlSynchPlayback.OnNewTime, AddressOf SynchTimeChange
            AddHandler m_ctlSynchPlayback.GenericPanelEvent, AddressOf PlayerGenericEvent
        End If
        m_Status = IntegratedViewStatus.Recorded

        m_ctlSynchPlayback.Width = pnlMain.Width
        m_ctlSynchPlayback.Height = pnlMain.Height
        m_ctlSynchPlayback.Left = 0
        m_ctlSynchPlayback.Top = pnlMain.Top
        If (m_mOptions.UseSynchCachingMode) Then m_ctlSynchPlayback.EnableCachingMode(True)
        pnlMain.Controls.Add(m_ctlSynchPlayback)
        m_ctlSynchPlayback.SetCameraLayouts(m_lstCams)
        m_ctlSynchPlayback.Show()
        m_ctlSynchPlayback.BringToFront()
    End Sub
    ''' <summary>
    ''' For DestroyCamera the data must carry exactly two objects; the second is also the camera ID
    ''' given to the timeline. Every other event type is ignored.
    ''' </summary>
    Private Sub PlayerGenericEvent(ByVal lType As Elvivex.LIB.VISPlayer.SPGenericEventType, ByVal strName As String, ByVal oData As Object)
        Select Case lType
            Case Elvivex.LIB.VISPlayer.SPGenericEventType.DestroyCamera
                Dim p As VIFlexParameters
                If (m_ctlSynchPlayback IsNot Nothing) Then
                    p = oData
                    If (p.ObjectList.Count = 2) Then
                        m_ctlSynchPlayback.RemoveACamera(p.ObjectList(0), p.ObjectList(1))
                        vdcControl.RemoveCamera(CType(p.ObjectList(1), Integer))
                    End If
                End If
            Case Elvivex.LIB.VISPlayer.SPGenericEventType.ForwardDoubleStep
            Case Elvivex.LIB.VISPlayer.SPGenericEventType.ForwardSingleStep
            Case Elvivex.LIB.VISPlayer.SPGenericEventType.StopStep
            Case Elvivex.LIB.VISPlayer.SPGenericEventType.BothCameraNoVideoData
            Case Elvivex.LIB.VISPlayer.SPGenericEventType.OtherCameraNoVideoData
        End Select
    End Sub
    ''' <summary>
    ''' Moves the timeline to the player's reported time of day, assigning only when the value
    ''' differs.
    ''' </summary>
    Private Sub SynchTimeChange(ByVal sender As Object, ByVal lCurrentTime As DateTime)
        If vdcControl.CurrentPositionMinutes <> lCurrentTime.TimeOfDay.TotalMinutes Then
            vdcControl.CurrentPositionMinutes = lCurrentTime.TimeOfDay.TotalMinutes
        End If
    End Sub
    ''' <summary>
    ''' Permission is checked first, then the limit: more than 9 cameras already listed means
    ''' rejection, so at most 10 get in (9 present, one added gives 10; with 10 the next is
    ''' refused).
    ''' </summary>
    Public Sub AddCamera(ByVal cl As CamLayout)
        If (cl.lsi.Server IsNot Nothing) Then
            If (cl.lsi.Server.AllUserData IsNot Nothing) Then
                If (cl.lsi.Server.SecurityEnabled = True) Then
                    If (cl.lsi.Server.AllUserData.ClientSide_CurrentUserRecordPermission(cl.c.CameraID) = False) Then
                        MessageBox.Show(My.Resources.Resources.ErrorNoRecordPermissions, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                End If
            End If
        End If
        If (m_lstCams.Count > 9) Then
            MessageBox.Show(My.Resources.Resources.ErrorCameraLimit, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        vdcControl.AddCamera(cl)
        m_lstCams.Add(cl)
    End Sub
    ''' <summary>
    ''' Expects "month/day/year hour:minute:second". The year is the text between the second slash
    ''' and the first space, and the hour is the text after the last space before the first colon;
    ''' the parts become numbers by implicit conversion.
    ''' </summary>
    Public Sub SetInitialTime(ByVal strDate As String)
        Dim strTmps As String = strDate.Substring(0, strDate.LastIndexOf(":"c))
        Dim str() As String = strDate.Split("/")
        Dim strTime() As String = strDate.Split(":")

        Dim dt As DateTime = New Date(str(2).Substring(0, str(2).IndexOf(" ")), str(0), str(1), strTime(0).Substring(strTime(0).LastIndexOf(" ")), strTime(1), strTime(2))
        vdcControl.VideoDate = dt
        ' Later TimeChange commands build their times on this day.
        m_dtDay = dt.Date
        InitializeSynchPlayer()
        ' Starts playback at m_sSpeed, which stays 1, from the given moment.
        m_ctlSynchPlayback.Play(m_sSpeed, dt)
    End Sub
    ''' <summary>
    ''' Only during live view does the timeline follow the wall clock; in playback SynchTimeChange
    ''' moves it instead.
    ''' </summary>
    Private Sub tmrUpdate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        If m_Status = IntegratedViewStatus.LiveView Then
            vdcControl.CurrentPositionMinutes = DateAndTime.Now.TimeOfDay.TotalMinutes
        End If
    End Sub

    Private Sub IntegratedSynchPlayer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If m_ctlSynchPlayback IsNot Nothing Then
            m_ctlSynchPlayback.StopStream()
            m_ctlSynchPlayback.Close()

            If Elvivex.LIB.VISPlayer.SPDebug.EnableDebug = True Then
                Elvivex.LIB.VISPlayer.SPDebug.Flush()
            End If
        End If
    End Sub

    Private Sub IntegratedSynchPlayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Hack to prevent initial blanking
        vdcControl.CurrentPositionMinutes = DateAndTime.Now.TimeOfDay.TotalMinutes
    End Sub

    ''' <summary>
    ''' Keeps the player filling the panel as it resizes.
    ''' </summary>
    Private Sub pnlMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMain.SizeChanged
        If m_ctlSynchPlayback IsNot Nothing Then
            m_ctlSynchPlayback.Width = pnlMain.Width
            m_ctlSynchPlayback.Height = pnlMain.Height
        End If
    End Sub

    ''' <summary>
    ''' Does nothing at the top speed, 64; otherwise sends the new speed to the player, if there is
    ''' one, and to the timeline.
    ''' </summary>
    Public Sub IncreaseSpeed()
        If SpeedValues.Length > m_iCurrentSpeedIndex + 1 Then
            m_iCurrentSpeedIndex = m_iCurrentSpeedIndex + 1
            m_sPlaySpeed = SpeedValues(m_iCurrentSpeedIndex)
            If m_ctlSynchPlayback IsNot Nothing Then
                m_ctlSynchPlayback.SetupPlaySpeed(m_sPlaySpeed)
            End If
            vdcControl.SetSpeed(m_sPlaySpeed)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing at the bottom speed, -64; below index 6 the ladder values are negative.
    ''' </summary>
    Public Sub DecreaseSpeed()
        If m_iCurrentSpeedIndex > 0 Then
            m_iCurrentSpeedIndex = m_iCurrentSpeedIndex - 1
            m_sPlaySpeed = SpeedValues(m_iCurrentSpeedIndex)
            If m_ctlSynchPlayback IsNot Nothing Then
                m_ctlSynchPlayback.SetupPlaySpeed(m_sPlaySpeed)
            End If
            vdcControl.SetSpeed(m_sPlaySpeed)
        End If
    End Sub

End Class
