Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' A facility map beside the live video of four of its cameras: the first four cameras placed
''' on the map, in the order of its items.
''' </summary>
Public Class FailityMapShow_4Camera
    Inherits System.Windows.Forms.Form

    Private Const CAMERA_COUNT As Integer = 4
    Private m_fmShow As FacilityMapShow
    Private m_fm As FaciltyMap
    Private m_tblCameras As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 2}

    Public Sub New(ByVal fm As FaciltyMap, ByVal lsi As LocalServerItem, ByVal ctl As Control, ByVal mlc As MainLayoutControl, ByVal aryLsi As ArrayList)
        Text = fm.Name
        Size = New Size(1100, 820)
        For i As Integer = 0 To 1
            m_tblCameras.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
            m_tblCameras.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        Next
        m_fm = fm
        m_fmShow = New FacilityMapShow(fm, lsi, ctl, mlc, aryLsi)
        ' Integrated, the map part keeps the height given here and scrolls its map, and across the
        ' whole width its zoom panel stays beside the map; the four cameras share the rest. The map
        ' window's load makes its map panel as high as the map, so after it the panel is fitted to
        ' the strip as the window's resize fits it.
        m_fmShow.Integrated = True
        m_fmShow.Height = 240
        AddHandler m_fmShow.Load, Sub() m_fmShow.pnlPicture.Height = m_fmShow.Height - 64
        m_fmShow.TopLevel = False
        m_fmShow.FormBorderStyle = FormBorderStyle.None
        m_fmShow.Dock = DockStyle.Top
        Controls.Add(m_tblCameras)
        Controls.Add(m_fmShow)
        m_fmShow.Show()
    End Sub

    ''' <summary>Setting the servers also fills the four live tiles from them.</summary>
    Public Property AryLsi() As ArrayList
        Get
            Return m_fmShow.AryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_fmShow.AryLsi = value
            ShowCameras(value)
        End Set
    End Property

    Private Sub ShowCameras(ByVal aryLsi As ArrayList)
        For Each c As Control In m_tblCameras.Controls
            c.Dispose()
        Next
        m_tblCameras.Controls.Clear()
        Dim fm As FaciltyMap = m_fm
        If fm Is Nothing OrElse fm.FacilityMapItems Is Nothing Then Return
        For Each fmi As FacilityMapItem In fm.FacilityMapItems
            If m_tblCameras.Controls.Count = CAMERA_COUNT Then Exit For
            If fmi.LinkType <> VITypes.FacilityMapItemTypes.Camera Then Continue For
            Dim lsiCam As LocalServerItem = LocalUtil.GetLSIFromCameraID(fmi.LinkID, aryLsi)
            If lsiCam Is Nothing OrElse lsiCam.Server Is Nothing Then Continue For
            Dim lw As New LiveWindow(aryLsi) With {.UniqueServerID = lsiCam.Server.UniqueServerID, .CameraID = fmi.LinkID}
            lw.TopLevel = False
            lw.FormBorderStyle = FormBorderStyle.None
            lw.Dock = DockStyle.Fill
            m_tblCameras.Controls.Add(lw)
            lw.Show()
        Next
    End Sub
End Class
