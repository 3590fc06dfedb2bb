' Plays a frame range of recorded video from one server's camera in an embedded streaming player.
' On load, GetFileInfo asks the server for its last-30-second file and range for CameraID, unless
' SetFileToPlay or SetFileToPlay_AccessControl has already preset a file and range. The server is
' chosen by setting UniqueServerID, which searches the list given to the constructor. The player
' always uses that item, so it must be set before the form loads in every mode, and the Set
' methods must also run before loading.
Imports Elvivex.UI
Imports Elvivex.LIB

Public Class Last30SecVideo
    Private m_lsi As LocalServerItem = Nothing
    Private m_iCameraID As Integer = 0

    Private m_aryLsi As ArrayList

    Private m_bLoaded As Boolean = False
    ''' <summary>
    ''' Stays true until a Set method presets the file. While it is true, Load fetches the file from
    ''' the server and adds the 30-second suffix to the title.
    ''' </summary>
    Private m_b30SecondMode As Boolean = True

    Private m_FileName As VITypes.MediaFileFolder
    Private m_iPlayerStreamingControl As VIMediaPlayerStreamingControl_OldSkin
    Private m_StartFrameIndex As Integer
    Private m_EndFrameIndex As Integer

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
    End Property


    Public Property UniqueServerID() As Long
        Get
            If m_lsi Is Nothing Then
                Return 0
            Else
                Return m_lsi.Server.UniqueServerID
            End If

        End Get

        Set(ByVal value As Long)
            ' The selection is cleared first, so an ID with no match, or one whose items all lack
            ' a Server, leaves no server selected. If several items match, the first one wins.
            m_lsi = Nothing
            Dim lsi As LocalServerItem
            For Each lsi In m_aryLsi
                If lsi.Server IsNot Nothing AndAlso lsi.Server.UniqueServerID = value Then
                    m_lsi = lsi
                    Exit Property
                End If
            Next

        End Set

    End Property

    Public Sub New(ByRef aryLsi As ArrayList)
        InitializeComponent()
        m_aryLsi = aryLsi
        m_FileName = Nothing
    End Sub

    Private Sub GetFileInfo()
        ' In 30-second mode this returns with no message, and Load then shows no player.
        If m_lsi Is Nothing Then Return
        Dim cmdHeader As New CommonCMDHeader()
        cmdHeader.IntParameter1 = m_iCameraID
        Dim arySend As Byte() = VI.SetRequestHeaderObj(VITypes.ClientType.ControlStation, VITypes.CommandCodes.Media_GetLast30SecondFile, m_lsi.UserName, m_lsi.Password, m_lsi.UID, cmdHeader)
        Dim buffer As Byte() = VI.GetRemoteRequest(m_lsi.IPAddress, arySend, m_lsi.Port)
        If buffer IsNot Nothing Then
            ' The reply holds a start frame index in bytes 0-3 and an end index in bytes 4-7, in
            ' this machine's byte order, followed by the ASCII file path. A 12-byte reply gives a
            ' 4-character path, and 8 bytes or fewer counts as no video.
            If buffer.Length > 8 Then
                m_FileName = New VITypes.MediaFileFolder()
                m_StartFrameIndex = BitConverter.ToInt32(buffer, 0)
                m_EndFrameIndex = BitConverter.ToInt32(buffer, 4)
                m_FileName.FullPath = System.Text.Encoding.ASCII.GetString(buffer, 8, buffer.Length - 8)

                m_FileName.IPAddress = m_lsi.IPAddress
                m_FileName.Port = m_lsi.Port
            Else
                MessageBox.Show(My.Resources.Resources.ErrorInsufficentvideo, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' This Close runs inside Load; m_FileName stays Nothing, so Load skips the player.
                Me.Close()
            End If
        Else
            MessageBox.Show(My.Resources.Resources.ErrorInsufficentvideo, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
    End Sub
    Private Sub Last30SecVideo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub Last30SecVideo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        If m_b30SecondMode Then
            GetFileInfo()
        End If

        If m_FileName IsNot Nothing Then
            Try
                If m_iPlayerStreamingControl Is Nothing Then


                    m_iPlayerStreamingControl = New VIMediaPlayerStreamingControl_OldSkin(m_lsi, m_FileName, m_iCameraID, False, False)
                    ' Clipping is turned off only when the server has security enabled, user data
                    ' is present and the user lacks clip permission on this camera.
                    If m_lsi.Server.AllUserData IsNot Nothing And m_lsi.Server.SecurityEnabled Then
                        If m_lsi.Server.AllUserData.ClientSide_HasClipPermission(m_lsi.UserName, m_lsi.Password, m_iCameraID) = False Then
                            m_iPlayerStreamingControl.DisableClipping()
                        End If
                    End If
                    m_iPlayerStreamingControl.SetClipOptions(m_mOptions.EnableWatermark, m_mOptions.UseMJPEG, m_mOptions.ShowSnapshotCameraName, m_mOptions.ShowSnapshotDate)
                End If
                PlayPanel.Controls.Add(m_iPlayerStreamingControl)
                m_iPlayerStreamingControl.Location = New Point(0, 0)
                m_iPlayerStreamingControl.SetParentWindow(Location.X, Location.Y, Me.Width, Me.Height)


                m_iPlayerStreamingControl.SetiPlayerControlSize(PlayPanel.Width, PlayPanel.Height, 1.0)
                ' The form is resized from the size the player reports after being fitted to the
                ' panel.
                Me.Height = m_iPlayerStreamingControl.GetHeight() - 9
                Me.Width = m_iPlayerStreamingControl.GetWidth() + 16
                m_iPlayerStreamingControl.SetPlaybackRange(m_StartFrameIndex, m_EndFrameIndex)
                m_iPlayerStreamingControl.HideTitleSection(0, 0)
                m_iPlayerStreamingControl.StartPlay(True)
                m_iPlayerStreamingControl.Show()

                If m_b30SecondMode Then
                    Me.Text = m_lsi.Server.ServerName + ".  " + m_lsi.Server.Cameras.GetCameraID(Me.m_iCameraID).CameraName + My.Resources.Resources.ThirtySecond
                Else
                    Me.Text = m_lsi.Server.ServerName + ".  " + m_lsi.Server.Cameras.GetCameraID(Me.m_iCameraID).CameraName
                End If

            Catch ex As Exception
                ' Any failure during setup, including having no selected server, is shown to the
                ' user and closes the form.
                MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
            End Try

        End If
    End Sub


    Public Sub SetFileToPlay(ByVal strFile As String, ByVal iCameraID As Integer,
                               ByVal iStartIndex As Integer,
                               ByRef lsi As LocalServerItem)
        ' Turning off 30-second mode stops Load from calling GetFileInfo, which would otherwise
        ' replace this file and range.
        m_b30SecondMode = False
        m_FileName = New VITypes.MediaFileFolder()
        m_FileName.FullPath = strFile

        ' Here lsi supplies only the address and port; the player still uses the item chosen
        ' through UniqueServerID.
        m_FileName.IPAddress = lsi.IPAddress
        m_FileName.Port = lsi.Port

        m_StartFrameIndex = iStartIndex
        ' The range ends five frames after the start, so a start of 100 plays 100 to 105.
        m_EndFrameIndex = iStartIndex + 5

        m_iCameraID = iCameraID

    End Sub

    ''' <summary>
    ''' Like SetFileToPlay, this must be called before the form loads. The range runs from
    ''' PreEventSecond before the event index to PostEventSecond after it, at the camera's
    ''' recording frame rate: event 650 at 5 frames a second, 15 before and 20 after, plays 575
    ''' to 750.
    ''' </summary>
    Public Sub SetFileToPlay_AccessControl(ByVal FileName As String, ByVal CameraID As Integer, ByVal EventIndex As Integer, ByVal PreEventSecond As Integer, ByVal PostEventSecond As Integer, ByRef lsi As LocalServerItem)
        m_b30SecondMode = False
        m_FileName = New VITypes.MediaFileFolder()
        m_FileName.FullPath = FileName

        m_FileName.IPAddress = lsi.IPAddress
        m_FileName.Port = lsi.Port

        Dim dRate As Double = lsi.Server.Cameras.GetCameraID(CameraID).RecordingFrameRate
        ' Only the start is clamped, at 0: event 30 at 5 fps with 15 seconds before gives 30 - 75
        ' = -45, so the start becomes 0. CInt rounds halves to even, so 3 seconds at 2.5 fps gives
        ' 7.5, which becomes 8 frames.
        m_StartFrameIndex = Math.Max(0, EventIndex - CInt(PreEventSecond * dRate))
        m_EndFrameIndex = EventIndex + CInt(PostEventSecond * dRate)
        m_iCameraID = CameraID


    End Sub

End Class
