' Lets the user copy doors reported by CommandChannelCommands.GetAvailableDoors into a local
' server's door table, then edit, rename from the source description, or delete them. Two lists
' are kept: the available doors, shown in dgAvailDoors, and the doors already stored on the
' server, shown in dgImportedDoors. Each change goes through CommandChannelCommands with the same
' LocalServerItem. After a change, the imported list is either fetched again or replaced by the
' list the delete call returns, and the imported grid is rebuilt from it. Doors in the two lists
' are matched by comparing DeviceAddressID strings.
Imports System.Collections
Imports Elvivex.LIB

''' <summary>
''' Dialog form whose grids are only filled once the form loads, not in the constructor.
''' </summary>
Public Class DoorImport
    Private m_lsi As LocalServerItem
    Private m_AccessCtrlOptions As AccessControlOptions
    Private m_AvailableDoors As List(Of DoorItem)
    Private m_ImportedDoors As List(Of DoorItem)
    ''' <summary>
    ''' Only passed on unchanged to the DoorProperties dialog.
    ''' </summary>
    Private m_aryLsi As ArrayList
    ''' <summary>
    ''' Both door lists start empty, so handlers that loop over them before Load do nothing.
    ''' </summary>
    Public Sub New(ByVal lsi As LocalServerItem, ByVal aco As AccessControlOptions, ByVal aryLsi As ArrayList)
        InitializeComponent()
        Me.m_lsi = lsi
        Me.m_AccessCtrlOptions = aco
        Me.m_AvailableDoors = New List(Of DoorItem)
        Me.m_ImportedDoors = New List(Of DoorItem)
        Me.m_aryLsi = aryLsi
    End Sub

#Region "Load form"
    ''' <summary>
    ''' Fills the available grid first and the imported grid second; neither load depends on the
    ''' other.
    ''' </summary>
    Private Sub DoorImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadAvailableDoors()
        LoadImportedDoors()
    End Sub
#End Region

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        LoadAvailableDoors()
    End Sub

#Region "Import new door items"
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim sTempDoorID As String = String.Empty
        Try
            MessageBox.Show("Starting import: Selected rows:" & dgAvailDoors.SelectedRows.Count)

            If m_AvailableDoors Is Nothing Then
                Return
            End If

            If dgAvailDoors.SelectedRows.Count < 1 Then
                Return
            End If

            Dim row As DataGridViewRow
            Dim item As DoorItem
            Dim bFound As Boolean

            ' Each selected row is handled on its own. An exception stops the remaining rows, but
            ' the imported list is still reloaded after the Catch.
            For Each row In dgAvailDoors.SelectedRows
                sTempDoorID = row.Cells("clmDeviceAddressID").Value
                MessageBox.Show("Looking for DoorID: " & sTempDoorID)
                'Find out if this door item is already imported to the server
                bFound = False
                ' Linear scan for duplicates: CompareTo returning 0 means the IDs are equal, so a
                ' door already on the server is not sent again.
                For Each item In m_ImportedDoors
                    If item.DeviceAddressID.CompareTo(sTempDoorID) = 0 Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = False Then
                    ' import the door item here
                    item = New DoorItem
                    item.DeviceAddressID = sTempDoorID
                    ' A database null description becomes an empty door name instead of being
                    ' assigned directly.
                    If IsDBNull(row.Cells("clmDescription").Value) Then
                        item.DoorName = String.Empty
                    Else
                        item.DoorName = row.Cells("clmDescription").Value
                    End If

                    ' New doors are tied to this server and get camera ID 0, which
                    ' GetCameraNameFromID shows as "Not set".
                    item.ServerID = m_lsi.Server.ServerID
                    item.CameraID = 0
                    MessageBox.Show("Updating Door item : " & item.DoorName)
                    CommandChannelCommands.UpdateDoorItem(item, m_lsi)
                Else
                    MessageBox.Show("Door was not found in the devices")

                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Excption thown: " & ex.Message)
        End Try

        ' reload the imported door list 
        LoadImportedDoors()
    End Sub
#End Region

    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        Dim sTempDoorID As String = String.Empty
        Dim item As DoorItem
        Dim doorProps As DoorProperties
        Dim row As DataGridViewRow

        If m_ImportedDoors Is Nothing Then
            Return
        End If

        If dgImportedDoors.SelectedRows.Count < 1 Then
            Return
        End If

        ' Only the first selected row is used, even when several rows are selected.
        row = dgImportedDoors.SelectedRows(0)

        sTempDoorID = row.Cells("clmDeviceAddressID_i").Value

        ' Return stops the scan at the first matching door. The imported list is reloaded only
        ' when the dialog returns OK.
        For Each item In m_ImportedDoors
            If item.DeviceAddressID.CompareTo(sTempDoorID) = 0 Then
                'show door properties form to update door item properties
                doorProps = New DoorProperties(m_lsi, m_aryLsi)
                doorProps.DoorItem = item
                If doorProps.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Return
                Else
                    ' reload the imported door list
                    LoadImportedDoors()
                    Return
                End If
            End If
        Next

    End Sub


#Region "Sync door name with available door properties"
    Private Sub btnSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSync.Click
        Dim sTempDoorID As String = String.Empty
        Dim sDoorDescription As String = String.Empty
        Dim bMatchFound As Boolean
        Dim bReload As Boolean = False

        ' For each imported door, the first available row with the same ID is found. The name is
        ' pushed to the server only if it differs, and the grid is reloaded once at the end, only
        ' when something changed. Example: imported name "Front" and available description "Front
        ' Door" gives one update and a reload.
        For Each item As DoorItem In m_ImportedDoors
            For Each row As DataGridViewRow In dgAvailDoors.Rows
                sTempDoorID = CType(row.Cells("clmDeviceAddressID").Value, String)
                bMatchFound = False
                If item.DeviceAddressID.CompareTo(sTempDoorID) = 0 Then
                    bMatchFound = True
                End If

                If bMatchFound = True Then
                    If IsDBNull(row.Cells("clmDescription").Value) Then
                        ' A null description clears a name that is not empty. A door whose name is
                        ' already empty is left alone and no update is sent.
                        If Len(item.DoorName) > 0 Then
                            item.DoorName = String.Empty
                            CommandChannelCommands.UpdateDoorItem(item, m_lsi)
                            bReload = True
                            Exit For
                        End If
                    Else
                        sDoorDescription = row.Cells("clmDescription").Value
                        If item.DoorName.CompareTo(sDoorDescription) <> 0 Then
                            item.DoorName = sDoorDescription
                            CommandChannelCommands.UpdateDoorItem(item, m_lsi)
                            bReload = True
                        End If
                    End If
                    ' Stops searching the available rows once the matching ID has been handled.
                    Exit For
                End If
            Next
        Next
        If bReload Then
            LoadImportedDoors()
        End If
    End Sub
#End Region

#Region "Handle delete a door item"
    Private Sub btnDeleteDoor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteDoor.Click
        Dim sTempDoorID As String = String.Empty
        Dim item As DoorItem
        Dim row As DataGridViewRow

        If m_ImportedDoors Is Nothing Then
            Return
        End If

        If dgImportedDoors.SelectedRows.Count < 1 Then
            Return
        End If

        row = dgImportedDoors.SelectedRows(0)
        sTempDoorID = row.Cells("clmDeviceAddressID_i").Value

        For Each item In m_ImportedDoors
            If item.DeviceAddressID.CompareTo(sTempDoorID) = 0 Then
                ' The delete call returns the server's remaining doors, so the grid is rebuilt
                ' from that list without another fetch.
                m_ImportedDoors = CommandChannelCommands.DeleteDoorItem(item, m_lsi)

                PopulateImportedDoorTable()
                ' Only the first door with the selected ID is deleted.
                Return
            End If
        Next
    End Sub
#End Region

    Private Sub btnDeleteAllDoors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAllDoors.Click
        ' Same pattern as the single delete: the returned list replaces the cached one before the
        ' grid is redrawn.
        m_ImportedDoors = CommandChannelCommands.DeleteAllDoorItems(m_lsi)
        PopulateImportedDoorTable()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#Region "Load all available doors"
    ''' <summary>
    ''' The grid is cleared before the fetch, so a failed fetch leaves it empty rather than showing
    ''' stale rows. Server and camera name columns stay blank for available doors.
    ''' </summary>
    Private Sub LoadAvailableDoors()
        Dim sServerName As String = String.Empty
        Dim sCameraName As String = String.Empty
        Dim arystr As String()

        ' First clear the grid
        dgAvailDoors.Rows.Clear()

        Try
            ' The Finally block restores the cursor on both success and failure, including the
            ' early Return.
            Me.Cursor = Cursors.WaitCursor
            ' If the fetch fails, the error is shown and the cleared grid is left empty.
            m_AvailableDoors = CommandChannelCommands.GetAvailableDoors(m_AccessCtrlOptions, m_lsi)
        Catch ex As Exception
            MessageBox.Show("Could not load available doors: " & ex.Message)
            Return
        Finally
            Me.Cursor = Cursors.Default
        End Try

        For Each item As DoorItem In m_AvailableDoors
            ' ReDim with upper bound 5 gives six elements, one for each of the grid's six columns
            ' in order.
            ReDim arystr(5)
            arystr(0) = item.DeviceAddressID.ToString
            arystr(1) = item.DoorName

            arystr(2) = sServerName
            arystr(3) = sCameraName

            arystr(4) = item.ServerID.ToString
            arystr(5) = item.CameraID.ToString
            dgAvailDoors.Rows.Add(arystr)
        Next
    End Sub
#End Region

#Region "Load from the device table all imported door items"
    ''' <summary>
    ''' Fetches the server's full door list and redraws the grid. Use PopulateImportedDoorTable
    ''' alone when the list is already current.
    ''' </summary>
    Private Sub LoadImportedDoors()
        m_ImportedDoors = CommandChannelCommands.GetAllDoorItems(m_lsi)
        PopulateImportedDoorTable()
    End Sub

    ''' <summary>
    ''' Reads only m_ImportedDoors and never calls the server.
    ''' </summary>
    Private Sub PopulateImportedDoorTable()
        Dim sServerName As String = String.Empty
        Dim arystr As String()

        dgImportedDoors.Rows.Clear()

        For Each item As DoorItem In m_ImportedDoors
            ' The server name appears only for doors whose ServerID matches this server; other
            ' doors get a blank name cell.
            If item.ServerID = m_lsi.Server.ServerID Then
                sServerName = m_lsi.Server.ServerName
            Else
                sServerName = String.Empty
            End If

            ReDim arystr(5)
            arystr(0) = item.DeviceAddressID.ToString
            arystr(1) = item.DoorName

            arystr(2) = sServerName
            arystr(3) = GetCameraNameFromID(item.CameraID)

            arystr(4) = item.ServerID.ToString
            arystr(5) = item.CameraID.ToString
            dgImportedDoors.Rows.Add(arystr)

        Next
    End Sub

    ''' <summary>
    ''' Returns "Not set" for ID 0 or when the server or its camera list is missing. Returns an
    ''' empty string when the ID is not in the list; for example, ID 7 with cameras 1 and 2 gives
    ''' "".
    ''' </summary>
    Private Function GetCameraNameFromID(ByVal iCameraID As Integer) As String
        Dim camName As String = String.Empty
        If iCameraID = 0 OrElse m_lsi.Server Is Nothing OrElse m_lsi.Server.Cameras Is Nothing Then
            camName = "Not set"
            Return camName
        End If

        For Each cam As Camera In m_lsi.Server.Cameras
            If cam.CameraID = iCameraID Then
                camName = cam.CameraName
                Exit For
            End If
        Next
        Return camName
    End Function
#End Region

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' Selects every available row so that a following import handles them all.
        dgAvailDoors.SelectAll()
    End Sub
End Class
