''' <summary>
''' A dialog for building a toolbar from named buttons. It fills lvAvailable with every name from
''' CustomToolbarButton.GetAllButtons and lets the user copy names into lvSelected. A caller can
''' call SetPropertiesInfo before the form loads, so that Load fills in the name and preselects the
''' stored comma-separated buttons; otherwise Load starts a new toolbar called "Toolbar 1". After
''' the dialog closes, GetCustomToolbar and GetButtonList read the selection back as one
''' comma-joined string.
''' </summary>
Public Class ToolbarsAddNew

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim tbNewButton As New ToolbarButtonsAddNew

        If tbNewButton.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim btnNew As CustomToolbarButton = tbNewButton.GetCustomButton
            ' Reload the list once the new button is stored, so its name can be picked straight
            ' away.
            CustomToolbarButton.AddButtonToConfigure(btnNew)
            LoadAvailableList()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the "Name" column of the first table only; items already in
    ''' lvSelected are not touched.
    ''' </summary>
    Sub LoadAvailableList()
        lvAvailable.Items.Clear()
        Dim ds As DataSet = CustomToolbarButton.GetAllButtons()

        For Each toolbarRow As DataRow In ds.Tables(0).Rows
            lvAvailable.Items.Add(toolbarRow("Name"))
        Next
    End Sub

    Private Sub ToolbarsAddNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.OEMManagement.viewer

        LoadAvailableList()

        If m_tbCurrentToolbar Is Nothing Then
            txtToolbarName.Text = "Toolbar 1"
            m_tbCurrentToolbar = New CustomToolbar()
            Exit Sub
        End If

        Me.Text = m_tbCurrentToolbar.Name + " " + My.Resources.Properties
        txtToolbarName.Text = m_tbCurrentToolbar.Name
        ' The split does not trim, so a stored "A, B" gives " B", which matches no item and is
        ' dropped.
        Dim arrNames() As String = m_tbCurrentToolbar.Buttons.Split(",")

        ' Outer loop over stored names keeps their saved order; a stored name missing from
        ' lvAvailable is skipped without notice.
        For Each strName As String In arrNames

            For Each lvItem As ListViewItem In lvAvailable.Items
                If lvItem.Text = strName Then
                    Dim newItem As New ListViewItem
                    newItem.Text = lvItem.Text
                    lvSelected.Items.Add(newItem)
                End If
            Next
        Next

    End Sub

    Dim m_tbCurrentToolbar As CustomToolbar = Nothing
    Public Function GetToolbar() As CustomToolbar
        Return m_tbCurrentToolbar
    End Function

    ''' <summary>
    ''' Nothing checks for duplicates, so adding the same name twice lists it twice in lvSelected.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click, lvAvailable.DoubleClick
        For Each lvItem As ListViewItem In lvAvailable.SelectedItems
            Dim newItem As New ListViewItem
            newItem.Text = lvItem.Text
            lvSelected.Items.Add(newItem)
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click, lvSelected.DoubleClick
        For Each lvItem As ListViewItem In lvSelected.SelectedItems
            lvSelected.Items.Remove(lvItem)
        Next
    End Sub

    Public Function GetCustomToolbar() As CustomToolbar
        Dim tbNew As New CustomToolbar
        Dim strButtons As String = String.Empty
        Dim iNumButtons As Integer = 0
        tbNew.Name = txtToolbarName.Text

        For Each lvItem As ListViewItem In lvSelected.Items
            ' Puts a comma before every name except the first: items A, B, C give "A,B,C", and an
            ' empty list gives an empty string.
            If iNumButtons > 0 Then strButtons &= ","
            strButtons &= lvItem.Text
            iNumButtons += 1
        Next

        tbNew.Buttons = strButtons

        Return tbNew
    End Function

    ''' <summary>
    ''' Only has an effect if called before the form's Load event, because Load reads
    ''' m_tbCurrentToolbar to preselect buttons.
    ''' </summary>
    Public Sub SetPropertiesInfo(ByVal strName As String, ByVal strButtons As String)
        m_tbCurrentToolbar = New CustomToolbar()
        m_tbCurrentToolbar.Name = strName
        m_tbCurrentToolbar.Buttons = strButtons
    End Sub

    Public Function GetButtonList() As String
        Dim iNumButtons As Integer = 0
        Dim strButtons As String = String.Empty
        For Each lvItem As ListViewItem In lvSelected.Items
            If iNumButtons > 0 Then strButtons &= ","
            iNumButtons += 1
            strButtons &= lvItem.Text
        Next

        Return strButtons
    End Function

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

    End Sub
End Class
