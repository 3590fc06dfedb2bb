' Saves and restores window placement for the monitor station: the main window bounds, the
' position and dock panel of each tagged toolbar, and the bounds, server, camera and layout of
' each open live window. MonitorStation.m_mOptions.StartupType picks where this goes in VIConfig:
' fixed GlobalSetting keys, keys prefixed with the current user name, or no storage at all. The
' private serializable classes are what gets stored. The save methods build lists of them and
' write them; the load methods read them back and apply them, moving toolbars between
' ToolStripContainer panels through FindControlInContainer. Two shared helpers assign server
' credentials and fall back to a domain-qualified name when a version query returns Nothing.
Imports Elvivex.LIB
Imports Elvivex.UI

Public Class MonitorOptionsUserBased

    ''' <summary>
    ''' Stored bounds of one window; Type tells the loader which window an entry belongs to. Marked
    ''' serializable because lists of it are written through VIConfig.
    ''' </summary>
    <Serializable()> _
    Private Class DialogStatusInfo
        Private m_iHeight As Integer
        Private m_iWidth As Integer
        Private m_iLeft As Integer
        Private m_iTop As Integer
        Private m_iType As MSTypes.Dialogs

        Public Property Height() As Integer
            Get
                Return Me.m_iHeight
            End Get
            Set(ByVal Value As Integer)
                Me.m_iHeight = Value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return Me.m_iWidth
            End Get
            Set(ByVal Value As Integer)
                Me.m_iWidth = Value
            End Set
        End Property

        Public Property Left() As Integer
            Get
                Return Me.m_iLeft
            End Get
            Set(ByVal Value As Integer)
                Me.m_iLeft = Value
            End Set
        End Property

        Public Property Top() As Integer
            Get
                Return Me.m_iTop
            End Get
            Set(ByVal Value As Integer)
                Me.m_iTop = Value
            End Set
        End Property

        Public Property Type() As MSTypes.Dialogs
            Get
                Return Me.m_iType
            End Get
            Set(ByVal Value As MSTypes.Dialogs)
                Me.m_iType = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Adds what is needed to reopen a live window: the server's LocalID (0 when the window had no
    ''' server), the camera and the layout.
    ''' </summary>
    <Serializable()> _
    Private Class LiveWindowStatusInfo
        Inherits DialogStatusInfo

        Private m_lLsiID As Long
        Private m_iCameraID As Integer
        Private m_iLayoutID As Integer

        Public Property LsiID() As Long
            Get
                Return Me.m_lLsiID
            End Get
            Set(ByVal Value As Long)
                Me.m_lLsiID = Value
            End Set
        End Property

        Public Property CameraID() As Integer
            Get
                Return Me.m_iCameraID
            End Get
            Set(ByVal Value As Integer)
                Me.m_iCameraID = Value
            End Set
        End Property

        Public Property LayoutID() As Integer
            Get
                Return Me.m_iLayoutID
            End Get
            Set(ByVal Value As Integer)
                Me.m_iLayoutID = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Stored bounds of one toolbar plus the ToolStripContainer panel it was docked in. Type is
    ''' derived from the toolbar's Tag.
    ''' </summary>
    <Serializable()> _
    Private Class ToolbarStatusInfo
        Private m_iType As MSTypes.Toolbars
        Private m_ctLocation As MSTypes.Container
        Private m_iHeight As Integer
        Private m_iWidth As Integer
        Private m_iLeft As Integer
        Private m_iTop As Integer

        Public Property Height() As Integer
            Get
                Return Me.m_iHeight
            End Get
            Set(ByVal Value As Integer)
                Me.m_iHeight = Value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return Me.m_iWidth
            End Get
            Set(ByVal Value As Integer)
                Me.m_iWidth = Value
            End Set
        End Property

        Public Property Left() As Integer
            Get
                Return Me.m_iLeft
            End Get
            Set(ByVal Value As Integer)
                Me.m_iLeft = Value
            End Set
        End Property

        Public Property Top() As Integer
            Get
                Return Me.m_iTop
            End Get
            Set(ByVal Value As Integer)
                Me.m_iTop = Value
            End Set
        End Property

        Public Property Container() As MSTypes.Container
            Get
                Return Me.m_ctLocation
            End Get
            Set(ByVal Value As MSTypes.Container)
                Me.m_ctLocation = Value
            End Set
        End Property

        Public Property Type() As MSTypes.Toolbars
            Get
                Return Me.m_iType
            End Get
            Set(ByVal Value As MSTypes.Toolbars)
                Me.m_iType = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Toolbar entries shared by SaveUserOptions, which rebuilds the list through AddNewToolbar,
    ''' and LoadUserOptions, which replaces it with the stored list.
    ''' </summary>
    Private m_aryToolbars As ArrayList

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Collects the main window bounds as one DialogStatusInfo, plus every tagged toolbar from the
    ''' Top, Left, Bottom and Right panels. It then writes both lists under keys chosen by
    ''' StartupType. With DoNotSavePositon the lists are still built, but nothing is written.
    ''' </summary>
    Public Sub SaveUserOptions(ByRef tss As ToolStripContainer)
        Dim ctl As Control
        Dim ary As New ArrayList
        Dim dsi As DialogStatusInfo

        dsi = New DialogStatusInfo
        dsi.Left = MonitorStation.Left
        dsi.Height = MonitorStation.Height
        dsi.Top = MonitorStation.Top
        dsi.Type = MSTypes.Dialogs.MonitorStation
        dsi.Width = MonitorStation.Width
        ary.Add(dsi)

        ' A new list on each save, so entries from an earlier save do not pile up.
        m_aryToolbars = New ArrayList
        For Each ctl In tss.TopToolStripPanel.Controls
            AddNewToolbar(ctl, MSTypes.Container.Top)
        Next
        For Each ctl In tss.LeftToolStripPanel.Controls
            AddNewToolbar(ctl, MSTypes.Container.Left)
        Next
        For Each ctl In tss.BottomToolStripPanel.Controls
            AddNewToolbar(ctl, MSTypes.Container.Bottom)
        Next
        For Each ctl In tss.RightToolStripPanel.Controls
            AddNewToolbar(ctl, MSTypes.Container.Right)
        Next

        Select Case MonitorStation.m_mOptions.StartupType
            Case MonitorStationOptions.StartupTypes.DoNotSavePositon
                Return

            Case MonitorStationOptions.StartupTypes.SaveGlobalPosition
                VIConfig.VISetConfigureValue("GlobalSettingToolstripLocations", m_aryToolbars)
                VIConfig.VISetConfigureValue("GlobalSettingDialogLocations", ary)

            ' User keys are the user name followed by a suffix, so user op1 gets
            ' op1ToolstripLocations and op1DialogLocations. LoadUserOptions reads these same keys.
            Case MonitorStationOptions.StartupTypes.SaveUserPosition
                VIConfig.VISetConfigureValue(MonitorStation.m_mOptions.CurrentUserName + "ToolstripLocations", m_aryToolbars)
                VIConfig.VISetConfigureValue(MonitorStation.m_mOptions.CurrentUserName + "DialogLocations", ary)
        End Select
    End Sub

    ''' <summary>
    ''' Records each live window that is still open and writes the list under the global or per-user
    ''' LiveWindowPositions key; LoadLiveWindows reads it back.
    ''' </summary>
    Public Sub SaveLiveWindows(ByRef lstIn As List(Of LiveWindowEx))
        Dim lswd As LiveWindowStatusInfo
        Dim ary As New List(Of LiveWindowStatusInfo)

        For Each lv As LiveWindowEx In lstIn
            ' Closed windows can remain in the list; storing them would reopen them on the next
            ' load.
            If lv.IsDisposed = True Then Continue For
            lswd = New LiveWindowStatusInfo
            lswd.Left = lv.Left
            lswd.Top = lv.Top
            lswd.Width = lv.Width
            lswd.Height = lv.Height
            lswd.Type = MSTypes.Dialogs.LiveView
            ' A window with no server is stored with LsiID 0. On load, it gets a server only if
            ' some server's LocalID matches that value.
            If lv.Lsi Is Nothing Then
                lswd.LsiID = 0
            Else
                lswd.LsiID = lv.Lsi.LocalID
            End If
            lswd.CameraID = lv.CameraID
            lswd.LayoutID = lv.LayoutID
            ary.Add(lswd)
        Next

        Select Case MonitorStation.m_mOptions.StartupType
            Case MonitorStationOptions.StartupTypes.DoNotSavePositon
                Return

            Case MonitorStationOptions.StartupTypes.SaveGlobalPosition
                VIConfig.VISetConfigureValue("GlobalSettingLiveWindowPositions", ary)

            Case MonitorStationOptions.StartupTypes.SaveUserPosition
                VIConfig.VISetConfigureValue(MonitorStation.m_mOptions.CurrentUserName + "LiveWindowPositions", ary)
        End Select
    End Sub

    ''' <summary>
    ''' Applies one name and password to every server. The version query runs after the new
    ''' credentials are assigned. When it returns Nothing, the name is stored in the form returned
    ''' by GetTopDomainAndUserName.
    ''' </summary>
    Public Shared Sub SetUserNameToLocal(ByRef aryLsi As ArrayList, ByVal strUser As String, ByVal strPass As String)
        Dim lsi As LocalServerItem
        Dim strRes As String

        For Each lsi In aryLsi
            lsi.UserName = strUser
            lsi.Password = strPass
            strRes = CommandChannelCommands.GetServerVersion(lsi)
            If strRes Is Nothing Then
                lsi.UserName = ActiveDirectoryFunctionsEX.GetTopDomainAndUserName(strUser)
            Else
                lsi.UserName = strUser
            End If
            lsi.Password = strPass
        Next
    End Sub

    ''' <summary>
    ''' Single-server form that takes the current user's name and password from
    ''' MonitorStation.m_mOptions. As in the list form, a Nothing version result switches the name
    ''' to the domain form; otherwise the name stays as assigned above.
    ''' </summary>
    Public Shared Sub SetUserNameToLocal(ByRef lsi As LocalServerItem)
        lsi.UserName = MonitorStation.m_mOptions.CurrentUserName
        lsi.Password = MonitorStation.m_mOptions.CurrentPassword
        Dim strRes As String = CommandChannelCommands.GetServerVersion(lsi)
        If strRes Is Nothing Then
            lsi.UserName = ActiveDirectoryFunctionsEX.GetTopDomainAndUserName(MonitorStation.m_mOptions.CurrentUserName)
        End If
    End Sub

    ''' <summary>
    ''' Toolbars without a Tag are skipped, because the Tag is the only thing that identifies the
    ''' toolbar type on load. Left and Top are stored as the control reports them inside its panel.
    ''' </summary>
    Private Sub AddNewToolbar(ByRef ctl As Control, ByVal ctn As MSTypes.Container)
        Dim tsi As ToolbarStatusInfo
        If ctl.Tag Is Nothing Then Return

        tsi = New ToolbarStatusInfo
        tsi.Container = ctn
        tsi.Type = MSTypes.GetToolbarFromTag(ctl.Tag.ToString)
        tsi.Left = ctl.Left
        tsi.Top = ctl.Top
        tsi.Height = ctl.Height
        tsi.Width = ctl.Width
        Me.m_aryToolbars.Add(tsi)
    End Sub

    ''' <summary>
    ''' Reads the toolbar and dialog lists for the current StartupType. It then moves each toolbar
    ''' it finds to its stored panel with its stored bounds, and applies the stored main window
    ''' bounds.
    ''' </summary>
    Public Sub LoadUserOptions(ByRef tss As ToolStripContainer)
        Dim dsi As DialogStatusInfo
        Dim tsi As ToolbarStatusInfo
        Dim dary As New ArrayList
        Dim ctl As Control

        Try
            Select Case MonitorStation.m_mOptions.StartupType
                Case MonitorStationOptions.StartupTypes.SaveUserPosition
                    m_aryToolbars = VIConfig.VIGetSerializedObject(MonitorStation.m_mOptions.CurrentUserName + "ToolstripLocations")
                    dary = VIConfig.VIGetSerializedObject(MonitorStation.m_mOptions.CurrentUserName + "DialogLocations")

                Case MonitorStationOptions.StartupTypes.SaveGlobalPosition
                    m_aryToolbars = VIConfig.VIGetSerializedObject("GlobalSettingToolstripLocations")
                    dary = VIConfig.VIGetSerializedObject("GlobalSettingDialogLocations")

                Case MonitorStationOptions.StartupTypes.DoNotSavePositon
                    Return
            End Select

        Catch ex As Exception
            ' Any failure while reading drops the toolbar list. dary keeps the empty list it
            ' started with, because its own read is the last step inside the Try.
            m_aryToolbars = Nothing
        End Try

        If m_aryToolbars Is Nothing = False Then
            ' FindControlInContainer has already taken the toolbar out of its current panel, so
            ' each toolbar found is re-added to the panel its entry names, in stored order.
            ' Toolbars that have no stored entry stay where they are.
            For Each tsi In m_aryToolbars
                ctl = FindControlInContainer(tsi, tss)
                If ctl Is Nothing = False Then
                    ctl.Left = tsi.Left
                    ctl.Top = tsi.Top
                    ctl.Width = tsi.Width
                    ctl.Height = tsi.Height
                End If
                If ctl Is Nothing Then Continue For
                Select Case tsi.Container
                    Case MSTypes.Container.Bottom
                        tss.BottomToolStripPanel.Controls.Add(ctl)
                    Case MSTypes.Container.Left
                        tss.LeftToolStripPanel.Controls.Add(ctl)
                    Case MSTypes.Container.Right
                        tss.RightToolStripPanel.Controls.Add(ctl)
                    Case MSTypes.Container.Top
                        tss.TopToolStripPanel.Controls.Add(ctl)
                End Select
            Next
        End If

        ' A stored value of Nothing leaves no dialog bounds to apply.
        If dary Is Nothing = False Then
            ' Only the MonitorStation entry is applied; entries of other dialog types are ignored.
            For Each dsi In dary
                Select Case dsi.Type
                    Case MSTypes.Dialogs.MonitorStation
                        MonitorStation.Left = dsi.Left
                        MonitorStation.Top = dsi.Top
                        MonitorStation.Width = dsi.Width
                        MonitorStation.Height = dsi.Height
                End Select
            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens one new LiveWindowEx for each stored entry and adds it to lstIn. A stored value that
    ''' cannot be assigned to the list type throws inside the Try, and then no window is opened.
    ''' </summary>
    Public Sub LoadLiveWindows(ByRef lstIn As List(Of LiveWindowEx), ByRef aryLsi As ArrayList)
        Dim dary As List(Of LiveWindowStatusInfo) = Nothing
        Dim ctl As LiveWindowEx
        Dim objTemp As Object

        Try
            Select Case MonitorStation.m_mOptions.StartupType
                Case MonitorStationOptions.StartupTypes.SaveGlobalPosition
                    objTemp = VIConfig.VIGetSerializedObject("GlobalSettingLiveWindowPositions")
                    If objTemp Is Nothing = False Then dary = objTemp

                Case MonitorStationOptions.StartupTypes.SaveUserPosition
                    objTemp = VIConfig.VIGetSerializedObject(MonitorStation.m_mOptions.CurrentUserName + "LiveWindowPositions")
                    If objTemp Is Nothing = False Then dary = objTemp

                Case MonitorStationOptions.StartupTypes.DoNotSavePositon
                    Return
            End Select

        Catch ex As Exception
            dary = Nothing
        End Try

        ' Reached with Nothing when no list was stored or the stored value could not be read as a
        ' list; no window is opened then.
        If dary Is Nothing = True Then Return

        For Each dsi As LiveWindowStatusInfo In dary
            ctl = New LiveWindowEx(aryLsi)
            ctl.Left = dsi.Left
            ctl.Top = dsi.Top
            ctl.Width = dsi.Width
            ctl.Height = dsi.Height
            ' TopMost follows the current option, not anything stored with the window.
            If MonitorStation.m_mOptions.LiveAlwaysOnTop = True Then
                ctl.TopMost = True
            End If
            ctl.CameraID = dsi.CameraID
            ctl.LayoutID = dsi.LayoutID
            ' Manual start position makes Show keep the Left and Top set above, instead of placing
            ' the form by its default rule.
            ctl.StartPosition = FormStartPosition.Manual
            ' Links the window to the server whose LocalID matches the stored one. With several
            ' matches the last one wins; with none, Lsi is left as the constructor set it.
            For Each lsi As LocalServerItem In aryLsi
                If lsi.LocalID = dsi.LsiID Then ctl.Lsi = lsi
            Next
            ' The window is added to lstIn before Show, so the caller's list already holds it when
            ' it appears; SaveLiveWindows later works from that list.
            lstIn.Add(ctl)
            ctl.Show()
        Next
    End Sub

    ''' <summary>
    ''' Searches the Top, Right, Left and Bottom panels, in that order, for the first control whose
    ''' Tag maps to tsi.Type, then removes it from its panel and returns it. Controls with no Tag
    ''' are passed over, and Nothing is returned when no control matches.
    ''' </summary>
    Private Function FindControlInContainer(ByVal tsi As ToolbarStatusInfo, ByRef tss As ToolStripContainer) As Control
        Dim ctlRes As Control
        Dim tmp As Control

        ctlRes = Nothing

        For Each tmp In tss.TopToolStripPanel.Controls
            If tmp.Tag Is Nothing = True Then Continue For
            If tsi.Type = MSTypes.GetToolbarFromTag(tmp.Tag.ToString) Then
                ctlRes = tmp
                ' Returning right after Remove keeps the For Each from advancing over the
                ' collection it just changed.
                tss.TopToolStripPanel.Controls.Remove(tmp)
                Return ctlRes
            End If
        Next

        For Each tmp In tss.RightToolStripPanel.Controls
            If tmp.Tag Is Nothing = True Then Continue For
            If tsi.Type = MSTypes.GetToolbarFromTag(tmp.Tag.ToString) Then
                ctlRes = tmp
                tss.RightToolStripPanel.Controls.Remove(tmp)
                Return ctlRes
            End If
        Next

        For Each tmp In tss.LeftToolStripPanel.Controls
            If tmp.Tag Is Nothing = True Then Continue For
            If tsi.Type = MSTypes.GetToolbarFromTag(tmp.Tag.ToString) Then
                ctlRes = tmp
                tss.LeftToolStripPanel.Controls.Remove(tmp)
                Return ctlRes
            End If
        Next

        For Each tmp In tss.BottomToolStripPanel.Controls
            If tmp.Tag Is Nothing = True Then Continue For
            If tsi.Type = MSTypes.GetToolbarFromTag(tmp.Tag.ToString) Then
                ctlRes = tmp
                tss.BottomToolStripPanel.Controls.Remove(tmp)
                Return ctlRes
            End If
        Next

        Return ctlRes
    End Function
End Class
