''' <summary>
''' Holds the enumerations shared across the station: layout containers, menu actions, toolbars and
''' dialogs. It also has helpers that turn text into these values and back. GetActionName and
''' GetActionIndex are inverses over the nine named actions, so a name produced by one maps back to
''' the same Actions value through the other. Text that is not recognised falls back to a default
''' value, Layout or UndefinedAction, and does not raise an error.
''' </summary>
Public Class MSTypes

    Public Enum Container
        Top
        Left
        Right
        Bottom
    End Enum

    Public Enum Actions
        UndefinedAction
        ExitProgram
        ExportToXml
        ImportFromXml
        SystemLog
        EventDisplay
        MonitorStationOptions
        SynchronizedPlayer
        SetupConfig
        ManageUsers
    End Enum

    Public Enum Toolbars
        Layout
        WideLayout
        Login
        Status
        ArchiveTree
        FileOptions
        Menu
    End Enum

    ''' <summary>
    ''' Only six tags are recognised; "ArchiveTree" and any other text, including Nothing, return
    ''' Layout, so a Layout result alone does not show that the tag was "Layout".
    ''' </summary>
    Public Shared Function GetToolbarFromTag(strIn As String) As Toolbars
        Select Case strIn
            Case "Layout"
                Return Toolbars.Layout
            Case "WideLayout"
                Return Toolbars.WideLayout
            Case "Status"
                Return Toolbars.Status
            Case "Menu"
                Return Toolbars.Menu
            Case "Login"
                Return Toolbars.Login
            Case "FileOptions"
                Return Toolbars.FileOptions
            Case Else
                Return Toolbars.Layout
        End Select
    End Function

    ''' <summary>
    ''' Takes a plain Integer and compares it with the Actions values; UndefinedAction (0) and any
    ''' number outside 1 to 9 fall through to return Nothing.
    ''' </summary>
    Public Shared Function GetActionName(iIndex As Integer) As String
        Select Case iIndex
            Case Actions.ExitProgram
                Return "Exit Program"
            Case Actions.ExportToXml
                Return "Export to Xml"
            Case Actions.ImportFromXml
                Return "Import from Xml"
            Case Actions.SystemLog
                Return "System Log"
            Case Actions.EventDisplay
                Return "Event Display"
            Case Actions.MonitorStationOptions
                ' The display text for MonitorStationOptions is "Application Client Options";
                ' GetActionIndex must use the same string for the round trip to hold.
                Return "Application Client Options"
            Case Actions.SynchronizedPlayer
                Return "Synchronized Player"
            Case Actions.SetupConfig
                Return "Setup and Config"
            Case Actions.ManageUsers
                Return "Manage Users"
        End Select
        Return Nothing
    End Function

    Public Shared Function GetActionIndex(strIn As String) As Actions
        Select Case strIn
            Case "Exit Program"
                Return Actions.ExitProgram
            Case "Export to Xml"
                Return Actions.ExportToXml
            Case "Import from Xml"
                Return Actions.ImportFromXml
            Case "System Log"
                Return Actions.SystemLog
            Case "Event Display"
                Return Actions.EventDisplay
            Case "Application Client Options"
                Return Actions.MonitorStationOptions
            Case "Synchronized Player"
                Return Actions.SynchronizedPlayer
            Case "Setup and Config"
                Return Actions.SetupConfig
            Case "Manage Users"
                Return Actions.ManageUsers
        End Select
        ' Any text that matches none of the nine names, including Nothing, yields UndefinedAction.
        Return Actions.UndefinedAction
    End Function

    Public Enum Dialogs
        SetupContainer
        LayoutView
        LoadBalancing
        LiveView
        SystemLog
        MonitorOptions
        FacilityMapShow
        SynchronizedPlayer
        MonitorUsers
        EventDisplay
        MiniCycleLayouts
        MiniPtzControl
        IPlayer
        FacilityMapShow4Camera
        AlarmWindow
        AccessView
        ClientTaskRequest
        GuardTourReport
        GuardTourLauncher
        LprAlarm
        ''' <summary>
        ''' MonitorStation is pinned at 100, while the members above it count up from 0 to 19, so
        ''' adding a member before it does not change its value.
        ''' </summary>
        MonitorStation = 100
    End Enum

    Public Const TreeViewWidth = 204

End Class
