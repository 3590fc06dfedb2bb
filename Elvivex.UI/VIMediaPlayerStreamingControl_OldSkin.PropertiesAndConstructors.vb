' Properties and constructors for a Windows Forms control that plays recorded media from a server
' for one camera. Each constructor stores the server item, media folder and camera ID, then calls
' myConstructorInit. myConstructorInit finds the matching Camera, resets the streaming and display
' state, sets tooltips and button images, and runs the list-selection handler. NewFilePlay reuses
' a live control for another file by closing the current player first. The streaming-second
' setters also write their values to VIConfig.
#Region "Namespaces"
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports DirectX.DirectSound
Imports ICSharpCode.SharpZipLib.Zip
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports Elvivex

Imports Elvivex.DirectShowLib
Imports Elvivex.UI.GenUnWarpWindow
Imports Elvivex.UI.Properties


Imports Elvivex.LIB

#End Region


#Region "Enumerators"

#End Region


Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

#Region "Declare Section"



#Region "Properties"

    ''' <summary>
    ''' Shared by every instance of this control and starts as False.
    ''' </summary>
    Shared m_bHasValidSoundCard As Boolean = False

    Public Property ShowSnapshotCameraName() As Boolean
        Get
            Return m_bShowSnapshotCameraName
        End Get
        Set
            m_bShowSnapshotCameraName = Value
        End Set
    End Property


    Public Property ViewMode() As GenUnWarpWindow.ViewMode
        Get
            Return m_ViewMode
        End Get
        Set(ByVal Value As GenUnWarpWindow.ViewMode)
            m_ViewMode = Value
            If (Not m_GenUnWarpWindow Is Nothing) Then
                ' QuadPanoramaViewSwitch takes no target mode, so it is called only when the
                ' window's current mode differs from the requested one. When no unwarp window
                ' exists, the value is only stored in m_ViewMode.
                If (Not m_GenUnWarpWindow.GetCurrentMode = Value) Then
                    m_GenUnWarpWindow.QuadPanoramaViewSwitch()
                End If
            End If
        End Set
    End Property

    Public Property ShowSnapshotDate() As Boolean
        Get
            Return m_bShowSnapshotDate
        End Get
        Set(ByVal Value As Boolean)
            m_bShowSnapshotDate = Value
        End Set
    End Property

    Public Property MaxStreamingSeconds() As Integer
        Get
            Return m_MaxStreamingSeconds

        End Get
        Set(ByVal Value As Integer)
            ' The check runs against the raw value but the stored value is clamped to 1 through
            ' 20. Setting 45 stores and saves 20. Setting 45 again still differs from 20, so the
            ' config is written again.
            If (Not m_MaxStreamingSeconds = Value) Then
                m_MaxStreamingSeconds = Math.Max(1, Math.Min(20, Value))
                ' The clamped value is saved as a string under the key MaxStreamingSeconds.
                VIConfig.VISetConfigureValue("MaxStreamingSeconds", m_MaxStreamingSeconds.ToString())
            End If

        End Set
    End Property

    Public Property StartStreamingSeconds() As Integer
        Get
            Return m_StartStreamingSeconds

        End Get
        Set(ByVal Value As Integer)
            If (Not m_StartStreamingSeconds = Value) Then
                ' Unlike MaxStreamingSeconds, this value is stored and saved without any range
                ' limit.
                m_StartStreamingSeconds = Value
                VIConfig.VISetConfigureValue("StartStreamingSeconds", m_StartStreamingSeconds.ToString())
            End If

        End Set
    End Property
    ''' <summary>
    ''' Write-only; myConstructorInit sets the flag to True, so time stamps start enabled.
    ''' </summary>
    Public WriteOnly Property ShowTimeStamp() As Boolean
        Set(ByVal Value As Boolean)
            m_bShowTimeStamp = Value
        End Set
    End Property

    Public Property ContinuousPlay() As Boolean
        Get
            Return m_bContinuousPlay
        End Get
        Set(ByVal Value As Boolean)
            m_bContinuousPlay = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only when a non-zero ID is passed to a constructor or to NewFilePlay; passing 0 keeps
    ''' the previous ID.
    ''' </summary>
    Public ReadOnly Property CameraID() As Integer
        Get
            Return m_CameraID
        End Get
    End Property

#Region "Events Definition"

#End Region

    Public ReadOnly Property LSI() As LocalServerItem
        Get
            Return m_LSI
        End Get
    End Property

    Public ReadOnly Property CurrentTime() As String
        Get
            Dim actDateTime As DateTime
            Dim dateTimeStr As String = ""
            ' The frame index is converted with CInt for GetTimeStamp, and the DateTime it returns
            ' by reference is discarded; only the string is used.
            dateTimeStr = GetTimeStamp(CInt(m_CurDisplayFrame.FrameIndex), actDateTime)
            Return dateTimeStr

        End Get
    End Property

    Public Property HideSnapShot() As Boolean
        Get
            Return m_bHideSnapShot
        End Get
        Set(ByVal bValue As Boolean)
            m_bHideSnapShot = bValue
            ' Setting True removes the snapshot button from the control panel. Setting False later
            ' does not add it back.
            If m_bHideSnapShot = True Then
                Me.panelControlPanel.Controls.Remove(Me.picObjectZoom)
            End If
        End Set
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Closes the current player before replacing the file, server and camera, then runs the
    ''' selection handler directly. It does not call myConstructorInit, so m_Camera keeps the Camera
    ''' found at construction.
    ''' </summary>
    Public Sub NewFilePlay(ByVal LSI As LocalServerItem, ByVal lFileFolder As VITypes.MediaFileFolder, ByVal CameraID As Integer, Optional ByVal bUseLowBandWidthMode As Boolean = False, Optional ByVal bDelayPlayback As Boolean = False)
        CloseMediaPlayer()
        m_CurrentMeidaFile = lFileFolder
        m_LSI = LSI
        If CameraID <> 0 Then
            m_CameraID = CameraID
        End If
        ' The low-bandwidth option is stored as the transcode flag and the delay option as
        ' m_TrackBarActing, as in the first constructor.
        m_bNeedTranscode = bUseLowBandWidthMode
        m_TrackBarActing = bDelayPlayback
        lstMediaFiles_SelectedIndexChanged()
    End Sub

    Public Sub New(ByVal LSI As LocalServerItem, ByVal lFileFolder As VITypes.MediaFileFolder, ByVal CameraID As Integer, Optional ByVal bUseLowBandWidthMode As Boolean = False, Optional ByVal bDelayPlayback As Boolean = False)
        InitializeComponent()
        m_CurrentMeidaFile = lFileFolder
        m_LSI = LSI
        If CameraID <> 0 Then
            m_CameraID = CameraID
        End If
        m_bNeedTranscode = bUseLowBandWidthMode
        m_TrackBarActing = bDelayPlayback
        myConstructorInit()
    End Sub

    ''' <summary>
    ''' Builds a LocalServerItem from the connection info by copying the credentials, UID, address
    ''' and both ports. This constructor leaves m_bNeedTranscode and m_TrackBarActing unset.
    ''' </summary>
    Public Sub New(ByVal SrvConnInfo As ServerConnectionInfo, ByVal lFileFolder As VITypes.MediaFileFolder, ByVal CameraID As Integer, ByVal bForSDK As Boolean)
        Dim serverItem As LocalServerItem
        InitializeComponent()
        serverItem = New LocalServerItem()
        serverItem.UserName = SrvConnInfo.UserName
        serverItem.Password = SrvConnInfo.Password
        serverItem.UID = SrvConnInfo.UID
        serverItem.IPAddress = SrvConnInfo.IPAddress
        serverItem.DataPort = SrvConnInfo.DataPort
        serverItem.Port = SrvConnInfo.Port
        m_CurrentMeidaFile = lFileFolder
        m_LSI = serverItem
        If CameraID <> 0 Then
            m_CameraID = CameraID
        End If
        myConstructorInit()
    End Sub

    ''' <summary>
    ''' Callers must set m_LSI, m_CameraID and m_CurrentMeidaFile first, because all three are read
    ''' here.
    ''' </summary>
    Private Sub myConstructorInit()
        Dim cam As Elvivex.LIB.Camera
        If m_Camera Is Nothing Then
            Try
                If m_LSI IsNot Nothing AndAlso m_LSI.Server IsNot Nothing Then
                    ' The loop has no early exit, so if several cameras share the ID, the last one
                    ' wins. Any exception is swallowed and leaves m_Camera as Nothing.
                    For Each cam In m_LSI.Server.Cameras
                        If cam.CameraID = m_CameraID Then
                            m_Camera = cam
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
        Me.Tag = CONTROL_TAG
        ' This is a shared Control property, so it turns off cross-thread checking for every
        ' control in the process, not just this one.
        Control.CheckForIllegalCrossThreadCalls = False
        m_bDoStreaming = False
        m_bDoDisplay = False
        m_bNeedSearchKeyFrame = False
        m_bFirstDraw = True
        m_UseDirectX = VI.UseDirectShow
        m_CurrentDimension = 0
        m_bInitGrahpics = False
        m_Graphics = Nothing
        m_H = IntPtr.Zero
        ' The offsets are the control's size minus the playback label's size. For example, a
        ' 640x480 control with a 600x450 label gives 40 and 30.
        m_offsetX = Me.Size.Width - lblPlayback.Size.Width
        m_offsetY = Me.Size.Height - lblPlayback.Size.Height
        ' Reads DisplayPath, so the media file must be non-null here; both constructors assign it
        ' before this call.
        Me.Text = m_CurrentMeidaFile.DisplayPath
        ResetForm(0)
        m_MSBManager = Nothing
        m_CurDisplayGop = Nothing
        m_CurPrevNextDisplayGop = Nothing
        ' A value of -1 means no frame is displayed yet. The two track-bar marks below use -1 in
        ' the same way, meaning no start or end mark.
        m_CurrDisplayFrameIndex = -1
        m_CurDisplayImageAddr = IntPtr.Zero
        m_CurDisplayImageSize = 0
        m_bShowTimeStamp = True
        m_bInitTimeStampBurner = False
        m_bEnableRequestWithInterval = True
        m_bNeedRequestWithInterval = False
        m_RequestFrameNumberWithInterval = -1
        m_TrackBarMarkStart = -1
        m_TrackBarMarkEnd = -1
        m_ttGlobal = New ToolTip()
        m_ttGlobal.SetToolTip(picgo, My.Resources.Player_Play)
        m_ttGlobal.SetToolTip(picStop, My.Resources.Player_Stop)
        m_ttGlobal.SetToolTip(picNextFrame, My.Resources.Player_StepForward)
        m_ttGlobal.SetToolTip(picPreviouseFrame, My.Resources.Player_StepBack)
        m_ttGlobal.SetToolTip(PicReverse, My.Resources.Player_SlowerSpeed)
        m_ttGlobal.SetToolTip(picFastForward, My.Resources.Player_Faster)
        m_ttGlobal.SetToolTip(picVideoClip, My.Resources.Player_SaveClip)
        m_ttGlobal.SetToolTip(picDownload, My.Resources.Player_Download)
        m_ttGlobal.SetToolTip(picStartArrow, My.Resources.Player_StartArrow)
        m_ttGlobal.SetToolTip(picStopArrow, My.Resources.Player_StopArrow)
        m_ttGlobal.SetToolTip(picSearchNext, My.Resources.Player_ObjectSearchNext)
        m_ttGlobal.SetToolTip(picSearchOptions, My.Resources.Player_ObjectSearchOptions)
        m_ttGlobal.SetToolTip(picSearch, My.Resources.Player_ObjectSearchEnable)
        m_ttGlobal.SetToolTip(picObjectZoom, My.Resources.Snapshot)
        m_ttGlobal.SetToolTip(BTN_Mute_On, My.Resources.Mute)
        m_ttGlobal.SetToolTip(BTN_Mute_Off, My.Resources.Sound)
        m_ttGlobal.SetToolTip(Sound_Track, My.Resources.Volume)
        ' The handler runs after the state reset and tooltips but before the button images are
        ' assigned.
        lstMediaFiles_SelectedIndexChanged()
        picPlus.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.ZoomIn)
        picMinus.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.ZoomOut)
        picObjectZoom.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Snapshot24)
        picDownload.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Retrieve)
        picStartArrow.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.StartHalf)
        picStopArrow.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.StopHalf)
        picNextFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon9)
        picPreviouseFrame.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon6)
        picFastForward.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon12)
        PicReverse.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Icon3)
        picStop.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Stop0)
        picgo.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Play0)
        picVideoClip.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Disk)
        picSearch.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Search)
        picSearchOptions.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Search_Cfg)
        picSearchNext.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Search_Next)
        ' Search options and volume are loaded last, after the selection handler has run.
        LoadSearchOptions()
        InitVolume()
    End Sub

    Public Sub DisableClipping()
        picDownload.Visible = False
        picVideoClip.Visible = False
        ' Once the two clip buttons are hidden, the three search buttons move left to fixed
        ' positions 24 pixels apart: 129, 153 and 177.
        picSearch.Left = 129
        picSearchNext.Left = 153
        picSearchOptions.Left = 177
    End Sub

    ''' <summary>
    ''' Shows the volume and mute controls when the stream has audio and
    ''' hides them otherwise.
    ''' </summary>
    Public Sub UpdateAudioControls()
        ' Reads HasAudio from m_StreamingTrace, so call this only after the streaming trace
        ' exists.
        If m_StreamingTrace.HasAudio Then
            Sound_Track.Visible = True
            BTN_Mute_On.Visible = True
            BTN_Mute_Off.Visible = True
        Else
            Sound_Track.Visible = False
            BTN_Mute_On.Visible = False
            BTN_Mute_Off.Visible = False
        End If
    End Sub

End Class
