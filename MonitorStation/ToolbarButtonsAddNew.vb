' A dialog that gathers the settings for a custom toolbar button (name, hover text, show-text
' flag, image and action) and returns them as a CustomToolbarButton. The caller may first call
' SetPropertiesInfo, SetActionType and SetLayoutImage to edit an existing button. The Load handler
' fills both lists, then either picks a free default name or preselects the stored values. OK
' closes the form, and GetCustomButton then reads the controls back.
Imports Elvivex.RES

Public Class ToolbarButtonsAddNew

    ''' <summary>
    ''' Reads the current control values, so it is meant to be called after the dialog returns OK.
    ''' With no action selected, the button gets UndefinedAction.
    ''' </summary>
    Public Function GetCustomButton() As CustomToolbarButton
        Dim btnNew As New CustomToolbarButton
        Dim strAction As String = String.Empty

        btnNew.Name = txtName.Text
        btnNew.BubbleText = txtMouseOver.Text
        btnNew.ShowText = chkShowText.Checked
        btnNew.ImageName = cboImages.Items(cboImages.SelectedIndex)
        '---get the type of action
        If lstAction.SelectedItem IsNot Nothing Then
            strAction = CStr(lstAction.SelectedItem)
            btnNew.Action = MSTypes.GetActionIndex(strAction)
        Else
            btnNew.Action = MSTypes.Actions.UndefinedAction
        End If

        Return btnNew
    End Function

    ''' <summary>
    ''' Set by SetPropertiesInfo to switch the form to editing mode. Load then skips the default
    ''' name, and OK skips the duplicate check, since the edited button already owns its name.
    ''' </summary>
    Private m_bProperties As Boolean = False

    Public Sub SetPropertiesInfo(ByVal strName As String, ByVal strBubble As String)
        txtName.Text = strName
        txtMouseOver.Text = strBubble
        Me.Text = strName & " " & My.Resources.Properties
        m_bProperties = True
    End Sub

    ''' <summary>
    ''' Kept until Load, because the action list is still empty when the caller sets it.
    ''' </summary>
    Private m_iAction As Integer = 0
    Public Sub SetActionType(ByVal iAction As Integer)
        m_iAction = iAction
    End Sub

    Private m_strImage As String = String.Empty
    Public Sub SetLayoutImage(ByVal strName As String)
        m_strImage = strName
    End Sub

    ''' <summary>
    ''' Runs only from Load, after both lists are filled. If there is no match, the current
    ''' selection stays, so the image combo keeps index 0.
    ''' </summary>
    Private Sub SetPropertiesActionType()
        Dim strAction As String = MSTypes.GetActionName(m_iAction)
        '-----set the action type
        For iCnt As Integer = 0 To lstAction.Items.Count - 1
            If lstAction.Items(iCnt) Is strAction Then
                lstAction.SelectedIndex = iCnt
                Exit For
            End If
        Next
        '------ set the image name
        For iCnt As Integer = 0 To cboImages.Items.Count - 1
            If cboImages.Items(iCnt) = m_strImage Then
                cboImages.SelectedIndex = iCnt
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Asks for names from index 1 upward until GetActionName returns Nothing, so list position
    ''' plus one equals the action index. For example, if indices 1 to 3 have names, the list holds
    ''' three entries.
    ''' </summary>
    Private Sub LoadActionList()
        Dim iAction As MSTypes.Actions = MSTypes.Actions.ExitProgram
        Dim iInc As Integer = 1
        '-- load the list box
        lstAction.Items.Clear()
        Dim strAction As String = MSTypes.GetActionName(iInc)
        While (Not strAction Is Nothing)
            lstAction.Items.Add(strAction)
            iInc += 1
            strAction = MSTypes.GetActionName(iInc)
        End While
    End Sub

    Private Sub ToolbarButtonsAddNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim iInc As Integer = 1

        Icon = My.Resources.OEMManagement.viewer()
        LoadActionList()
        LoadImageCombo()
        If cboImages.Items.Count > 0 Then
            cboImages.SelectedIndex = 0
        End If
        If Not m_bProperties Then
            ' Probes "Button 1", "Button 2" and so on. If the first two are taken, the name
            ' becomes "Button 3".
            While (Not CustomToolbarButton.IsNameAvailable("Button " & iInc))
                iInc += 1
            End While
            txtName.Text = "Button " & iInc
        Else
            SetPropertiesActionType()
        End If
    End Sub

    Private Sub LoadImageCombo()

        cboImages.DataSource = ImageManagement.GetActionImgNames()

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Not m_bProperties Then
            '-- check to see if the name is available
            If Not CustomToolbarButton.IsNameAvailable(txtName.Text) Then
                MessageBox.Show(My.Resources.ErrorDuplicateName, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Leaves the dialog open so the user can change the name.
                Exit Sub
            End If
        End If
        ' Setting DialogResult on a modal form closes it and hands OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub cboImages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboImages.SelectedIndexChanged
        Dim iAction As Integer
        Dim strAction As String

        ' SelectedIndex is -1 when nothing is selected, and indexing Items with it would fail.
        If cboImages.SelectedIndex < 0 Then
            Exit Sub
        End If
        strAction = cboImages.Items(cboImages.SelectedIndex)
        ' Maps the image name to its index, then loads that image for the preview.
        iAction = ImageManagement.GetActionIndex(strAction)
        picPreview.Image = ImageManagement.GetActionImg(iAction)
    End Sub

    Private Sub chkShowText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowText.CheckedChanged
        txtPreview.Visible = chkShowText.Checked
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        txtPreview.Text = txtName.Text
    End Sub

End Class
