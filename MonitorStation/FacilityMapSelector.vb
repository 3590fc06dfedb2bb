' Lets the user choose one facility map from those held by a list of local server items and opens
' a viewer for it. The constructor stores the server list, a control and the layout. It counts
' maps across all servers and shows an error and closes when there are none. On load, the grid
' gets one row per map. Select or a double-click reads the chosen row back and opens a
' FacilityMapShow for each map matching both ID and server, passing the stored objects through.
Imports System.Drawing
Imports System.Windows.Forms

Imports Elvivex.LIB
Imports Elvivex.UI

Public Class FacilityMapSelector

#Region " Members "

    Private m_aryLsi As ArrayList
    Private m_ctl As Control
    Private m_Layout As MainLayoutControl

#End Region


#Region " Constructor and initialization "

    Public Sub New(ByRef aryLsi As ArrayList, ByRef ctl As Control, ByRef layout As MainLayoutControl)
        Me.InitializeComponent()
        m_aryLsi = aryLsi
        m_ctl = ctl
        m_Layout = layout
        'Close the form if there are no facility maps
        Dim nFaciltyMapCount As Integer = 0
        ' Servers whose FacilityMapArray is Nothing add zero rather than failing; servers with 2,
        ' Nothing and 3 maps give a count of 5.
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.FacilityMapArray Is Nothing = False Then
                nFaciltyMapCount += lsi.FacilityMapArray.Count
            End If
        Next
        If nFaciltyMapCount < 1 Then
            MessageBox.Show(My.Resources.ErrorNoFaciilityMaps, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
    End Sub

#End Region


#Region " Form Operations "


    Private Sub FacilityMapSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()
        LoadDataGrid()
    End Sub


    Private Sub LoadDataGrid()
        ' Clearing first keeps the grid from collecting duplicate rows if this runs more than
        ' once.
        dgFacilityMaps.Rows.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.FacilityMapArray Is Nothing = False Then
                For Each fm As FaciltyMap In lsi.FacilityMapArray
                    ' Cell order must match the grid's column order; the ID is stored as text and
                    ' turned back into a number with CInt in SelectFacilityMap.
                    Dim row() As String = {lsi.Server.ServerName, fm.Name, fm.FacilityMapID.ToString()}
                    dgFacilityMaps.Rows.Add(row)
                Next
            End If
        Next
    End Sub


    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        SelectFacilityMap()
        ' The form closes even when SelectFacilityMap returned early because no row was selected.
        Me.Close()
    End Sub


    Private Sub SelectFacilityMap()
        If dgFacilityMaps.SelectedRows.Count < 1 Then
            MessageBox.Show(My.Resources.ErrorNoFacilityMapsSelected, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Only the first selected row is used; a row of SrvA, Lobby, 12 yields id 12 and
        ' serverName SrvA.
        Dim id As Integer = CInt(dgFacilityMaps.SelectedRows(0).Cells.Item("clmID").Value)
        Dim serverName As String = CStr(dgFacilityMaps.SelectedRows(0).Cells.Item("clmServer").Value)
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.FacilityMapArray Is Nothing = False Then
                For Each fm As FaciltyMap In lsi.FacilityMapArray
                    ' Only the map whose ID and server both match the selected row opens a viewer.
                    If fm.FacilityMapID = id AndAlso lsi.Server.ServerName = serverName Then
                        Dim showMap As FacilityMapShow = New FacilityMapShow(fm, lsi, m_ctl, m_Layout, m_aryLsi)
                        showMap.AryLsi = m_aryLsi
                        showMap.Show()
                        showMap.BringToFront()
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub dgFacilityMaps_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgFacilityMaps.DoubleClick
        ' A double-click takes the same path as Select, including closing the form.
        btnSelect_Click(Nothing, Nothing)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


#End Region

End Class
