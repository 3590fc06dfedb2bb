' A camera setup tab that shows and edits four optional video settings (gain style, auto gain,
' light behavior, light grabber), a wide-angle lens calibration and an associated camera.
' LoadCamera fills the controls from the Camera and server item and sets m_bLoaded only at its
' end, so the combo handlers ignore the events raised while lists are refilled. Once loaded, each
' combo change is sent to the camera at once through CommandChannelCommands and enables the shared
' Apply button, and RestoreCameraSettings sends back stored values that the combos no longer
' match. GetCameraChanges copies the controls into the Camera, packing the calibration into
' MultiBroadCastIP in a dot or semicolon format that IsDefaultWarp and GetPanomorphConfig parse
' back. SetApplyButton and LoadCamera need to run before the user edits, since several handlers
' use m_btnApply and m_cCamera directly.
Imports Elvivex.[LIB]

Public Class CameraVideoSettingsAdvanced : Implements TabSetupInterface
    ''' <summary>
    ''' Shared, so one value applies to every instance of this tab; when False the association group
    ''' is not made visible and ProxyServer is neither read nor written.
    ''' </summary>
    Public Shared ShowAssociations As Boolean = True
    Private m_btnApply As Button
    Private m_cCamera As Camera
    Private m_lsi As LocalServerItem
    ''' <summary>
    ''' Kept False while LoadCamera fills the controls, so the setting combos and association list
    ''' neither push values to the camera nor mark the tab changed during loading.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    Private m_CurrentVIUniversalLayout As VIUniversalLayout = Nothing
    ''' <summary>
    ''' Set by SetApply and the calibration and association handlers, cleared by GetCameraChanges,
    ''' and reported by IsTabChanged.
    ''' </summary>
    Private m_bChanged As Boolean = False
    ''' <summary>
    ''' Keyword that ProcessHelp looks up in the help file's keyword index.
    ''' </summary>
    Private Const TAB_HELP As String = "Optional Controls Tab"

    ''' <summary>
    ''' A setting is written only when the camera type allows setting it and its combo has a
    ''' selection, and m_cCamera is pointed at cCamera so later calls work on the same object.
    ''' </summary>
    Public Sub GetCameraChanges(ByRef cCamera As Camera) Implements TabSetupInterface.GetCameraChanges
        Dim sCurItem As String
        m_cCamera = cCamera
        If cCamera.IPCType.isSetGainStyle AndAlso cboGainStyle.SelectedIndex > -1 Then
            ' With no selection, as when LoadCamera matched no entry to the stored value, the
            ' camera keeps its value.
            sCurItem = cboGainStyle.Items(cboGainStyle.SelectedIndex)
            ' Combo items are display strings, and getGainStyleEnum maps the selected text back to
            ' the stored value, the reverse of the match LoadCamera makes when selecting.
            cCamera.VideoSettings.GainStyle = CameraSetting.Video.getGainStyleEnum(sCurItem)
        End If
        If cCamera.IPCType.isSetAutoGain AndAlso cboAutoGain.SelectedIndex > -1 Then
            sCurItem = cboAutoGain.Items(cboAutoGain.SelectedIndex)
            cCamera.VideoSettings.AutoGain = CameraSetting.Video.getAutoGainEnum(sCurItem)
        End If
        If cCamera.IPCType.isSetLightBehavior AndAlso cboLightBehavior.SelectedIndex > -1 Then
            sCurItem = cboLightBehavior.Items(cboLightBehavior.SelectedIndex)
            cCamera.VideoSettings.LightBehavior = CameraSetting.Video.getLightBehaviorEnum(sCurItem)
        End If
        If cCamera.IPCType.isSetLightGrabber AndAlso cboLightGrabber.SelectedIndex > -1 Then
            sCurItem = cboLightGrabber.Items(cboLightGrabber.SelectedIndex)
            cCamera.VideoSettings.LightGrabber = CameraSetting.Video.getListGrabberEnum(sCurItem)
        End If

        If grpSentry.Visible And Not chkUseDefault.Checked Then
            ' Sentry calibration is stored as five dot-separated fields: X.Y.Radius.unwarp180.1.
            ' For example, X 640, Y 480, radius 400 with unwarp checked gives "640.480.400.1.1".
            ' IsDefaultWarp reads the fourth field back as unwarp and the fifth as the orientation.
            cCamera.MultiBroadCastIP = numX.Value.ToString & "." & numY.Value.ToString & "." & numRad.Value.ToString & "." & (IIf(chkUnwarp180.Checked, "1", "0")).ToString & ".1"
        ElseIf grpSentry.Visible Then
            ' The default keeps no calibration, which IsDefaultWarp reads back as the default.
            cCamera.MultiBroadCastIP = String.Empty
        End If
        ' if they are using a panomorph then go out and find the panorama setup values
        If grp360.Visible Then
            ' The format follows the visibility LoadCamera set: with the lens list and panomorph
            ' box both hidden, the dot format is written with the fourth field fixed at 0 and the
            ' orientation index last, e.g. X 640, Y 480, radius 400, orientation index 2 gives
            ' "640.480.400.0.2".
            If Not cboRPL.Visible And Not chkPanamorph.Visible Then
                cCamera.MultiBroadCastIP = numX.Value.ToString & "." & numY.Value.ToString & "." & numRad.Value.ToString & ".0." & cboOrientation.SelectedIndex.ToString
            Else
                ' Otherwise the semicolon format "panomorph;lens index;orientation index" is
                ' written, e.g. box checked, lens index 3, orientation index 1 gives "1;3;1".
                cCamera.MultiBroadCastIP = (IIf(chkPanamorph.Checked, "1;", "0;")).ToString + cboRPL.SelectedIndex.ToString + ";" + cboOrientation.SelectedIndex.ToString
            End If
        End If
        If ShowAssociations Then
            ' The associated camera's ID is kept in ProxyServer as text, and the "no camera" entry
            ' writes "0", which LoadCamera reads back as no association.
            cCamera.ProxyServer = CType(cboAssociatedCameras.SelectedItem, CameraAssociatedItem).CameraID.ToString
        End If
        ' The edits now live in cCamera, so the tab reports unchanged until the next edit.
        m_bChanged = False
    End Sub

    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
        ' Reads m_cCamera, so it depends on LoadCamera or GetCameraChanges having run first.
        Return m_cCamera.CameraID
    End Function

    Public Function GetName() As String Implements TabSetupInterface.GetName
        Return My.Resources.AdvancedVideoSettings
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements TabSetupInterface.GetSetupForm
        ' The tab is itself the form the setup window hosts.
        Return Me
    End Function

    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    ''' <summary>
    ''' For each of the four settings, the combo is refilled only if the camera type supports the
    ''' setting, enabled only if it can also be set, and selected on the entry whose enum equals the
    ''' camera's value; the calibration controls and associated camera follow.
    ''' </summary>
    Public Sub LoadCamera(ByRef cCamera As Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
        m_cCamera = cCamera
        m_lsi = lsi
        ' Off again while the lists are refilled, when the tab is loaded a second time.
        m_bLoaded = False
        Dim alList As Collections.ArrayList = CameraSetting.Video.getGainStyleList(cCamera)

        If cCamera.IPCType.isGainStyle Then
            cboGainStyle.Enabled = cCamera.IPCType.isSetGainStyle
            ' Clearing also resets SelectedIndex to -1, which is where it stays when no entry
            ' matches the stored value.
            cboGainStyle.Items.Clear()
            For Each sItem As String In alList
                cboGainStyle.Items.Add(sItem)
                If CameraSetting.Video.getGainStyleEnum(sItem) = cCamera.VideoSettings.GainStyle Then
                    ' This raises SelectedIndexChanged, but with m_bLoaded False the handler
                    ' returns before sending anything.
                    cboGainStyle.SelectedItem = sItem
                End If
            Next
        Else
            ' An unsupported setting's combo is only disabled and keeps its previous items, and
            ' RestoreCameraSettings skips disabled combos.
            cboGainStyle.Enabled = False
        End If

        alList = CameraSetting.Video.getAutoGainList(cCamera)
        If cCamera.IPCType.isAutoGain Then
            cboAutoGain.Enabled = cCamera.IPCType.isSetAutoGain
            cboAutoGain.Items.Clear()
            For Each sItem As String In alList
                cboAutoGain.Items.Add(sItem)
                If CameraSetting.Video.getAutoGainEnum(sItem) = cCamera.VideoSettings.AutoGain Then
                    cboAutoGain.SelectedItem = sItem
                End If
            Next
        Else
            cboAutoGain.Enabled = False
        End If

        alList = CameraSetting.Video.getLightBehaviorList(cCamera)
        If cCamera.IPCType.isLightBehavior Then
            cboLightBehavior.Enabled = cCamera.IPCType.isSetLightBehavior
            cboLightBehavior.Items.Clear()
            For Each sItem As String In alList
                cboLightBehavior.Items.Add(sItem)
                If CameraSetting.Video.getLightBehaviorEnum(sItem) = cCamera.VideoSettings.LightBehavior Then
                    cboLightBehavior.SelectedItem = sItem
                End If
            Next
        Else
            cboLightBehavior.Enabled = False
        End If

        alList = CameraSetting.Video.getLightGrabberList(cCamera)
        If cCamera.IPCType.isLightGrabber Then
            cboLightGrabber.Enabled = cCamera.IPCType.isSetLightGrabber
            cboLightGrabber.Items.Clear()
            For Each sItem As String In alList
                cboLightGrabber.Items.Add(sItem)
                If CameraSetting.Video.getListGrabberEnum(sItem) = cCamera.VideoSettings.LightGrabber Then
                    cboLightGrabber.SelectedItem = sItem
                End If
            Next
        Else
            cboLightGrabber.Enabled = False
        End If

        ' Multi panorama cameras use the dot format: the listed type keys get the 360 group with
        ' only the orientation shown, and every other Multi type gets the grpSentry group with X,
        ' Y and radius.
        If cCamera.CurPanoramaCameraType = IPCType.PanoramaCameraType.Multi Then
            Select Case cCamera.TypeKey
                Case "axism3007", "dynacolorw8", "geovisiongvfe420", "geovisiongvfe421", "geovisiongvfe520", "geovisiongvfe521", "geovisiongvfe2301", "geovisiongvfe4301", "geovisiongvfer521"
                    grpSentry.Visible = False
                    chkUseDefault.Checked = True
                    grp360.Visible = True
                    chkPanamorph.Visible = False
                    cboRPL.Visible = False
                    LabelImmerVision.Visible = False
                    LabelCamPosition.Visible = True
                    cboOrientation.Visible = True
                Case Else
                    grpSentry.Visible = True
                    grp360.Visible = False
            End Select
            ' IsDefaultWarp returns the flag and, when it returns False, also fills numX, numY and
            ' numRad, plus unwarp and, with five fields, the orientation, from the stored string.
            chkUseDefault.Checked = IsDefaultWarp(cCamera)
        Else
            grpSentry.Visible = False
            grp360.Visible = True
            ' Every non-Multi camera shows the 360 group and parses the semicolon format.
            GetPanomorphConfig(cCamera)
        End If
        If ShowAssociations Then
            If cboAssociatedCameras.Items.Count < 1 Then
                ' The list is built from m_lsi only while empty, so later loads of the same tab
                ' reuse it.
                LoadAssociatedCameras()
            End If
            ' Val gives 0 for empty or non-numeric text, so anything below 1 selects the "no
            ' camera" entry. So does an ID that is not in the list, as of a deleted camera.
            If Val(cCamera.ProxyServer) < 1 Then
                cboAssociatedCameras.SelectedIndex = 0
            Else
                cboAssociatedCameras.SelectedIndex = 0
                For Each cai As CameraAssociatedItem In cboAssociatedCameras.Items
                    ' Val returns a Double, so "12" matches ID 12 while "12.5" matches nothing and
                    ' leaves "no camera" selected.
                    If cai.CameraID = Val(cCamera.ProxyServer) Then
                        cboAssociatedCameras.SelectedItem = cai
                        Exit For
                    End If
                Next
            End If
        End If
        ' From here on, combo and association changes count as user edits.
        m_bLoaded = True
        ' The lens list is shown only for PTZ panorama cameras, and its visibility picks the
        ' MultiBroadCastIP format GetCameraChanges writes for the 360 group.
        If m_cCamera.CurPanoramaCameraType = IPCType.PanoramaCameraType.PTZ Then
            cboRPL.Visible = True
            LabelImmerVision.Visible = True
        Else
            cboRPL.Visible = False
            LabelImmerVision.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the controls into the camera from the last LoadCamera, which also clears m_bChanged.
    ''' </summary>
    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo
        ' The setup window sends the camera once its tabs have saved into it.
        GetCameraChanges(m_cCamera)
    End Function

    ''' <summary>
    ''' The MultiBroadCastIP is X,Y,Radius.unwarp180.Camposition
    ''' If The uwarp180 setting is 0 then uncheck chkUnwarp180 Checkbox otherwise check it
    ''' You can also change the orientation of the camera by changing the last parameter
    ''' </summary>
    ''' <param name="cCam"></param>
    ''' <param name="CamPosition">Defaults to the bottom as this is the orientation it is montored in.</param>
    ''' <remarks></remarks>
    Public Function IsDefaultWarp(ByVal cCam As Camera, Optional ByVal CamPosition As Integer = 1) As Boolean
        ' figure out if they are usign the calibration parameters
        If cCam.MultiBroadCastIP Is Nothing Then Return True
        ' Values under three characters, such as the one written for the default, cannot hold
        ' three dot-separated fields and count as default.
        If Len(cCam.MultiBroadCastIP) < 3 Then Return True
        ' A semicolon-format value such as "1;3;1" splits into a single field here, so it also
        ' counts as default.
        Dim strarray() As String = cCam.MultiBroadCastIP.Split(".")
        If strarray.Length < 3 Then Return True
        ' Val reads leading digits and gives 0 for text, so "abc.480.400" sets X to 0, and a
        ' number outside the control's Minimum to Maximum range makes NumericUpDown.Value throw.
        numX.Value = CInt(Val(strarray(0)))
        numY.Value = CInt(Val(strarray(1)))
        numRad.Value = CInt(Val(strarray(2)))
        ' Three fields leave unwarp and orientation as they were, four set only unwarp, five also
        ' set orientation, and more than five set only X, Y and radius.
        Select Case strarray.Length
            Case 4
                If Val(strarray(3)) > 0 Then
                    chkUnwarp180.Checked = True
                Else
                    chkUnwarp180.Checked = False
                End If
            Case 5
                chkUnwarp180.Checked = Val(strarray(3)) > 0
                ' The fifth field is used as an item index, so a number past the orientation list
                ' throws.
                cboOrientation.SelectedIndex = CInt(Val(strarray(4)))
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Structure of the MultiBroadcastip is 
    ''' 360L;rplID;360Cposition
    ''' </summary>
    ''' <param name="cCam"></param>
    ''' <remarks></remarks>
    Public Sub GetPanomorphConfig(ByVal cCam As Camera)
        ' figure out if they are usign the calibration parameters

        cboOrientation.SelectedIndex = 0
        ' Resetting first means a null camera, null value or fewer than three fields leaves both
        ' combos on their first entry while chkPanamorph keeps its state.
        cboRPL.SelectedIndex = 0
        If cCam Is Nothing Then Exit Sub
        If cCam.MultiBroadCastIP Is Nothing Then Exit Sub
        ' A dot-format value such as "640.480.400.1.1" has no semicolons, gives one field and is
        ' ignored.
        Dim strarray() As String = cCam.MultiBroadCastIP.Split(";")
        If strarray.Length < 3 Then Exit Sub
        ' Only a first field equal to 1 checks the box; "0", "2" or text clear it.
        If CInt(Val(strarray(0))) = 1 Then
            chkPanamorph.Checked = True
        Else
            chkPanamorph.Checked = False
        End If
        ' Both fields are used as item indexes, so a number past either list throws.
        cboRPL.SelectedIndex = CInt(Val(strarray(1)))
        cboOrientation.SelectedIndex = CInt(Val(strarray(2)))
    End Sub

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements TabSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    ''' <summary>
    ''' Only records a change when an Apply button was supplied, so before SetApplyButton runs,
    ''' edits do not set m_bChanged.
    ''' </summary>
    Private Sub SetApply()
        If Not m_btnApply Is Nothing Then
            m_btnApply.Enabled = True
            m_bChanged = True
        End If
    End Sub

    ''' <summary>
    ''' One handler for all four setting combos, dispatched on the control's Name. The chosen value
    ''' goes to the camera at once as a single setting through m_lsi, and Apply is enabled even when
    ''' the type cannot set that value and nothing was sent.
    ''' </summary>
    Private Sub cboAutoGain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGainStyle.SelectedIndexChanged, cboAutoGain.SelectedIndexChanged, cboLightBehavior.SelectedIndexChanged, cboLightGrabber.SelectedIndexChanged
        If Not m_bLoaded Then Exit Sub

        Dim sCurItem As String = ""
        Dim iVal As Integer = 0
        ' These names must match the designer's control names, or the change is never sent.
        Select Case CType(sender, ComboBox).Name
            Case "cboGainStyle"
                If m_cCamera.IPCType.isSetGainStyle Then
                    sCurItem = cboGainStyle.Items(cboGainStyle.SelectedIndex)
                    iVal = CameraSetting.Video.getGainStyleEnum(sCurItem)
                    CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.Gain_Style, iVal, m_lsi)
                End If
            Case "cboAutoGain"
                If m_cCamera.IPCType.isSetAutoGain Then
                    sCurItem = cboAutoGain.Items(cboAutoGain.SelectedIndex)
                    iVal = CameraSetting.Video.getAutoGainEnum(sCurItem)
                    CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.AutoGain, iVal, m_lsi)
                End If
            Case "cboLightBehavior"
                If m_cCamera.IPCType.isSetLightBehavior Then
                    sCurItem = cboLightBehavior.Items(cboLightBehavior.SelectedIndex)
                    iVal = CameraSetting.Video.getLightBehaviorEnum(sCurItem)
                    CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.LightBehavior, iVal, m_lsi)
                End If
            Case "cboLightGrabber"
                If m_cCamera.IPCType.isSetLightGrabber Then
                    sCurItem = cboLightGrabber.Items(cboLightGrabber.SelectedIndex)
                    iVal = CameraSetting.Video.getListGrabberEnum(sCurItem)
                    CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.LightGrabber, iVal, m_lsi)
                End If
        End Select
        SetApply()
    End Sub

    Private Sub CameraVideoSettingsAdvanced_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only ever makes the group visible; it is not hidden here when ShowAssociations is False.
        If ShowAssociations Then
            grpAssociations.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Undoes live changes by sending the Camera object's stored value for each enabled, selected
    ''' combo that differs from it. After GetCameraChanges has copied the combos into the Camera,
    ''' nothing differs and nothing is sent.
    ''' </summary>
    Public Sub RestoreCameraSettings()
        If (cboGainStyle.Enabled AndAlso cboGainStyle.SelectedIndex > -1 AndAlso CameraSetting.Video.getGainStyleEnum(cboGainStyle.Items(cboGainStyle.SelectedIndex)) <> m_cCamera.VideoSettings.GainStyle) Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.Gain_Style, m_cCamera.VideoSettings.GainStyle, m_lsi)
        End If
        If (cboAutoGain.Enabled AndAlso cboAutoGain.SelectedIndex > -1 AndAlso CameraSetting.Video.getAutoGainEnum(cboAutoGain.Items(cboAutoGain.SelectedIndex)) <> m_cCamera.VideoSettings.AutoGain) Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.AutoGain, m_cCamera.VideoSettings.AutoGain, m_lsi)
        End If
        If (cboLightBehavior.Enabled AndAlso cboLightBehavior.SelectedIndex > -1 AndAlso CameraSetting.Video.getLightBehaviorEnum(cboLightBehavior.Items(cboLightBehavior.SelectedIndex)) <> m_cCamera.VideoSettings.LightBehavior) Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.LightBehavior, m_cCamera.VideoSettings.LightBehavior, m_lsi)
        End If
        If (cboLightGrabber.Enabled AndAlso cboLightGrabber.SelectedIndex > -1 AndAlso CameraSetting.Video.getListGrabberEnum(cboLightGrabber.Items(cboLightGrabber.SelectedIndex)) <> m_cCamera.VideoSettings.LightGrabber) Then
            CommandChannelCommands.SetSingleVideoSetting(m_cCamera, VITypes.VideoSetType.LightGrabber, m_cCamera.VideoSettings.LightGrabber, m_lsi)
        End If
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' F1 on the tab goes to ProcessHelp.
        AddHandler Me.HelpRequested, AddressOf ProcessHelp
        ' Add any initialization after the InitializeComponent() call.
        Dim bResult As Boolean = False
        ' The lens descriptions are a shared cache, fetched only while still Nothing, so later
        ' instances reuse them.
        If VIImmerVisionCtrl.ImmerVisionLensDescriptions Is Nothing Then
            bResult = VIImmerVisionCtrl.GetLensDescriptions()
        End If
        If Not VIImmerVisionCtrl.ImmerVisionLensDescriptions Is Nothing AndAlso VIImmerVisionCtrl.ImmerVisionLensDescriptions.Length > 0 Then
            Try
                cboRPL.Items.Clear()
                ' If no descriptions are available, cboRPL keeps whatever items it already had.
                cboRPL.Items.AddRange(VIImmerVisionCtrl.ImmerVisionLensDescriptions)
                ' Kept hidden until LoadCamera shows it for PTZ panorama cameras.
                cboRPL.Visible = False
                LabelImmerVision.Visible = False
            Catch ex As Exception

            End Try
        End If
    End Sub
    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As HelpEventArgs)
        Dim helpNav As Windows.Forms.HelpNavigator = HelpNavigator.KeywordIndex
        ' Opens the help file at the keyword index entry for TAB_HELP.
        Windows.Forms.Help.ShowHelp(Me, My.Resources.HelpFileName, helpNav, TAB_HELP)
    End Sub
    ''' <summary>
    ''' The "no camera" entry with ID 0 always goes in first, at index 0, and the server's cameras
    ''' follow sorted by name. Sorting a separate list keeps that first entry in front.
    ''' </summary>
    Private Sub LoadAssociatedCameras()

        Dim cai As CameraAssociatedItem
        Dim sitems As New ArrayList
        Dim ccai As New ComparCai
        If ShowAssociations Then
            cboAssociatedCameras.Items.Clear()
            cai = New CameraAssociatedItem
            cai.CameraName = My.Resources.NoCameras
            cai.CameraID = 0
            cboAssociatedCameras.Items.Add(cai)
            ' Without a server item or server, the list holds only the "no camera" entry.
            If Not m_lsi Is Nothing AndAlso Not m_lsi.Server Is Nothing Then
                For Each cam As Camera In m_lsi.Server.Cameras
                    cai = New CameraAssociatedItem
                    cai.CameraName = cam.CameraName
                    cai.CameraID = cam.CameraID
                    sitems.Add(cai)
                Next
            End If
            sitems.Sort(ccai)
            For Each icai As CameraAssociatedItem In sitems
                cboAssociatedCameras.Items.Add(icai)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Orders by CameraName with the culture-aware String.Compare; ArrayList.Sort is not stable, so
    ''' cameras with equal names have no fixed order.
    ''' </summary>
    Private Class ComparCai : Implements IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Return String.Compare(CType(x, CameraAssociatedItem).CameraName, CType(y, CameraAssociatedItem).CameraName)
        End Function
    End Class
    Private Class CameraAssociatedItem
        Public CameraName As String
        Public CameraID As Integer
        ''' <summary>
        ''' The combo shows an item through ToString, so this is the displayed text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return CameraName
        End Function
    End Class

    ''' <summary>
    ''' Opens a browser through late-bound COM automation at the camera's address, placed and sized
    ''' over this tab. Any failure, including a browser object that cannot be created, is caught and
    ''' nothing is shown.
    ''' </summary>
    Private Sub llCalibrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim browserApp As Object
        Try
            browserApp = CreateObject("InternetExplorer.Application")
            browserApp.Navigate("http:\\" & m_cCamera.IPAddress & "\videoviewer.html")
            browserApp.AddressBar = False
            browserApp.FullScreen = False
            browserApp.Top = Me.Top
            browserApp.Left = Me.Left
            browserApp.Width = Me.Width
            browserApp.Height = Me.Height
            browserApp.MenuBar = False
            browserApp.Toolbar = False
            browserApp.RegisterAsBrowser = True
            browserApp.Silent = False
            browserApp.StatusBar = True
            browserApp.Visible = True
        Catch ex As Exception

        End Try
        browserApp = Nothing
    End Sub

    ''' <summary>
    ''' Unlike the combo handler this does not check m_bLoaded, so values that IsDefaultWarp or
    ''' GetPanomorphConfig change during LoadCamera also enable Apply once SetApplyButton has run.
    ''' </summary>
    Private Sub numX_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numX.ValueChanged, numRad.ValueChanged, numY.ValueChanged, chkUnwarp180.CheckedChanged, chkUseDefault.CheckedChanged, chkPanamorph.CheckedChanged, cboRPL.SelectedIndexChanged, cboOrientation.SelectedIndexChanged
        SetApply()
    End Sub

    ''' <summary>
    ''' Reads this camera's frame size from the server status, then opens the calibration dialog
    ''' with the current X, Y, radius and image, and on OK copies the returned values back.
    ''' </summary>
    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        Dim cSentry360 As New Sentry360Parameters
        Dim hs As [LIB].HealthMonitorStatus
        Dim img() As Byte = Nothing
        Me.Cursor = Cursors.WaitCursor
        Try
            hs = CommandChannelCommands.GetServerStatus(m_lsi)
            If hs Is Nothing Then
                System.Windows.Forms.MessageBox.Show(My.Resources.ErrorGettingImage, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.Default
                Return
            End If
            For Each hc As [LIB].HealthCamera In hs.Cameras
                If hc.ID = m_cCamera.CameraID Then
                    cSentry360.ImageWidth = hc.FrameWidth
                    cSentry360.ImageHeight = hc.FrameHeight
                End If
            Next
            ' A camera missing from the status list, or one reporting a zero width or height,
            ' leaves the size at 0 and ends here.
            If cSentry360.ImageHeight = 0 Or cSentry360.ImageWidth = 0 Then
                System.Windows.Forms.MessageBox.Show(My.Resources.ErrorGettingImage, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Cursor = Cursors.Default
                Return
            End If
            cSentry360.CenterX = Convert.ToInt32(numX.Value)
            cSentry360.CenterY = Convert.ToInt32(numY.Value)
            cSentry360.Radius = Convert.ToInt32(numRad.Value)
            ' The image is the shared jpgCurrentImage on GeneralTab, which is not refreshed here.
            cSentry360.InputImage = GeneralTab.jpgCurrentImage
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' If an exception was caught above, the dialog still opens with whatever values were set
        ' before it.
        If cSentry360.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Values are checked one at a time, so with X in range and Y out of range, numX is
            ' updated, an error shows and the radius is untouched, though the numX change itself
            ' runs SetApply.
            If cSentry360.CenterX >= numX.Minimum And cSentry360.CenterX <= numX.Maximum Then
                numX.Value = cSentry360.CenterX
            Else
                System.Windows.Forms.MessageBox.Show(My.Resources.ErrorInvalidParameters, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            If cSentry360.CenterY >= numY.Minimum And cSentry360.CenterY <= numY.Maximum Then
                numY.Value = cSentry360.CenterY
            Else
                System.Windows.Forms.MessageBox.Show(My.Resources.ErrorInvalidParameters, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            If cSentry360.Radius >= numRad.Minimum And cSentry360.Radius <= numRad.Maximum Then
                numRad.Value = cSentry360.Radius
            Else
                System.Windows.Forms.MessageBox.Show(My.Resources.ErrorInvalidParameters, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            ' Unchecking the default makes GetCameraChanges write the new calibration instead of
            ' an empty value.
            chkUseDefault.Checked = False
            m_bChanged = True
            m_btnApply.Enabled = True
        End If

    End Sub

    Private Sub cboAssociatedCameras_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAssociatedCameras.SelectedIndexChanged
        ' Only counts after loading, and uses m_btnApply directly, so SetApplyButton must have run
        ' first.
        If m_bLoaded Then
            m_bChanged = True
            m_btnApply.Enabled = True
        End If
    End Sub

    Private Sub LabelCamPosition_Click(sender As Object, e As EventArgs) Handles LabelCamPosition.Click

    End Sub
End Class
