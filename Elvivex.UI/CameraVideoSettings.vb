' A settings tab that lets the user adjust a camera's hue, contrast, sharpness, brightness,
' saturation and red, green and blue levels with sliders, pick an image transform, and watch a
' one-camera live view. LoadCamera takes a snapshot of the camera's values, fills the sliders,
' enables only the settings the camera type can set, builds the transform list, then starts the
' live view through InitializeDisplay. Each slider move sends its value to the camera at once,
' writes it into the camera object and marks the tab changed. RestoreCameraSettings can resend the
' snapshot. The live view layout is registered with the local data stream manager and is removed
' again by Destroy or when the control is disposed.
Imports System.Windows.Forms
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes

Public Class CameraVideoSettings
    Implements TabSetupInterface
    ''' <summary>
    ''' Supplied by the host through SetApplyButton and may still be Nothing, so every use checks it
    ''' first.
    ''' </summary>
    Private m_btnApply As Button
    ''' <summary>
    ''' The camera being edited. The scroll handlers write their values straight into its
    ''' VideoSettings, so the host sees slider changes without a separate copy step.
    ''' </summary>
    Private m_cCamera As Elvivex.LIB.Camera
    Private m_lsi As LocalServerItem
    ''' <summary>
    ''' False while LoadCamera fills and selects the transform list, so the SelectedIndexChanged
    ''' that selection raises does not save the camera halfway through loading.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    ''' <summary>
    ''' The layout currently registered with the local data stream manager. It is kept so the next
    ''' InitializeDisplay can swap it out, and Destroy or Disposed can remove it.
    ''' </summary>
    Private m_CurrentVIUniversalLayout As VIUniversalLayout = Nothing
    ''' <summary>
    ''' Set only by SetApply and reported by IsTabChanged. No code in this class sets it back to
    ''' False, including LoadCamera.
    ''' </summary>
    Private m_bChanged As Boolean = False
    ''' <summary>
    ''' Nothing until LoadCamera runs, so RestoreCameraSettings depends on a camera having been
    ''' loaded.
    ''' </summary>
    Private m_vsLoaded As CameraSetting.Video = Nothing

    ''' <summary>
    ''' A transform list entry. The combo shows ToString, so the user sees DisplayName while the
    ''' code reads ImageType.
    ''' </summary>
    Private Class myComboItem
        Public DisplayName As String
        Public ImageType As VITypes.eImageTransformMethod
        Public Overrides Function ToString() As String
            Return DisplayName
        End Function
    End Class

    Public Function GetName() As String Implements TabSetupInterface.GetName
        ' The tab caption comes from resources, so it follows the UI language.
        Return My.Resources.VideoSettings
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements TabSetupInterface.GetSetupForm
        ' The control itself is the form the host shows for this tab.
        Return Me
    End Function

    Public Sub LoadCamera(ByRef cCamera As [LIB].Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
        m_cCamera = cCamera
        m_lsi = lsi
        ' Cleared before anything is filled in, so the transform list events raised below are
        ' ignored until the very end.
        m_bLoaded = False
        Try
            ' The values as loaded, which RestoreCameraSettings sends back after the sliders have
            ' changed the camera's.
            m_vsLoaded = New CameraSetting.Video With {.Hue = m_cCamera.VideoSettings.Hue, .Contrast = m_cCamera.VideoSettings.Contrast,
                .Sharpness = m_cCamera.VideoSettings.Sharpness, .Brightness = m_cCamera.VideoSettings.Brightness, .Saturation = m_cCamera.VideoSettings.Saturation,
                .Red = m_cCamera.VideoSettings.Red, .Green = m_cCamera.VideoSettings.Green, .Blue = m_cCamera.VideoSettings.Blue}
            ' Each setting follows the same pattern: the slider, text box and label are enabled
            ' only if the camera type reports it can set that value, and are disabled otherwise.
            ' RestoreCameraSettings relies on that disabled state to skip settings the camera
            ' cannot take.
            If m_cCamera.IPCType.IsSetHue Then
                ' Assigning an out-of-range Value to a scroll bar throws, so the camera value is
                ' clamped first. For example, with Minimum 0 and Maximum 100 a reported 120 shows
                ' as 100, while the snapshot keeps 120.
                scrollHue.Value = ClampToRange(m_cCamera.VideoSettings.Hue, scrollHue.Minimum, scrollHue.Maximum)
                txtHue.Text = scrollHue.Value.ToString
                scrollHue.Enabled = True
                txtHue.Enabled = True
                lblHue.Enabled = True
            Else
                scrollHue.Enabled = False
                txtHue.Enabled = False
                lblHue.Enabled = False
            End If
            If m_cCamera.IPCType.IsSetContrast Then
                scrollContrast.Value = ClampToRange(m_cCamera.VideoSettings.Contrast, scrollContrast.Minimum, scrollContrast.Maximum)
                scrollContrast.Enabled = True
                txtContrast.Text = scrollContrast.Value.ToString
                txtContrast.Enabled = True
                lblContrast.Enabled = True
            Else
                scrollContrast.Enabled = False
                txtContrast.Enabled = False
                lblContrast.Enabled = False
            End If
            If m_cCamera.IPCType.IsSetSharpness Then
                scrollSharpness.Value = ClampToRange(m_cCamera.VideoSettings.Sharpness, scrollSharpness.Minimum, scrollSharpness.Maximum)
                scrollSharpness.Enabled = True
                txtSharpness.Text = scrollSharpness.Value.ToString
                txtSharpness.Enabled = True
                lblSharpness.Enabled = True
            Else
                scrollSharpness.Enabled = False
                txtSharpness.Enabled = False
                lblSharpness.Enabled = False
            End If
            If m_cCamera.IPCType.IsSetBrightness Then
                scrollBrightness.Value = ClampToRange(m_cCamera.VideoSettings.Brightness, scrollBrightness.Minimum, scrollBrightness.Maximum)
                scrollBrightness.Enabled = True
                txtBrightness.Text = scrollBrightness.Value.ToString
                txtBrightness.Enabled = True
                lblBrightness.Enabled = True
            Else
                scrollBrightness.Enabled = False
                txtBrightness.Enabled = False
                lblBrightness.Enabled = False
            End If
            If m_cCamera.IPCType.IsSetSaturation Then
                scrollSaturation.Value = ClampToRange(m_cCamera.VideoSettings.Saturation, scrollSaturation.Minimum, scrollSaturation.Maximum)
                scrollSaturation.Enabled = True
                txtSaturation.Text = scrollSaturation.Value.ToString
                txtSaturation.Enabled = True
                lblSaturation.Enabled = True
            Else
                scrollSaturation.Enabled = False
                txtSaturation.Enabled = False
                lblSaturation.Enabled = False
            End If
            If m_cCamera.IPCType.IsSetRGBRed Then
                scrollRed.Value = ClampToRange(m_cCamera.VideoSettings.Red, scrollRed.Minimum, scrollRed.Maximum)
                scrollRed.Enabled = True
                txtRed.Text = scrollRed.Value.ToString
                txtRed.Enabled = True
                lblRed.Enabled = True
            Else
                scrollRed.Enabled = False
                txtRed.Enabled = False
                lblRed.Enabled = False
            End If
            If m_cCamera.IPCType.IsSetRGBGreen Then
                scrollGreen.Value = ClampToRange(m_cCamera.VideoSettings.Green, scrollGreen.Minimum, scrollGreen.Maximum)
                scrollGreen.Enabled = True
                txtGreen.Text = scrollGreen.Value.ToString
                txtGreen.Enabled = True
                lblGreen.Enabled = True
            Else
                scrollGreen.Enabled = False
                txtGreen.Enabled = False
                lblGreen.Enabled = False
            End If
            If m_cCamera.IPCType.IsSetRGBBlue Then
                scrollBlue.Value = ClampToRange(m_cCamera.VideoSettings.Blue, scrollBlue.Minimum, scrollBlue.Maximum)
                scrollBlue.Enabled = True
                txtBlue.Text = scrollBlue.Value.ToString
                txtBlue.Enabled = True
                lblBlue.Enabled = True
            Else
                scrollBlue.Enabled = False
                txtBlue.Enabled = False
                lblBlue.Enabled = False
            End If
        Catch ex As Exception

        End Try
        ' The first two entries are always offered. Flip, mirror and the three rotations are added
        ' only when the camera or its type reports support, so the list length varies per camera.
        cboRotate.Items.Clear()
        Dim ci As myComboItem

        ci = New myComboItem
        ci.DisplayName = My.Resources.Camera_VideoSettings_UseCameraSetting
        ci.ImageType = VITypes.eImageTransformMethod.TRANS_USECAMERA
        cboRotate.Items.Add(ci)

        ci = New myComboItem
        ci.DisplayName = My.Resources.Camera_VideoSettings_NoRotate
        ci.ImageType = VITypes.eImageTransformMethod.TRANS_NONE
        cboRotate.Items.Add(ci)
        If m_cCamera.isSupportFlip Then
            ci = New myComboItem
            ci.DisplayName = My.Resources.Camera_VideoSettings_Flip
            ci.ImageType = VITypes.eImageTransformMethod.TRANS_FLIP
            cboRotate.Items.Add(ci)
        End If
        If m_cCamera.IPCType.IsTransformImageMirror Then
            ci = New myComboItem
            ci.DisplayName = My.Resources.Camera_VideoSettings_Mirror
            ci.ImageType = [LIB].VITypes.eImageTransformMethod.TRANS_MIRROR
            cboRotate.Items.Add(ci)
        End If
        If m_cCamera.IPCType.IsTransformImageRotate90 Then
            ci = New myComboItem
            ci.DisplayName = My.Resources.Camera_VideoSettings_Rotate90
            ci.ImageType = VITypes.eImageTransformMethod.TRANS_ROT90
            cboRotate.Items.Add(ci)
        End If
        If m_cCamera.IPCType.IsTransformImageRotate180 Then
            ci = New myComboItem
            ci.DisplayName = My.Resources.Camera_VideoSettings_Rotate180
            ci.ImageType = VITypes.eImageTransformMethod.TRANS_ROT180
            cboRotate.Items.Add(ci)
        End If
        If m_cCamera.IPCType.IsTransformImageRotate270 Then
            ci = New myComboItem
            ci.DisplayName = My.Resources.Camera_VideoSettings_Rotate270
            ci.ImageType = VITypes.eImageTransformMethod.TRANS_ROT270
            cboRotate.Items.Add(ci)
        End If
        Dim myci As myComboItem
        ' Setting SelectedItem raises SelectedIndexChanged, which does nothing here because
        ' m_bLoaded is still False.
        For Each myci In cboRotate.Items
            If myci.ImageType = m_cCamera.ImageTransform Then
                cboRotate.SelectedItem = myci
                Exit For
            End If
        Next
        ' If the camera's current transform is not among the offered entries, the first entry, the
        ' camera's own setting, is selected instead.
        If cboRotate.SelectedIndex < 0 Then cboRotate.SelectedIndex = 0
        ' Freshly loaded values give nothing to apply yet. A later slider move re-enables the
        ' button through SetApply.
        If Not m_btnApply Is Nothing Then m_btnApply.Enabled = False

        ' This runs again after the form's Load handler, and each call replaces the previous live
        ' layout rather than adding a second one. m_bLoaded is set only after it.
        InitializeDisplay()
        m_bLoaded = True
    End Sub

    ''' <summary>
    ''' Copies the selected transform into the camera and sends the whole camera to the system. No
    ''' Return statement is reached, so callers receive False.
    ''' </summary>
    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo
        Dim ci As myComboItem = cboRotate.SelectedItem
        m_cCamera.ImageTransform = ci.ImageType
        CommandChannelCommands.SaveCameraToSystem(m_cCamera, m_lsi)
    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements TabSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    ''' <summary>
    ''' Passing Nothing as the new layout only removes the old one. The stream manager check lets
    ''' disposal proceed when no local manager exists.
    ''' </summary>
    Private Sub CameraVideoSettings_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not m_CurrentVIUniversalLayout Is Nothing And Not DataStreamingManager.LocalDataStreamManager Is Nothing Then
            'remove previous layout
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
            m_CurrentVIUniversalLayout = Nothing
        End If
    End Sub

    Private Sub CameraVideoSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Does nothing if no camera has been loaded yet, since InitializeDisplay exits on a
        ' missing camera. LoadCamera calls it again once one is set.
        InitializeDisplay()
    End Sub

    ''' <summary>
    ''' The order is: show the value, send it to the camera so the live view reflects it
    ''' immediately, store it in the camera object for saving, then mark the tab changed. The other
    ''' slider handlers follow the same sequence.
    ''' </summary>
    Private Sub scrollBrightness_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollBrightness.Scroll
        txtBrightness.Text = scrollBrightness.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Brightness, scrollBrightness.Value, m_lsi)
        m_cCamera.VideoSettings.Brightness = scrollBrightness.Value
        SetApply()
    End Sub

    Private Sub scrollContrast_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollContrast.Scroll
        txtContrast.Text = scrollContrast.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Contrast, scrollContrast.Value, m_lsi)
        m_cCamera.VideoSettings.Contrast = scrollContrast.Value
        SetApply()
    End Sub

    Private Sub scrollSharpness_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollSharpness.Scroll
        txtSharpness.Text = scrollSharpness.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Sharpness, scrollSharpness.Value, m_lsi)
        m_cCamera.VideoSettings.Sharpness = scrollSharpness.Value
        SetApply()
    End Sub

    Private Sub scrollHue_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollHue.Scroll
        txtHue.Text = scrollHue.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Hue, scrollHue.Value, m_lsi)
        m_cCamera.VideoSettings.Hue = scrollHue.Value
        SetApply()
    End Sub

    Private Sub scrollBlue_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollBlue.Scroll
        txtBlue.Text = scrollBlue.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_RGBBlue, scrollBlue.Value, m_lsi)
        m_cCamera.VideoSettings.Blue = scrollBlue.Value
        SetApply()
    End Sub

    Private Sub scrollGreen_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollGreen.Scroll
        txtGreen.Text = scrollGreen.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_RGBGreen, scrollGreen.Value, m_lsi)
        m_cCamera.VideoSettings.Green = scrollGreen.Value
        SetApply()
    End Sub

    ''' <summary>
    ''' Same sequence as the other sliders, with the set type named as it stands in VITypes.
    ''' </summary>
    Private Sub scrollRed_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollRed.Scroll
        txtRed.Text = scrollRed.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_RBGRed, scrollRed.Value, m_lsi)
        m_cCamera.VideoSettings.Red = scrollRed.Value
        SetApply()
    End Sub

    Private Sub scrollSaturation_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollSaturation.Scroll
        txtSaturation.Text = scrollSaturation.Value.ToString
        CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Saturation, scrollSaturation.Value, m_lsi)
        m_cCamera.VideoSettings.Saturation = scrollSaturation.Value
        SetApply()
    End Sub

    ''' <summary>
    ''' Called from every slider handler. It enables Apply when a button was supplied and records
    ''' the change for IsTabChanged.
    ''' </summary>
    Private Sub SetApply()
        If Not m_btnApply Is Nothing Then m_btnApply.Enabled = True
        m_bChanged = True
    End Sub

    ''' <summary>
    ''' Pins iValue into iMin..iMax. For example, in 0..255 the value -5 gives 0, 300 gives 255, and
    ''' 128 is unchanged. It assumes iMin is not above iMax.
    ''' </summary>
    Private Function ClampToRange(ByVal iValue As Integer, ByVal iMin As Integer, ByVal iMax As Integer) As Integer
        Return Math.Max(iMin, Math.Min(iMax, iValue))
    End Function

    ''' <summary>
    ''' Once loading is finished, picking a transform saves the camera right away instead of waiting
    ''' for Apply.
    ''' </summary>
    Private Sub cboRotate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRotate.SelectedIndexChanged
        If m_bLoaded Then
            SaveCameraInfo()
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-cell live view of this camera inside lblLive. It gives up early when no camera
    ''' is loaded, when Board.ServiceVersion is False (where it also hides lblLive), when there is
    ''' no server item, or when CameraID is 0.
    ''' </summary>
    Private Sub InitializeDisplay()
        If m_cCamera Is Nothing Then Exit Sub
        If Not [LIB].Board.ServiceVersion Then
            lblLive.Visible = False
            Exit Sub
        End If
        Dim serverLayoutItem As ServerLayoutItem
        Dim cameraLayoutItem As CameraLayoutItem
        Dim Layout As VIUniversalLayout = Nothing
        If m_lsi Is Nothing Or m_cCamera.CameraID = 0 Then Exit Sub
        ' Clears anything left in lblLive from an earlier call before the new layout adds its own
        ' controls.
        lblLive.Controls.Clear()

        ' Grid_1 gives a single-cell grid, which holds only the one camera added below.
        Layout = New VIUniversalLayout([LIB].VITypes.LAYOUT_GRID.Grid_1, False)

        serverLayoutItem = New ServerLayoutItem(m_lsi)
        ' The camera's ID and its type's PTZ capability come from the loaded camera. The other
        ' arguments are fixed.
        cameraLayoutItem = New CameraLayoutItem(m_cCamera.CameraID, 1, False, True, m_cCamera.IPCType.IsPTZ, False)
        serverLayoutItem.AddCameraLayout(cameraLayoutItem)
        Layout.AddServerLayout(serverLayoutItem)
        ' lblLive is the container the video is drawn into, using the blank image colour.
        Layout.AddContainerControl(lblLive, "", [LIB].DispLayout.BlankImageColor, Nothing)
        Layout.SetWindowSize()

        'remove previous layout
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Layout)
        ' Stored so that the next call, Destroy or Disposed can remove exactly this layout. On the
        ' first call the old layout passed above is Nothing.
        m_CurrentVIUniversalLayout = Layout
    End Sub

    ''' <summary>
    ''' Resends the value loaded with the camera for each supported setting whose slider differs
    ''' from it. Disabled sliders are skipped, so settings the camera type cannot take are never
    ''' sent.
    ''' </summary>
    Public Sub RestoreCameraSettings()
        ' It compares against the slider position rather than the camera object. A value clamped
        ' on load makes the slider differ even if the user never touched it: a loaded 120 shown as
        ' 100 is resent as 120. This method does not move the sliders or update
        ' m_cCamera.VideoSettings.
        If scrollBrightness.Enabled AndAlso scrollBrightness.Value <> m_vsLoaded.Brightness Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Brightness, m_vsLoaded.Brightness, m_lsi)
        End If

        If scrollHue.Enabled AndAlso scrollHue.Value <> m_vsLoaded.Hue Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Hue, m_vsLoaded.Hue, m_lsi)
        End If

        If scrollSaturation.Enabled AndAlso scrollSaturation.Value <> m_vsLoaded.Saturation Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Saturation, m_vsLoaded.Saturation, m_lsi)
        End If

        If scrollContrast.Enabled AndAlso scrollContrast.Value <> m_vsLoaded.Contrast Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Contrast, m_vsLoaded.Contrast, m_lsi)
        End If

        If scrollSharpness.Enabled AndAlso scrollSharpness.Value <> m_vsLoaded.Sharpness Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_Sharpness, m_vsLoaded.Sharpness, m_lsi)
        End If

        If scrollRed.Enabled AndAlso scrollRed.Value <> m_vsLoaded.Red Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_RBGRed, m_vsLoaded.Red, m_lsi)
        End If

        If scrollGreen.Enabled AndAlso scrollGreen.Value <> m_vsLoaded.Green Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_RGBGreen, m_vsLoaded.Green, m_lsi)
        End If

        If scrollBlue.Enabled AndAlso scrollBlue.Value <> m_vsLoaded.Blue Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, [LIB].VITypes.VideoSetType.VideoSet_RGBBlue, m_vsLoaded.Blue, m_lsi)
        End If

    End Sub

    ''' <summary>
    ''' Writes the selected transform into the camera held since LoadCamera, not into the cCamera
    ''' argument. Slider values are already in that camera from the scroll handlers.
    ''' </summary>
    Public Sub GetCameraChanges(ByRef cCamera As [LIB].Camera) Implements TabSetupInterface.GetCameraChanges
        Dim ci As myComboItem = cboRotate.SelectedItem
        m_cCamera.ImageTransform = ci.ImageType
    End Sub

    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged
        ' True after any slider has moved since this control was created.
        IsTabChanged = m_bChanged
    End Function

    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
        ' Requires LoadCamera to have run, since it reads the loaded camera.
        GetCameraID = m_cCamera.CameraID
    End Function

    ''' <summary>
    ''' Removes the live layout without checking that the stream manager exists. Clearing the field
    ''' afterwards means a later Disposed finds nothing left to remove.
    ''' </summary>
    Public Sub Destroy()
        If Not m_CurrentVIUniversalLayout Is Nothing Then
            'remove previous layout
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
            m_CurrentVIUniversalLayout = Nothing
        End If
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Connects F1 and other help requests on this control to ProcessHelp.
        AddHandler Me.HelpRequested, AddressOf ProcessHelp

    End Sub
#Region "Help_Support"
    ''' <summary>
    ''' The keyword looked up in the help file's index for this tab.
    ''' </summary>
    Const TAB_HELP As String = "Video Settings Tab"
    ''' <summary>
    ''' Opens the help file named in resources at the keyword index entry for this tab, owned by
    ''' this control.
    ''' </summary>
    Sub ProcessHelp(ByVal sender As System.Object, ByVal helpArgs As System.Windows.Forms.HelpEventArgs)
        Dim HelpNavigatorOptions As HelpNavigator
        HelpNavigatorOptions = HelpNavigator.KeywordIndex
        Help.ShowHelp(CType(Me, Control), My.Resources.HelpFileName, HelpNavigatorOptions, TAB_HELP)
    End Sub

#End Region
End Class
