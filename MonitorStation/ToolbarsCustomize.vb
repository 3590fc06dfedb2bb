' Windows Forms dialog for editing custom toolbar buttons and toolbars, each listed in its own
' grid. On load, both grids are filled from the stored data sets of CustomToolbarButton and
' CustomToolbar. The add dialogs store a new item right away and then reload the grid. The
' properties dialogs edit the selected row and then save that whole grid. Deletes only remove grid
' rows, so they are written when OK saves both grids or when a later properties edit saves that
' grid; Cancel just closes.
Imports Elvivex.RES

Public Class ToolbarsCustomize
    Dim m_imgList As ImageList

    Private Sub btnNewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewButton.Click
        Dim NewButtonWnd As New ToolbarButtonsAddNew
        If NewButtonWnd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim newButton As CustomToolbarButton = NewButtonWnd.GetCustomButton
            CustomToolbarButton.AddButtonToConfigure(newButton)
            LoadButtonList()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the button grid from the first table of GetAllButtons, one grid row per data row in
    ''' stored order.
    ''' </summary>
    Private Sub LoadButtonList()
        Dim index As Integer = 1
        Dim oneRow() As Object
        dgButtons.Rows.Clear()
        Dim dataSet = CustomToolbarButton.GetAllButtons
        For Each dr As DataRow In dataSet.Tables(0).Rows
            Dim buttonImage As Image
            ' If the image lookup throws, the row is still added, with an empty image cell.
            Try
                buttonImage = ImageManagement.GetActionImg(ImageManagement.GetActionIndex(dr("ImageName")))
            Catch ex As Exception
                buttonImage = Nothing
            End Try
            If ImageManagement.GetActionIndex(dr("ImageName")) > 0 Then
            End If
            ' Values go in by position, so this order (image, name, tooltip, action, image name,
            ' show text) must match the grid's column order. SaveButtonInfo reads the same cells
            ' back by column name.
            oneRow = New Object() {buttonImage, dr("Name").ToString(), dr("BubbleText"), dr("Action"), dr("ImageName"), dr("ShowText")}
            dgButtons.Rows.Add(oneRow)
        Next
    End Sub

    ''' <summary>
    ''' Fills the toolbar grid with each stored toolbar's name and its Buttons value, exactly as
    ''' stored.
    ''' </summary>
    Private Sub LoadToolbarList()
        dgToolbars.Rows.Clear()
        Dim oneRow() As Object
        Dim dataSet = CustomToolbar.GetAllToolbars
        For Each dr As DataRow In dataSet.Tables(0).Rows
            oneRow = New Object() {dr("Name").ToString(), dr("Buttons")}
            dgToolbars.Rows.Add(oneRow)
        Next
    End Sub

    Private Sub ToolbarsCustomize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_imgList = ImageManagement.GetNewMainImgList()
        Me.Icon = My.Resources.OEMManagement.viewer
        LoadButtonList()
        LoadToolbarList()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim NewToolbarWnd As New ToolbarsAddNew
        If NewToolbarWnd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim newToobar As CustomToolbar = NewToolbarWnd.GetCustomToolbar
            CustomToolbar.AddNewToolbar(newToobar)
            LoadToolbarList()
            ' Buttons made in that dialog are stored already; OK saves the button list from this grid.
            LoadButtonList()
        End If
    End Sub

    ''' <summary>
    ''' Buttons are written before toolbars, and both are written from the grids as they now stand.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveButtonInfo()
        SaveToolbarInfo()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a new data set from every grid row, in display order. Rows removed from the grid are
    ''' therefore left out of what SaveAllButtons receives.
    ''' </summary>
    Private Sub SaveButtonInfo()
        Dim dts = CustomToolbarButton.MakeDataSet()
        For Each drv As DataGridViewRow In dgButtons.Rows
            Dim dr As DataRow = dts.Tables(0).NewRow
            dr("Name") = drv.Cells("clmBName").Value
            ' The grid has no type column, so every saved button is given the TextButton type.
            dr("Type") = CustomToolbarButton.CustomToolbarType.TextButton
            dr("BubbleText") = drv.Cells("clmBToolTipText").Value
            dr("Action") = drv.Cells("clmActionIndex").Value
            dr("ImageName") = drv.Cells("clmImageIndex").Value
            dr("ShowText") = drv.Cells("clmBShowText").Value
            dts.Tables(0).Rows.Add(dr)
        Next
        CustomToolbarButton.SaveAllButtons(dts)
    End Sub

    ''' <summary>
    ''' Same pattern as SaveButtonInfo: one data row per toolbar grid row, handed to
    ''' SaveAllToolbars.
    ''' </summary>
    Private Sub SaveToolbarInfo()
        Dim dts = CustomToolbar.MakeDataSet()
        For Each drv As DataGridViewRow In dgToolbars.Rows
            Dim dr As DataRow = dts.Tables(0).NewRow
            dr("Name") = drv.Cells("clmTbName").Value
            dr("Buttons") = drv.Cells("clmTbButtons").Value
            dts.Tables(0).Rows.Add(dr)
        Next
        CustomToolbar.SaveAllToolbars(dts)
    End Sub

    ''' <summary>
    ''' Edits only the first selected row. With no selection, the dialog is created but never shown.
    ''' </summary>
    Private Sub btnPropertiesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropertiesButton.Click
        Dim drv As DataGridViewRow = Nothing
        Dim propWnd As New ToolbarButtonsAddNew
        If dgButtons.SelectedRows.Count > 0 Then
            drv = dgButtons.SelectedRows(0)
            propWnd.SetPropertiesInfo(drv.Cells("clmBName").Value.ToString, _
                                      drv.Cells("clmBToolTipText").Value.ToString)
            propWnd.chkShowText.Checked = CBool(drv.Cells("clmBShowText").Value)
            propWnd.SetActionType(CInt(drv.Cells("clmActionIndex").Value))
            propWnd.SetLayoutImage(drv.Cells("clmImageIndex").Value)
            If propWnd.ShowDialog = Windows.Forms.DialogResult.OK Then
                drv.Cells("clmBName").Value = propWnd.txtName.Text
                drv.Cells("clmBToolTipText").Value = propWnd.txtMouseOver.Text
                ' With no image chosen in the combo box, the image column holds an empty string
                ' rather than a list item.
                If propWnd.cboImages.SelectedIndex < 0 Then
                    drv.Cells("clmImageIndex").Value = ""
                Else
                    drv.Cells("clmImageIndex").Value = propWnd.cboImages.Items(propWnd.cboImages.SelectedIndex)
                End If
                drv.Cells("clmBShowText").Value = propWnd.chkShowText.Checked
                ' The action column stores the index that MSTypes.GetActionIndex returns for the
                ' selected action, not the action text.
                drv.Cells("clmActionIndex").Value = MSTypes.GetActionIndex(propWnd.lstAction.SelectedItem)
                ' Saving here writes the entire button grid, so any rows deleted earlier in this
                ' session are persisted as well.
                SaveButtonInfo()
            End If
        End If
    End Sub

    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        Dim drv As DataGridViewRow = Nothing
        Dim propWnd As New ToolbarsAddNew
        If dgToolbars.SelectedRows.Count > 0 Then
            drv = dgToolbars.SelectedRows(0)
            propWnd.SetPropertiesInfo(drv.Cells("clmTbName").Value.ToString, _
                                       drv.Cells("clmTbButtons").Value.ToString)
            If propWnd.ShowDialog = Windows.Forms.DialogResult.OK Then
                drv.Cells("clmTbName").Value = propWnd.txtToolbarName.Text
                ' The button list comes back from the dialog and replaces the cell value.
                ' SaveToolbarInfo then writes the whole toolbar grid, including earlier deletions.
                drv.Cells("clmTbButtons").Value = propWnd.GetButtonList
                SaveToolbarInfo()
            End If
        End If
    End Sub

    Private Sub btnDeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteButton.Click
        Dim drv As DataGridViewRow = Nothing
        ' With no selection, the delete and properties buttons for this grid are disabled and
        ' nothing is removed.
        If dgButtons.SelectedRows.Count = 0 Then
            btnDeleteButton.Enabled = False
            btnPropertiesButton.Enabled = False
            Exit Sub
        Else
            drv = dgButtons.SelectedRows(0)
        End If
        ' Only the grid row is removed. The stored data changes when OK or a button properties
        ' save writes the grid.
        dgButtons.Rows.Remove(drv)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim drv As DataGridViewRow = Nothing
        ' Mirrors the button delete: with no selection, both toolbar action buttons are disabled.
        If dgToolbars.SelectedRows.Count = 0 Then
            btnDelete.Enabled = False
            btnProperties.Enabled = False
            Exit Sub
        Else
            drv = dgToolbars.SelectedRows(0)
        End If
        ' The row leaves the grid only. It stays stored until OK or a toolbar properties save
        ' writes the grid.
        dgToolbars.Rows.Remove(drv)
    End Sub
End Class
