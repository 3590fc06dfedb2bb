''' <summary>
''' Shows a server's plug-ins in a grid as one tab of the server setup dialog. LoadServer fills
''' dgPlugins from the LocalServerItem's plug-in list, turning the type enums into their Description
''' attribute text and camera IDs into camera names. The constructor must be given the item, because
''' the camera and plug-in lookups read m_lsi rather than the lsi passed to LoadServer. Remove sends
''' the selected row's plug-in to CommandChannelCommands.DeletePlugin and refills the grid from the
''' list it returns. The fifth column holds PlugInID, which ties each row back to its plug-in
''' object.
''' </summary>
Public Class ServerPlugin
    Inherits System.Windows.Forms.Form
    Implements ServerSetupInterface

    Dim m_btnApply As Button
    Dim m_bChanged As Boolean = False
    ''' <summary>
    ''' Set by the constructor; GetCameraName reads its Server.Cameras and GetPluginFromDataRow
    ''' reads its ServerPlugins.
    ''' </summary>
    Dim m_lsi As LocalServerItem

    Public Sub New(ByVal lsi As LocalServerItem)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_lsi = lsi

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function GetName() As String Implements ServerSetupInterface.GetName
        Return "Plug-Ins"
    End Function

    Public Sub GetServerChanges(ByRef svr As [LIB].Server) Implements ServerSetupInterface.GetServerChanges

    End Sub

    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID

    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements ServerSetupInterface.GetSetupForm
        Return Me
    End Function

    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    Public Sub LoadServer(ByRef servIn As [LIB].Server, ByRef lsi As UI.LocalServerItem) Implements ServerSetupInterface.LoadServer
        LoadDataGrid(lsi.ServerPlugins)
    End Sub

    Public Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo

    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements ServerSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    Private Sub LoadDataGrid(ByVal lstPlugins As List(Of [LIB].VIPlugin.PlugInBase))
        dgPlugins.Rows.Clear()

        ' Rows are cleared before this check, so a Nothing list leaves an empty grid rather than
        ' stale rows.
        If lstPlugins Is Nothing Then
            Exit Sub
        End If

        For Each pPlugIn As [LIB].VIPlugin.PlugInBase In lstPlugins
            ' Column order matters: GetPluginFromDataRow reads the ID back from cell index 4, so
            ' the ID must stay last.
            Dim sItem() As String = {pPlugIn.PlugInName, GetNameFromType(pPlugIn.PlugInType), GetNameFromType(pPlugIn.PluginDriveType), _
                           GetCameraName(pPlugIn.CameraID), pPlugIn.PlugInID.ToString}
            dgPlugins.Rows.Add(sItem)
        Next
    End Sub

    Private Function GetCameraName(ByVal iCameraID As Integer) As String
        For Each c As [LIB].Camera In m_lsi.Server.Cameras
            If c.CameraID = iCameraID Then
                Return c.CameraName
            End If
        Next

        ' Returned when no camera's ID matches, e.g. CameraID 7 on a server whose cameras have IDs
        ' 1 and 2.
        Return "Not Defined"
    End Function

    Private Function GetNameFromType(ByVal Type As [LIB].VIPlugin.PluginType) As String
        ' Finds the enum member's field by its name and returns its first Description attribute,
        ' falling back to the member name when none is present.
        Dim mi As System.Reflection.FieldInfo = Type.GetType().GetField(Type.ToString())
        Dim attributes() As [LIB].DescriptionAttribute = _
          CType(mi.GetCustomAttributes(GetType([LIB].DescriptionAttribute), False), _
          [LIB].DescriptionAttribute())
        If (Not attributes Is Nothing And attributes.Length > 0) Then
            Return attributes(0).Description
        End If

        Return Type.ToString()
    End Function

    Private Function GetNameFromType(ByVal Type As [LIB].VIPlugin.PluginDriveType) As String
        ' Same lookup as the PluginType overload, applied to the drive type enum.
        Dim mi As System.Reflection.FieldInfo = Type.GetType().GetField(Type.ToString())
        Dim attributes() As [LIB].DescriptionAttribute = _
          CType(mi.GetCustomAttributes(GetType([LIB].DescriptionAttribute), False), _
          [LIB].DescriptionAttribute())
        If (Not attributes Is Nothing And attributes.Length > 0) Then
            Return attributes(0).Description
        End If

        Return Type.ToString()
    End Function


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' Only the first selected row is removed, and nothing happens when no row is selected.
        If dgPlugins.SelectedRows.Count < 1 Then
            Exit Sub
        End If

        Dim drSelected As DataGridViewRow = dgPlugins.SelectedRows.Item(0)
        ' The grid is refilled from the list DeletePlugin returns, not from m_lsi.ServerPlugins.
        Dim lstUpdate As List(Of [LIB].VIPlugin.PlugInBase) = CommandChannelCommands.DeletePlugin(m_lsi, GetPluginFromDataRow(drSelected))
        LoadDataGrid(lstUpdate)
    End Sub

    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
    End Sub

    Private Function GetPluginFromDataRow(ByVal dr As DataGridViewRow) As [LIB].VIPlugin.PlugInBase
        ' Matches on the ID kept in column 4 and returns Nothing when no plug-in in
        ' m_lsi.ServerPlugins has that ID.
        Dim iID As Integer = CInt(dr.Cells(4).Value)
        For Each p As [LIB].VIPlugin.PlugInBase In m_lsi.ServerPlugins
            If p.PlugInID = iID Then
                Return p
            End If
        Next

        Return Nothing
    End Function
End Class
