' A user control that plays a camera's streamed audio, sets the system wave-out volume and
' balance, and lets the user talk back to a camera through one of two two-way audio paths. Load
' reads the current device volume into the sliders before it sets m_bInitialized, so the slider
' events that follow don't write volume back. A repeating display timer updates the buffer bar,
' reads the shared current layout item to choose the camera and which talk-back path applies, and
' moves server-side talk-back responses into the status list. Start, Close and the stop button own
' the audio stream object, while picMic_Click flips talk-back on and off through m_bSendingAudio.
' Clicking the title toggles the control's height between MIN_SIZE and REG_SIZE, and
' SetBackgrounds picks the title images from that height and the hover state.
Imports System.Collections.Generic
Imports System.Threading
Imports System.ComponentModel
Imports Elvivex.LIB
Imports Elvivex.LIB.TwoWayAudio

Partial Public Class WavePlayerControl
    ''' <summary>
    ''' Shared by every instance: Load sets it and Close clears it, so it shows whether any player
    ''' has loaded since the last Close.
    ''' </summary>
    Public Shared Loaded As Boolean

    ''' <summary>
    ''' Selects the talk-back path picMic_Click uses. The display timer sets it from the selected
    ''' camera's type.
    ''' </summary>
    Private Enum TwoWayAudioType
        None = 0
        ServerSide = 1
        Infinova = 2
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private m_CurrentLSI As LocalServerItem
    Private m_CameraID As Integer

    Public Property LSI() As LocalServerItem
        Get
            Return m_CurrentLSI
        End Get
        Set(ByVal Value As LocalServerItem)
            m_CurrentLSI = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter also copies the ID into the shared m_CurrentCameraID, which the stop button
    ''' resets to 0. The timer writes m_CameraID directly, so it leaves the shared copy unchanged.
    ''' </summary>
    Public Property CameraID() As Integer
        Get
            Return m_CameraID
        End Get
        Set(ByVal Value As Integer)
            m_CameraID = Value
            m_CurrentCameraID = m_CameraID
        End Set
    End Property
    Public Shared m_CurrentCameraID As Integer

    Private m_CameraIPAddress As String


    Private m_tt As ToolTip
    Private m_aryLsi As ArrayList

    Public Property CameraIPAdress() As String
        Get
            Return m_CameraIPAddress
        End Get
        Set(ByVal value As String)
            m_CameraIPAddress = value
        End Set
    End Property

    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal Value As ArrayList)
            m_aryLsi = Value
        End Set
    End Property

    Private m_BalanceValue As Integer
    Private m_VolumeValue As Integer
    Private m_DataStreamingControlAudio As DataStreamingControlAudio
    ''' <summary>
    ''' Created on the first server-side talk-back click. CloseTWA releases it when the control is
    ''' disposed.
    ''' </summary>
    Private m_TWAControl As Elvivex.LIB.TwoWayAudio.A2WControl = Nothing
    ''' <summary>
    ''' Stays False until Load has filled the sliders, so their ValueChanged handlers don't call
    ''' SetVolume during setup.
    ''' </summary>
    Private m_bInitialized As Boolean = False
    Private m_bSendingAudio As Boolean = False

    ''' <summary>
    ''' Heights in pixels of the collapsed and expanded control. Code treats the control as
    ''' collapsed only when Height equals MIN_SIZE exactly.
    ''' </summary>
    Public Const MIN_SIZE = 21
    Private Const REG_SIZE = 181

    Private m_Infinovia2WayAudioCtrl As Infinova2WayAudioCtrl
    Private m_TwoWayType As TwoWayAudioType = TwoWayAudioType.None

    ''' <summary>
    ''' Stops capture, waits 100 ms, then closes. Each call has its own empty catch, so a failure in
    ''' either one still leaves the field cleared to Nothing.
    ''' </summary>
    Public Sub CloseTWA()
        If Not (Me.m_TWAControl Is Nothing) Then
            Try
                m_TWAControl.A2WStop()
            Catch ex As Exception
            End Try
            System.Threading.Thread.Sleep(100)
            Try
                m_TWAControl.Close()
            Catch ex As Exception
            End Try
            m_TWAControl = Nothing
        End If
    End Sub

    Private Sub WavePlayerControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        CloseTWA()
    End Sub

    Private Sub WavePlayerControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Loaded = True

        GetVolume()
        Me.tbrBuffering.Value = VIAudioStreamingPlayer.DefaultQueueBuffer
        m_bInitialized = True

        pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
        picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
        picMic.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Microphone)

        m_tt = New Windows.Forms.ToolTip()
        m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
        m_tt.SetToolTip(lblTitle, My.Resources.AdjustSound)
    End Sub

    ''' <summary>
    ''' Reads the wave-out volume of the default device, with the low word as left and the high word
    ''' as right. Balance is the right share of the total. Example: Hi=&amp;H8000, Low=&amp;HFFFF
    ''' gives balance 32768*100/98303 ≈ 33 and volume 65535*100/65535 = 100. If the call fails, both
    ''' stay 0, giving balance 50 and volume 0.
    ''' </summary>
    Private Sub GetVolume()
        Dim dwVolume As UInt32
        Dim Hi As Long
        Dim Low As Long

        If (VIWave.waveOutGetVolume(IntPtr.Zero, dwVolume) = 0) Then
            Low = Convert.ToInt64(dwVolume) And &HFFFFL
            Hi = (Convert.ToInt64(dwVolume) >> 16) And &HFFFFL
        End If

        If Hi = Low Then
            m_BalanceValue = 50
        Else
            m_BalanceValue = CInt((Hi * 100) / (Hi + Low))
        End If

        m_VolumeValue = CInt((Math.Max(Hi, Low) * 100) / &HFFFF)

        tbrVolume.Value = m_VolumeValue
        tbrBalance.Value = m_BalanceValue
    End Sub

    ''' <summary>
    ''' Reverses GetVolume. The volume percentage scales to 0..&amp;HFFFF, the louder side gets the
    ''' full value, and the quieter side is scaled by the balance ratio. Example: volume 100 and
    ''' balance 75 give Right=65535 and Left=65535*25/75=21845. Balance 0 or 100 silences one side,
    ''' and 50 leaves both at full value.
    ''' </summary>
    Private Sub SetVolume()
        Dim VolumeValue As Long
        Dim BalanceValue As Long
        Dim LeftVolume As Long
        Dim RightVolume As Long
        Dim dwVolume As UInt32

        VolumeValue = CInt((m_VolumeValue * &HFFFFL / 100))

        If m_BalanceValue > 50 Then
            RightVolume = VolumeValue
            LeftVolume = CInt(((VolumeValue * (100 - m_BalanceValue)) / m_BalanceValue))
        Else
            LeftVolume = VolumeValue
            RightVolume = CInt(((VolumeValue * m_BalanceValue) / (100 - m_BalanceValue)))
        End If

        ' Packs left into the low 16 bits and right into the high 16 bits, the layout
        ' waveOutSetVolume expects.
        dwVolume = Convert.ToUInt32((LeftVolume And &HFFFF&) + ((RightVolume << 16) And &HFFFF0000)) 'why int?

        VIWave.waveOutSetVolume(IntPtr.Zero, dwVolume)
    End Sub

    ''' <summary>
    ''' Closes any earlier stream first, so only one stream runs at a time. With no LSI or a
    ''' CameraID of 0 or less, it starts nothing and the earlier stream stays closed.
    ''' </summary>
    Public Sub Start()
        If (Not m_DataStreamingControlAudio Is Nothing) Then
            m_DataStreamingControlAudio.Close()
            m_DataStreamingControlAudio = Nothing
        End If
        If Not m_CurrentLSI Is Nothing Then
            If m_CameraID <= 0 Then Exit Sub
            m_DataStreamingControlAudio = New DataStreamingControlAudio(m_CurrentLSI, m_CameraID)
            m_DataStreamingControlAudio.Start()
            Me.btnStop.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Ends only the audio stream. Talk-back is left running and is released when the control is
    ''' disposed.
    ''' </summary>
    Public Sub Close()
        Loaded = False
        If (Not m_DataStreamingControlAudio Is Nothing) Then
            m_DataStreamingControlAudio.Close()
            m_DataStreamingControlAudio = Nothing
        End If
    End Sub

    Private Sub tbrBuffering_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrBuffering.Scroll
        ' Writes the shared default queue buffer value that Load reads back into this slider.
        VIAudioStreamingPlayer.DefaultQueueBuffer = Me.tbrBuffering.Value
    End Sub

    ''' <summary>
    ''' Turns the timer off while the tick runs and back on at the end, which restarts the interval
    ''' from that point. Any interval of 2000 ms or more drops to 1000 after the first tick.
    ''' </summary>
    Private Sub timerDisplay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerDisplay.Tick
        Dim strCurrentSelected As String = String.Empty
        If Me.timerDisplay.Interval >= 2000 Then Me.timerDisplay.Interval = 1000
        Me.timerDisplay.Enabled = False

        Try
            If (Not m_DataStreamingControlAudio Is Nothing) Then
                If Not (m_DataStreamingControlAudio.m_Player Is Nothing) Then
                    ' Clamps the queue count to the bar's range so setting Value can't go out of
                    ' range.
                    Me.pgbBuffering.Value = Math.Min(Math.Max(m_DataStreamingControlAudio.m_Player.QueueCount, 0), Me.pgbBuffering.Maximum)
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            ' strCurrentSelected is a local that starts over on each tick, so the tag is parsed
            ' again on every tick.
            Dim strTag As String = CameraLayoutItem.m_CurrentLayoutItem
            If Not (strCurrentSelected = strTag) Then
                Dim AryStr() As String = strTag.Split("_"c)
                ' Only a tag with exactly four underscore-separated parts is used, and the third
                ' part is the camera ID. For example, "a_b_17_c" selects camera 17. A non-numeric
                ' ID, or a missing camera, throws, and the catch below skips the rest of this
                ' block.
                If AryStr.Length = 4 Then
                    m_CameraID = CInt(AryStr(2))
                    Dim cam As Camera = LayoutElementTreeNode.GetCameraFromAryLsi(0, CInt(AryStr(2)), m_aryLsi)
                    ' The Infinova path is used only on a 32-bit OS. On 64-bit, an Infinova camera
                    ' falls through to the isTwoWayAudio test.
                    If cam.IPCType.Brand = "Infinova" AndAlso Not VI.Is64BitOS Then
                        m_CameraIPAddress = cam.IPAddress
                        m_TwoWayType = TwoWayAudioType.Infinova
                        Me.picMic.Visible = True
                    ElseIf cam.IPCType.isTwoWayAudio Then
                        m_CameraIPAddress = cam.IPAddress
                        m_TwoWayType = TwoWayAudioType.ServerSide
                        ' Server-side talk-back connects through the server that owns this camera,
                        ' so the LSI is replaced here.
                        m_CurrentLSI = GetLsiFromCameraID(m_CameraID)
                        Me.picMic.Visible = True
                    Else
                        Me.picMic.Visible = False
                    End If
                End If
                strCurrentSelected = strTag
            End If
        Catch ex As Exception
        End Try

        Try
            If Not (m_TWAControl Is Nothing) Then
                ' Moves every queued response into the status list and removes the oldest entry,
                ' keeping at most 30 lines.
                Dim queue As New Queue(Of Elvivex.LIB.TwoWayAudio.A2W_Response)
                m_TWAControl.CheckResponseQueue(queue)
                While queue.Count > 0
                    Dim r As Elvivex.LIB.TwoWayAudio.A2W_Response = queue.Dequeue()
                    Me.lstStatus.Items.Add(r.ReponseMessage)
                    If Me.lstStatus.Items.Count > 30 Then Me.lstStatus.Items.RemoveAt(0)
                End While
            End If
        Catch ex As Exception
        End Try

        Me.timerDisplay.Enabled = True
    End Sub

    Public Sub SetWavePlayerText(ByVal strIn As String)
        Me.lstStatus.Items.Clear()
        Me.lstStatus.Items.Add(strIn)
    End Sub

    Public Sub AppendWavePlayerText(ByVal strIn As String)
        Me.lstStatus.Items.Add(strIn)
    End Sub

    Private Sub tbrVolume_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrVolume.ValueChanged
        If m_bInitialized Then
            m_VolumeValue = tbrVolume.Value
            SetVolume()
        End If
    End Sub

    Private Sub tbrBalance_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrBalance.ValueChanged
        If m_bInitialized Then
            m_BalanceValue = tbrBalance.Value
            SetVolume()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the arrow, title or panel toggles the height. Any height other than MIN_SIZE counts
    ''' as expanded and collapses.
    ''' </summary>
    Private Sub picMaxMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMaxMin.Click, lblTitle.Click, pnlTitle.Click
        If Me.Height = MIN_SIZE Then 'minimized
            m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
            Me.Height = REG_SIZE
            picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
        Else 'max - hide sections
            m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
            Me.Height = MIN_SIZE
            picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
        End If
    End Sub

    Public Sub SetToMin()
        m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
        Me.Height = MIN_SIZE
        picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
    End Sub

    Public Sub StopPlaying()
        ' Reuses the stop button handler, passing Nothing for its arguments.
        btnStop_Click(Nothing, Nothing)
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        If (Not m_DataStreamingControlAudio Is Nothing) Then
            m_DataStreamingControlAudio.Close()
            m_DataStreamingControlAudio = Nothing
        End If
        SetWavePlayerText(My.Resources.AudioStopped)
        ' Clears the shared camera ID that the CameraID setter keeps.
        m_CurrentCameraID = 0
        Me.btnStop.Visible = False
    End Sub

    ''' <summary>
    ''' The device check is cached in MediaShare.bValidAudioDevice and asked again only while it is
    ''' False. Without a capture device, the send state stays as it is.
    ''' </summary>
    Private Sub picMic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMic.Click
        If Not MediaShare.bValidAudioDevice Then
            MediaShare.bValidAudioDevice = MediaShare.bHasValidAudioDevice()
        End If
        If Not MediaShare.bValidAudioDevice Then
            MsgBox("No Valid Audio Capture Device !")
            Exit Sub
        End If

        If m_bSendingAudio Then
            If m_Infinovia2WayAudioCtrl IsNot Nothing Then
                m_Infinovia2WayAudioCtrl.StopLiveAudio()
                m_Infinovia2WayAudioCtrl = Nothing
            End If
            ' Closes the server-side control directly, without the stop-and-wait steps of
            ' CloseTWA.
            If m_TWAControl IsNot Nothing Then m_TWAControl.Close()
            m_TWAControl = Nothing
            Me.picMic.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Microphone)
        Else
            If m_TwoWayType = TwoWayAudioType.Infinova AndAlso Not VI.Is64BitOS() Then
                If m_Infinovia2WayAudioCtrl Is Nothing Then m_Infinovia2WayAudioCtrl = New Infinova2WayAudioCtrl
                If m_Infinovia2WayAudioCtrl IsNot Nothing Then m_Infinovia2WayAudioCtrl.StartLiveAudio(m_CameraIPAddress, 32767)
            ElseIf m_TwoWayType = TwoWayAudioType.ServerSide Then
                ' A missing LSI leaves the sub before the send flag flips, so the next click tries
                ' to start again.
                If m_TWAControl Is Nothing Then
                    If m_CurrentLSI Is Nothing Then Exit Sub
                    m_TWAControl = New Elvivex.LIB.TwoWayAudio.A2WControl(m_CurrentLSI.IPAddress, m_CurrentLSI.Port, m_CurrentLSI.UserName, m_CurrentLSI.Password, m_CameraID, m_CurrentLSI.UID, 8000, True, Nothing, Nothing)
                End If
                m_TWAControl.A2WStart()
            Else
                Me.picMic.Visible = False
            End If

            ' Only the server-side path switches the icon to the active microphone, and only once
            ' capture has started.
            If m_TWAControl IsNot Nothing AndAlso m_TWAControl.bCaptureStarted Then
                Me.picMic.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Microphone_on)
            End If
        End If
        ' Flips on every path that reaches here, including the one that only hid the microphone.
        m_bSendingAudio = Not m_bSendingAudio
    End Sub

    ''' <summary>
    ''' Returns the first server whose camera list holds the ID, skipping entries without a Server,
    ''' or Nothing when none match. If m_aryLsi is Nothing, the loop throws, and the timer's catch
    ''' absorbs it.
    ''' </summary>
    Private Function GetLsiFromCameraID(ByVal iCameraID As Integer) As LocalServerItem
        For Each lsiItem As LocalServerItem In m_aryLsi
            If Not (lsiItem.Server Is Nothing) Then
                For Each cam As Camera In lsiItem.Server.Cameras
                    If cam.CameraID = iCameraID Then
                        Return lsiItem
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

    Public Sub SetToMax()
        m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
        Me.Height = REG_SIZE
        picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
    End Sub

    ''' <summary>
    ''' Set on entering or moving over the title parts and cleared on leaving. SetBackgrounds reads
    ''' it.
    ''' </summary>
    Private m_bMouseOver As Boolean = False

    Private Sub LiveEventAlarms_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseEnter, lblTitle.MouseEnter, picMaxMin.MouseEnter, pnlTitle.MouseMove
        m_bMouseOver = True
        SetBackgrounds()
    End Sub

    Private Sub LiveEventAlarms_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseLeave, lblTitle.MouseLeave, picMaxMin.MouseLeave
        m_bMouseOver = False
        SetBackgrounds()
    End Sub

    ''' <summary>
    ''' Picks one of four looks from collapsed/expanded and hover. Hover uses the _Sel images and a
    ''' lighter blue label color, and the arrow points up when collapsed and down when expanded.
    ''' </summary>
    Private Sub SetBackgrounds()
        If Me.Height = MIN_SIZE Then
            If m_bMouseOver Then
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Conrtol_Up_Sel)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
            Else
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(229, Byte), Integer))
            End If
        Else ' maximized
            If m_bMouseOver Then
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down_Sel)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
            Else
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
                lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(229, Byte), Integer))
            End If
        End If
    End Sub
End Class
