' Builds the tree node for one monitored server. It connects to the server, caches the server's
' configuration on the shared LocalServerItem, and lists the server's cameras, layouts, maps and
' task buttons as child nodes. When the item has no server object and a version shorter than two
' characters, the constructor starts MonitorInitServer on a new thread; otherwise it builds the
' child nodes at once with MonitorInitCameras. MonitorInitServer fills the cached data and sets
' m_bNeedInitCameras, but builds no nodes itself. Directory group data is fetched once into shared
' fields guarded by a lock and reused by later server items.
Imports System.DirectoryServices
Imports System.Threading
Imports Elvivex
Imports Elvivex.LIB
Imports Elvivex.UI


Public Class MonitorServerItem
    Inherits ServerItem

    ''' <summary>
    ''' Shared result code parsed from the group lookup's error text; it stays Undefined until an
    ''' error of the form "//&lt;code&gt;:&lt;text&gt;" is seen, and ResetError puts it back.
    ''' </summary>
    Public Shared glbADResultCode As DirectoryServiceResultCode = DirectoryServiceResultCode.Undefined
    Private Shared iMaxServerCount As Integer = 3
    ''' <summary>
    ''' Shared by all items: while it holds text, ProcessPreAuthentication neither fetches nor
    ''' pushes groups for any server, until ResetError clears it.
    ''' </summary>
    Private Shared m_ADErrorMSG As String
    ''' <summary>
    ''' Fetched only while it is Nothing; once filled, later calls reuse it.
    ''' </summary>
    Private Shared m_ColOfGroups As List(Of String)
    Private Shared m_locker As New Object

    Public Sub New(ByRef lsi As LocalServerItem)
        m_lsi = lsi
        If (m_lsi.Server IsNot Nothing) Then
            m_serLocal = m_lsi.Server
        End If
        m_iType = ServerTypes.MonitorServer
        Me.Text = lsi.Name
        ' Len returns 0 for Nothing, so a missing version also counts as short and triggers the
        ' background connection.
        If (m_serLocal Is Nothing) And (Len(lsi.Version) < 2) Then
            m_tInitThread = New Threading.Thread(AddressOf MonitorInitServer)
            m_tInitThread.Start()
        Else
            MonitorInitCameras()
        End If

    End Sub
    Public Shared Sub ResetError()
        m_ADErrorMSG = ""
        glbADResultCode = DirectoryServiceResultCode.Undefined
    End Sub
    Private Sub ProcessPreAuthentication(ByRef tmplsi As LocalServerItem)

        If tmplsi Is Nothing Then Exit Sub

        ' Set only when an earlier call has already filled the shared list, so the call that
        ' performs the fetch does not push the groups; later calls for other servers do.
        Dim m_bADSetGroups As Boolean = False

        If tmplsi.checkPreADAuth Then
            ' Several init threads may run at once; the lock makes only one of them fetch the
            ' groups, and the others then see either the filled list or the recorded error.
            Monitor.Enter(m_locker)

            Try

                If String.IsNullOrEmpty(m_ADErrorMSG) = True Then
                    If (m_ColOfGroups Is Nothing) Then
                        UI.CommandChannelCommands.GetADGroups(m_ColOfGroups, m_ADErrorMSG, LSI)

                        ' The error may carry a result code as "//<code>:<text>". For "//25:text",
                        ' the colon is at index 4, tmp is "25", the code becomes 25 and the
                        ' message becomes "text". A one-digit code, with the colon at index 3, is
                        ' parsed the same way.
                        If (Len(m_ADErrorMSG) >= 4) Then
                            If (m_ADErrorMSG.Substring(0, 2) = "//") Then
                                ' An overflowing code such as "//99999999999:x" makes CInt throw;
                                ' the empty Catch leaves the message and the result code as they
                                ' were.
                                Try

                                    Dim iIndex As Integer = m_ADErrorMSG.IndexOf(":")
                                    If (iIndex > 2) Then
                                        Dim tmp As String = m_ADErrorMSG.Substring(2, iIndex - 2)
                                        If (IsNumeric(tmp) = True) Then

                                            glbADResultCode = CType(CInt(tmp), DirectoryServiceResultCode)
                                            m_ADErrorMSG = m_ADErrorMSG.Substring(iIndex + 1)

                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    Else
                        If ((m_ColOfGroups IsNot Nothing)) AndAlso (m_ColOfGroups.Count > 0) Then
                            m_bADSetGroups = True

                        End If

                    End If
                End If


            Catch ex As Exception

            Finally
                ' Exiting in Finally releases the lock even when GetADGroups or the parsing
                ' throws, so other threads are not left waiting.
                Monitor.Exit(m_locker)

            End Try


            If m_bADSetGroups = True Then

                ' Runs after the lock is released, so other server threads are not held while the
                ' groups are sent to this server.
                UI.CommandChannelCommands.SetADGroups(m_ColOfGroups, LSI)
            End If
        End If
    End Sub

    Public Sub MonitorInitServer()

        MonitorOptionsUserBased.SetUserNameToLocal(LSI)
        ProcessPreAuthentication(LSI)
        Dim bFreshConnection As Boolean
        ' A LocalServerItem that already carries a Server is reused and counts as not fresh, so
        ' the bulk configuration download below is skipped for it.
        If m_lsi.Server Is Nothing Then
            m_serLocal = UI.CommandChannelCommands.GetServerClass(LSI)
            Dim sFilter As ServerFilter
            If (m_serLocal IsNot Nothing) Then
                sFilter = New ServerFilter(m_serLocal.ServerFilter)
            Else
                sFilter = New ServerFilter(0)

            End If

            bFreshConnection = True
        Else
            m_serLocal = LSI.Server
            bFreshConnection = False
        End If
        If m_serLocal Is Nothing Then
            ' A recorded LicenseExceeded or Denied status is kept, so a refusal is not replaced by
            ' the generic ConnectionFailure.
            If Not (LSI.Status = LocalServerItem.ConnectionStatus.LicenseExceeded Or LSI.Status = LocalServerItem.ConnectionStatus.Denied) Then
                LSI.Status = LocalServerItem.ConnectionStatus.ConnectionFailure
            End If
        Else
            If bFreshConnection Then
                m_lsi.InitializeLayouts()
                m_lsi.DoorItems = UI.CommandChannelCommands.GetAllDoorItems(LSI)
                m_lsi.FacilityMapArray = UI.CommandChannelCommands.GetAllFacilityMaps(LSI)
                m_lsi.RegInformation = UI.CommandChannelCommands.GetServerRegistrationInformation(LSI)
                If m_lsi.RegInformation IsNot Nothing Then
                    If m_lsi.RegInformation.Status = RegActInformation.RegistrationStatus.Friendly Then
                        LSI.Status = LocalServerItem.ConnectionStatus.FriendlyRegistered
                    End If
                End If

                m_lsi.Tasks = UI.CommandChannelCommands.GetAllTasks(m_lsi)
                m_lsi.UserSetup = UI.CommandChannelCommands.GetAllUsers(m_lsi)
                m_lsi.UserList = UI.CommandChannelCommands.GetUserList(m_lsi)
                m_lsi.LayoutGroups = UI.CommandChannelCommands.GetLayoutGroups(m_lsi)

                m_lsi.LiveViews = UI.CommandChannelCommands.GetAllLiveViews(m_lsi)
                m_lsi.PTZPrioritys = UI.CommandChannelCommands.GetAllPtzPriorities(m_lsi)
                m_lsi.AccessControl = UI.CommandChannelCommands.GetAccessControlInfo(m_lsi)
                m_lsi.HealthStatus = UI.CommandChannelCommands.GetServerStatus(LSI)
                m_lsi.ClientTasks = UI.CommandChannelCommands.GetClientTasks(m_lsi)
                m_lsi.ClientTasksQueue = UI.CommandChannelCommands.GetClientTasksQueue(m_lsi)
                m_lsi.ClientTasksReports = UI.CommandChannelCommands.GetClientTaskReports(m_lsi)
                m_lsi.ServerPlugins = UI.CommandChannelCommands.GetPluginCollection(m_lsi)
                m_lsi.PTZCycles = UI.CommandChannelCommands.GetPtzCycling(m_lsi)
                m_lsi.LicenseGroups = UI.CommandChannelCommands.GetLicenseGroupList(m_lsi)
                m_lsi.LicenseItems = UI.CommandChannelCommands.GetLicenseList(0, m_lsi)
                m_lsi.RegInformation = UI.CommandChannelCommands.GetServerRegistrationInformation(m_lsi)
                Dim map As New Hashtable
                If Not (m_serLocal Is Nothing) Then
                    For Each cih As Camera In m_serLocal.Cameras

                        ' Presets are requested only for PTZ cameras whose CameraGroup is 0; a
                        ' reply that is Nothing or not an ArrayList is dropped, so the table holds
                        ' only cameras that answered with a list.
                        If cih.IPCType.IsPTZ And cih.CameraGroup = 0 Then
                            Dim oTmp As Object = UI.CommandChannelCommands.GetPTZCommand(m_lsi, cih.CameraID, 50, 0, "GetPresets", "1", "")
                            If oTmp IsNot Nothing Then
                                If oTmp.GetType Is GetType(ArrayList) Then
                                    map.Item(cih.CameraID) = oTmp
                                End If
                            End If
                        End If
                    Next
                End If
                ' The table is replaced, not merged, so presets for cameras that did not answer
                ' this time are gone.
                m_lsi.PtzPresetsHashtable = map
            End If

            m_lsi.NeedsUpdateTasks = False
            m_lsi.NeedsUpdateUserSetup = False
            LSI.Status = LocalServerItem.ConnectionStatus.GoodConnection
        End If
        'Make sure we are in event listeners
        Try
            ' Runs whether or not the connection succeeded; the membership check keeps a repeated
            ' init from registering the item twice, and any exception here is ignored.
            If EventChannelManager.IsLsiInEventList(m_lsi) = False Then
                EventChannelManager.AddMonitorSocket(LSI)
            End If
        Catch ex As Exception

        End Try

        ' This method does not call MonitorInitCameras, so the child nodes are not rebuilt here;
        ' it only sets these flags.
        m_bCamerasOnly = False
        m_bNeedInitCameras = True
    End Sub

    Public Sub MonitorInitCameras()
        Me.Nodes.Clear()
        ' A negative ServerID gets a fixed caption and tag and no child nodes.
        If ServerID < 0 Then
            Me.Text = "Unassigned Camera(s)"
            Me.Tag = "UNASSIGNED_SERVER"
        Else
            If m_serLocal Is Nothing Then
                Exit Sub
            End If
            ' Children are ordered by CameraPosition: with positions 2, 0, 2, the camera at 0 is
            ' added first, then both cameras at 2 in list order, and position 1 adds nothing.
            ' Cameras with a negative position are never added, because the loop starts at 0.
            Dim iHigh As Integer = 0
            For Each cih As Camera In m_serLocal.Cameras
                If cih.CameraPosition > iHigh Then iHigh = cih.CameraPosition
            Next

            For i As Integer = 0 To iHigh
                For Each cih As Camera In m_serLocal.Cameras
                    If i = cih.CameraPosition Then

                        ' The third argument is the comparison m_bCamerasOnly = False, so True is
                        ' passed whenever the item is not in cameras-only mode.
                        Dim citmp As New UI.CameraItem(cih, m_lsi, m_bCamerasOnly = False)
                        citmp.ServerLocation = m_serLocal.LocalDataPath
                        Me.Nodes.Add(citmp)
                    End If
                Next
            Next

            Dim tnLayout As TreeNode

            If m_lsi.LayoutArray IsNot Nothing Then
                If m_lsi.LayoutArray.Count > 0 Then
                    tnLayout = New LayoutsTreeNode(m_lsi.LayoutArray, m_lsi, False)
                    Me.Nodes.Add(tnLayout)

                End If
            End If

            If m_lsi.FacilityMapArray IsNot Nothing Then
                If m_lsi.FacilityMapArray.Count > 0 Then
                    tnLayout = New FacilityMapsNode(m_lsi)
                    Me.Nodes.Add(tnLayout)
                End If
            End If

            If (m_lsi.Tasks IsNot Nothing) Then

                tnLayout = New TaskButtonsNode(m_lsi)
                ' The task folder is built first and attached only if it produced child nodes.
                If (tnLayout.Nodes IsNot Nothing) AndAlso (tnLayout.Nodes.Count > 0) Then
                    Me.Nodes.Add(tnLayout)
                End If
            End If
        End If
           
    End Sub

    Public Sub MonitorUpdateStatus()

    End Sub

End Class
