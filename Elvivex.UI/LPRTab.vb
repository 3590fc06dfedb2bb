Imports Elvivex.LIB
Imports Elvivex.LIB.VIPlugin
Public Class LPRTab
    ''' <summary>
    ''' Server connection passed to the constructor; it supplies the camera list and is passed to
    ''' every plugin command.
    ''' </summary>
    Private m_lsi As LocalServerItem
    ''' <summary>
    ''' Plugin being edited; RefreshForm resets it to Nothing, so Update does nothing until a list
    ''' entry is selected again.
    ''' </summary>
    Private m_CurrentPlugin As PlugInBase_LPR


    Dim lstPlugin As List(Of PlugInBase)

    ''' <summary>
    ''' Cameras are loaded before any plugin is shown, so SetCamera can find the plugin's camera in
    ''' the combo box.
    ''' </summary>
    Private Sub LPRTab_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim livePlugin As List(Of PlugInBase)

        livePlugin = CommandChannelCommands.GetPluginCollection(m_lsi)

        Dim count As Integer = 1
        For Each c As Camera In m_lsi.Server.Cameras
            cboCameras.Items.Add(c)
        Next
        'load all the plugins on this server

        RefreshForm(livePlugin)

    End Sub

    ''' <summary>
    ''' Rebuilds the list from whatever collection the server returned, clearing the current plugin
    ''' along with the old entries.
    ''' </summary>
    Private Sub RefreshForm(ByVal lstPlugin As List(Of PlugInBase))

        lstPluginLPR.Items.Clear()
        m_CurrentPlugin = Nothing
        For Each p As PlugInBase In lstPlugin
            ' Exact type comparison, so types derived from PlugInBase_LPR are not listed.
            If p.GetType Is GetType(PlugInBase_LPR) Then
                lstPluginLPR.Items.Add(p)
            End If
        Next

    End Sub

    Private Sub RefreshFormPlugin(ByVal lstPlugin As PlugInBase_LPR)
        txtPluginName.Text = lstPlugin.PlugInName
        numInterval.Value = lstPlugin._LPRInterval
        SetCamera(lstPlugin.CameraID)
    End Sub


    ''' <summary>
    ''' Linear search by CameraID; if no camera matches, the previous combo selection stays.
    ''' </summary>
    Private Sub SetCamera(ByVal camID As Integer)
        Dim cam As Camera
        For n As Integer = 0 To cboCameras.Items.Count - 1
            ' Items are assumed to be Camera objects, since Load adds only cameras.
            cam = cboCameras.Items(n)
            If cam.CameraID = camID Then
                cboCameras.SelectedIndex = n
                Exit Sub
            End If
        Next
    End Sub
    

    Public Sub New(ByRef lsi As LocalServerItem)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lsi = lsi

    End Sub

    Private Sub lstPluginLPR_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstPluginLPR.SelectedIndexChanged
        ' Clearing the list in RefreshForm also raises this event with no selected item.
        If lstPluginLPR.SelectedItem Is Nothing Then Exit Sub

        m_CurrentPlugin = lstPluginLPR.SelectedItem
        RefreshFormPlugin(m_CurrentPlugin)
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        If lstPluginLPR.SelectedItem Is Nothing Then Exit Sub
        m_CurrentPlugin = lstPluginLPR.SelectedItem
        ' The server returns its updated plugin collection, which replaces the list contents.
        Dim lstPlugin As List(Of PlugInBase) = CommandChannelCommands.DeletePlugin(m_lsi, m_CurrentPlugin)
        RefreshForm(lstPlugin)

    End Sub

    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        If m_CurrentPlugin Is Nothing Then Exit Sub
        If cboCameras.SelectedItem Is Nothing Then Exit Sub
        m_CurrentPlugin.CameraID = CType(cboCameras.SelectedItem, Camera).CameraID
        ' Convert.ToInt32 rounds a Decimal to the nearest even integer, so 2.5 becomes 2.
        m_CurrentPlugin._LPRInterval = Convert.ToInt32(numInterval.Value)
        m_CurrentPlugin.PlugInName = txtPluginName.Text
        Dim lstPlugin As List(Of PlugInBase) = CommandChannelCommands.UpdatePlugin(m_lsi, m_CurrentPlugin)
        RefreshForm(lstPlugin)
    End Sub

    Private Sub btnAddNew_Click(sender As System.Object, e As System.EventArgs) Handles btnAddNew.Click
        ' A new plugin needs both a camera and a non-empty name.
        If cboCameras.SelectedItem Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(txtPluginName.Text) Then Exit Sub

        m_CurrentPlugin = New PlugInBase_LPR()
        m_CurrentPlugin.ServerID = m_lsi.Server.ServerID
        m_CurrentPlugin.CameraID = CType(cboCameras.SelectedItem, Camera).CameraID
        m_CurrentPlugin._LPRInterval = Convert.ToInt32(numInterval.Value)
        m_CurrentPlugin.PlugInName = txtPluginName.Text

        m_CurrentPlugin.PlugInType = Elvivex.LIB.VIPlugin.PluginType.LPR
        m_CurrentPlugin.PluginDriveType = PluginDriveType.None
        ' As with delete and update, the returned collection rebuilds the list and clears
        ' m_CurrentPlugin.
        Dim lstPlugin As List(Of PlugInBase) = CommandChannelCommands.AddNewPlugin(m_lsi, m_CurrentPlugin)
        RefreshForm(lstPlugin)

    End Sub
End Class
