' Shows the cameras of the given local server items in an editable grid and lets the user filter
' them by server. The constructor collects every camera into one list and caches each server's
' manufacturer names by ServerID. Choosing a server rebinds the grid to that server's cameras, or
' to all of them for the "All" entry. Each rebind then fills every row's Manufacturer dropdown
' from the cache for that camera's server.
Imports Elvivex.LIB


Public Class CameraEditor
    Public Sub New(ByVal aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _aryLsi = aryLsi


        ' Items without a Server are skipped, so their cameras never appear and no manufacturer
        ' list is cached for them.
        For Each item As LocalServerItem In _aryLsi
            If item.Server Is Nothing Then
                Continue For
            End If
            Me.cboServer.Items.Add(item.Server)
            For Each cam As [LIB].Camera In item.Server.Cameras
                _cameraList.Add(cam)
            Next
            ' Dictionary.Add throws if two items carry the same ServerID.
            _serverManufacturers.Add(item.Server.ServerID, GetManufacturers(item.Server))
        Next

        ' The "All" entry is inserted at index 0 after the loop, and its ServerID of 0 is what the
        ' selection handler treats as "show every camera".
        Me.cboServer.Items.Insert(0, New [LIB].Server() With {.ServerID = 0, .ServerName = "All"})
        Me.cboServer.ValueMember = "ServerID"
        Me.cboServer.DisplayMember = "ServerName"

        With Me.gridCameras.Columns
            .Add(New DataGridViewTextBoxColumn() With {.Name = "colServerID", .HeaderText = "Server ID", .DataPropertyName = "ServerID", .ReadOnly = True})
            .Add(New DataGridViewTextBoxColumn() With {.Name = "colCameraName", .HeaderText = "Camera Name", .DataPropertyName = "CameraName"})
            .Add(New DataGridViewTextBoxColumn() With {.Name = "colIPAddress", .HeaderText = "IP Address", .DataPropertyName = "IPAddress"})
            .Add(New DataGridViewTextBoxColumn() With {.Name = "colUserName", .HeaderText = "User Name", .DataPropertyName = "UserName"})
            .Add(New DataGridViewTextBoxColumn() With {.Name = "colPassword", .HeaderText = "Password", .DataPropertyName = "Password"})
            .Add(New DataGridViewCheckBoxColumn() With {.Name = "colActive", .HeaderText = "Active", .DataPropertyName = "Active"})
            .Add(New DataGridViewComboBoxColumn() With {.Name = "colManufacturer", .HeaderText = "Manufacturer"})
            .Add(New DataGridViewComboBoxColumn() With {.Name = "colModel", .HeaderText = "Model"})
        End With
        ' Setting the index raises SelectedValueChanged, which binds the grid, so the columns
        ' above must already exist.
        Me.cboServer.SelectedIndex = 0

    End Sub

    Private Sub CameraEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
    End Sub

    Private Sub cboServer_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServer.SelectedValueChanged
        If Me.cboServer.SelectedItem Is Nothing Then
            Return
        End If

        Dim selectedServer As [LIB].Server = CType(cboServer.SelectedItem, [LIB].Server)
        Dim aryGrid = New List(Of [LIB].Camera)()
        If selectedServer.ServerID = 0 Then
            ' The grid binds to the shared camera list itself, so edits change the same Camera
            ' objects.
            aryGrid = _cameraList
        Else
            For Each cam As [LIB].Camera In selectedServer.Cameras
                aryGrid.Add(cam)
            Next
        End If


        Dim bs = New BindingSource()
        bs.DataSource = aryGrid

        gridCameras.EditMode = DataGridViewEditMode.EditOnEnter
        ' With auto-generation off, only the eight defined columns show, and Manufacturer and
        ' Model stay unbound because they have no DataPropertyName.
        gridCameras.AutoGenerateColumns = False
        gridCameras.AllowUserToAddRows = False
        gridCameras.AllowUserToDeleteRows = False

        gridCameras.DataSource = bs
    End Sub


    Private Sub gridCameras_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridCameras.DataSourceChanged

        For Each row As DataGridViewRow In CType(sender, DataGridView).Rows
            Dim cam As [LIB].Camera = CType(row.DataBoundItem, [LIB].Camera)
            Dim bs = New BindingSource()
            ' The camera's ServerID must be a key cached in the constructor.
            bs.DataSource = _serverManufacturers(cam.ServerID)
            Dim ddl = CType(row.Cells("colManufacturer"), DataGridViewComboBoxCell)
            ddl.DataSource = bs
        Next

    End Sub

    Private Function GetManufacturers(ByVal srv As [LIB].Server) As List(Of String)
        Dim col As Collection = Elvivex.LIB.IPCTypeResourceClient.GetBrands(srv.IPCTypeVersion, srv.Is64BitOS)

        Dim manufacturers As List(Of String) = New List(Of String)()

        For Each item As Object In col
            ' Blank brand entries are left out of the dropdown list.
            If item.ToString() = "" Then
                Continue For
            End If
            manufacturers.Add(item.ToString())
        Next

        Return manufacturers
    End Function

    Private _aryLsi As ArrayList
    Private _cameraList As List(Of [LIB].Camera) = New List(Of [LIB].Camera)()
    Private _serverManufacturers As Dictionary(Of Integer, List(Of String)) = New Dictionary(Of Integer, List(Of String))()
End Class
