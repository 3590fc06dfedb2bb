' Provides a dialog for adding or modifying a plate-reader plugin: the user picks a camera,
' watches its live view and drags a rectangle over it to set the recognition zone. The caller
' passes the current server to the constructor and must assign AryLsi before the form loads,
' because loading fills the camera list from it. Assigning Plugin first switches the dialog to
' modify mode and preselects that plugin's camera. Choosing a camera rebuilds the live layout and
' repoints m_lsi. Each mouse-up stores the dragged zone, and each read of Plugin copies the
' current control values into the plugin object.
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes

Public Class AddServerPlugin
    Private m_lsi As LocalServerItem
    Private m_plugIn As VIPlugin.PlugInBase
    Private m_iCameraID As Integer
    ''' <summary>
    ''' Layout registered with the streaming manager for the live view; kept so the next rebuild or
    ''' closing can swap it out.
    ''' </summary>
    Private m_CurrentVIUniversalLayout As VIUniversalLayout = Nothing
    Private m_cli As CameraLayoutItem
    ''' <summary>
    ''' Shared with the camera item as its motion-zone list in InitializeDisplay.
    ''' </summary>
    Private m_lstROI As New List(Of MotionZone)

#Region "Get and Set Property"
    ''' <summary>
    ''' Every read rewrites type, drive type, camera, server, confidence and check frequency from
    ''' the controls, so the returned object always reflects the dialog's current state.
    ''' </summary>
    Public Property Plugin() As VIPlugin.PlugInBase
        Get
            If m_plugIn Is Nothing Then
                m_plugIn = New VIPlugin.PlugInBase_LPR
            End If

            m_plugIn.PlugInType = VIPlugin.PluginType.PlateReader
            m_plugIn.PluginDriveType = VIPlugin.PluginDriveType.BACKGROUND_PROCESS

            If cboCamera.SelectedItem Is Nothing = False Then
                m_plugIn.CameraID = CType(cboCamera.SelectedItem, Camera).CameraID
            End If
            ' Uses m_lsi, which cboCamera_SelectedIndexChanged points at the server owning the
            ' selected camera.
            m_plugIn.ServerID = m_lsi.Server.ServerID
            m_plugIn.PlugInID = m_plugIn.PlugInID

            CType(m_plugIn, VIPlugin.PlugInBase_LPR).ConfidenceLevel = numConfidence.Value

            m_plugIn.SetCheckFrequency(tbSpeed.Value)

            Return m_plugIn
        End Get
        Set(ByVal value As VIPlugin.PlugInBase)
            Me.Text = "Modify LPR Configuration"
            btnAdd.Text = "OK"
            btnClose.Text = "Cancel"

            m_plugIn = value
            ' The assigned plugin must be a PlugInBase_LPR.
            Dim lprPlugIn As VIPlugin.PlugInBase_LPR = value

            m_iCameraID = m_plugIn.CameraID

            tbSpeed.Value = m_plugIn.GetCheckFrequency()

            numConfidence.Value = lprPlugIn.ConfidenceLevel

            ' With no camera yet, no live view is built and the stored zone is not drawn.
            If m_iCameraID > 0 Then
                InitializeDisplay()

                Dim mz As New MotionZone(m_iCameraID)
                Dim x As Integer
                Dim y As Integer
                Dim w As Integer
                Dim h As Integer

                ' The zone comes back as origin plus size, so only X1, Y1, Width and Height are
                ' filled in.
                lprPlugIn.GetZone(x, y, w, h)
                mz.X1 = x
                mz.Y1 = y
                mz.Width = w
                mz.Height = h

                mz.Triggered = 10
                mz.PercentValue = 100
                mz.ZoneType = MotionZoneType.ROI
                mz.Name = ""

                ' An empty zone (width or height zero) is not drawn.
                If w > 0 And h > 0 Then
                    If m_cli Is Nothing = False Then
                        m_cli.ClearMotionZones()
                        m_cli.AddMotionZone(mz)
                    End If
                End If
            End If
        End Set
    End Property

    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
    End Property

    Public ReadOnly Property CurrentLsi() As LocalServerItem
        Get
            Return m_lsi
        End Get
    End Property
    Private m_IsMouseDown As Boolean
    Private m_bUpdateSelect As Boolean
    ' Point of click and unclick
    Private m_X1, m_X2, m_Y1, m_Y2 As Integer
    Private m_aryLsi As ArrayList
#End Region
    ''' <summary>
    ''' Passing Nothing as the replacement removes the current layout from the streaming manager;
    ''' failures are ignored so closing always proceeds.
    ''' </summary>
    Private Sub AddServerPlugin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddServerPlugin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        Try

            ' If AryLsi was never set, the loop throws, and the Catch leaves the camera list
            ' empty.
            LoadCameraCombo()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadCameraCombo()
        Dim cameraSelect As Camera = Nothing
        cboCamera.Items.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server Is Nothing = False AndAlso lsi.Server.CheckMinVersion(5, 5, 21, 1) AndAlso lsi.Server.LPRCount > 0 Then

                For Each camera As Camera In lsi.Server.Cameras
                    cboCamera.Items.Add(camera)
                    If camera.CameraID = m_iCameraID Then
                        cameraSelect = camera
                    End If
                Next
            End If
        Next

        If cameraSelect Is Nothing = False Then
            ' Selecting the item raises SelectedIndexChanged, which rebuilds the live view for
            ' that camera.
            cboCamera.SelectedItem = cameraSelect
        End If
    End Sub

    Public Sub New(ByVal lsi As LocalServerItem)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lsi = lsi
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' A camera must be chosen before the dialog can close with OK.
        If cboCamera.SelectedIndex < 0 Then
            MessageBox.Show(My.Resources.Resources.ErrorInvalidParameters, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return

        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the enum member's field by name and returns its Description attribute text, or the
    ''' member name when it has none.
    ''' </summary>
    Private Function GetNameFromType(ByVal Type As VIPlugin.PluginType) As String
        Dim field As Reflection.FieldInfo = Type.GetType().GetField(Type.ToString())
        Dim attributes As DescriptionAttribute() = CType(field.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        If attributes Is Nothing = False And attributes.Length > 0 Then
            Return attributes(0).Description
        End If

        Return Type.ToString
    End Function

    ''' <summary>
    ''' Same lookup as the PluginType overload, for drive types.
    ''' </summary>
    Private Function GetNameFromType(ByVal Type As VIPlugin.PluginDriveType) As String
        Dim field As Reflection.FieldInfo = Type.GetType().GetField(Type.ToString())
        Dim attributes As DescriptionAttribute() = CType(field.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        If attributes Is Nothing = False And attributes.Length > 0 Then
            Return attributes(0).Description
        End If

        Return Type.ToString
    End Function
    Private Sub InitializeDisplay()
        ' Without the service version there is no live view and no zone can be drawn.
        If Board.ServiceVersion = False Then
            lblLive.Visible = False
            Return
        End If

        Dim vul As VIUniversalLayout = Nothing

        If m_lsi Is Nothing = True Or m_iCameraID = 0 Then Return


        lblLive.Controls.Clear()

        vul = New VIUniversalLayout(VITypes.LAYOUT_GRID.LAYOUT_1X1, False)
        Dim sli As New ServerLayoutItem(m_lsi)

        Dim cli As New CameraLayoutItem(m_iCameraID, 1, False, True, False, False)
        ' The camera item's own mouse events are routed to the same handlers as lblLive, so drags
        ' over the video are also caught.
        AddHandler cli.HandleSpecialMouseDown, AddressOf lblMotion_MouseDown
        AddHandler cli.HandleSpecialMouseUp, AddressOf lblMotion_MouseUp
        cli.ShowPrivacyZones = True
        cli.MotionZones = m_lstROI
        m_cli = cli

        sli.AddCameraLayout(cli)
        vul.AddServerLayout(sli)

        vul.AddContainerControl(Me.lblLive, "", DispLayout.BlankImageColor, Nothing)
        vul.SetWindowSize()
        ' Replaces the previously registered layout with the new one; on the first call the old
        ' one is Nothing.
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, vul)
        m_CurrentVIUniversalLayout = vul

    End Sub

    Public Sub lblMotion_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLive.MouseDown
        m_IsMouseDown = True

        m_X1 = e.X
        m_Y1 = e.Y
    End Sub

    ''' <summary>
    ''' Converts the drag into zone coordinates scaled from 0 to 100000 of the displayed size.
    ''' Example: a drag from (150,90) to (50,30) on a 200x120 display is swapped to X1=25000,
    ''' X2=75000, Y1=25000, Y2=75000, giving Width and Height 50000.
    ''' </summary>
    Public Sub lblMotion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLive.MouseUp
        m_IsMouseDown = False
        ' Only a left-button release sets a zone.
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Return
        End If
        If m_cli Is Nothing Then Return
        m_X2 = e.X
        m_Y2 = e.Y

        Dim mz As New MotionZone(m_iCameraID)

        If m_X1 < m_X2 Then
            mz.X1 = CInt((100000 * m_X1) / m_cli.Window.DisplayWidth)
            mz.X2 = CInt((100000 * m_X2) / m_cli.Window.DisplayWidth)
        Else
            mz.X1 = CInt((100000 * m_X2) / m_cli.Window.DisplayWidth)
            mz.X2 = CInt((100000 * m_X1) / m_cli.Window.DisplayWidth)
        End If

        If m_Y1 < m_Y2 Then
            mz.Y1 = CInt((100000 * m_Y1) / m_cli.Window.DisplayHeight)
            mz.Y2 = CInt((100000 * m_Y2) / m_cli.Window.DisplayHeight)
        Else
            mz.Y1 = CInt((100000 * m_Y2) / m_cli.Window.DisplayHeight)
            mz.Y2 = CInt((100000 * m_Y1) / m_cli.Window.DisplayHeight)
        End If
        mz.Width = Math.Abs(mz.X1 - mz.X2)
        mz.Height = Math.Abs(mz.Y1 - mz.Y2)

        mz.Triggered = 10
        mz.PercentValue = 100
        mz.ZoneType = MotionZoneType.ROI
        mz.Name = ""

        ' Only one zone is kept: the new one replaces any earlier one.
        m_cli.ClearMotionZones()
        m_cli.AddMotionZone(mz)

        ' Reading Plugin also refreshes the plugin's other settings from the controls before the
        ' zone is stored.
        Dim p As VIPlugin.PlugInBase = Me.Plugin

        If p Is Nothing = False Then
            CType(p, VIPlugin.PlugInBase_LPR).SetZone(mz.X1, mz.Y1, mz.Width, mz.Height)
        End If
    End Sub

    ''' <summary>
    ''' Redraws the zones held in m_lstROI on the current camera item.
    ''' </summary>
    Private Sub UpdateCameraLayout()
        If m_cli Is Nothing = True Then Return
        m_cli.ClearMotionZones()
        For Each mz As MotionZone In m_lstROI
            m_cli.AddMotionZone(mz)
        Next
    End Sub

    Private Sub cboCamera_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCamera.SelectedIndexChanged
        If cboCamera.SelectedIndex < 0 Then Return
        Dim cam As Camera = cboCamera.SelectedItem
        m_iCameraID = cam.CameraID
        ' Picks the first server whose camera list contains the chosen ID, so Plugin's ServerID
        ' follows the selected camera.
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing AndAlso Not lsi.Server.Cameras.GetCameraID(m_iCameraID) Is Nothing Then
                m_lsi = lsi
                Exit For
            End If
        Next
        InitializeDisplay()

    End Sub
End Class
