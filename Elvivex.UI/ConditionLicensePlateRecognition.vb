' Edits a license plate recognition condition in a modal dialog. Initialize copies the condition's
' name, trigger sense, plate group, camera and notification mode into the controls, filling the
' group and camera lists from the local server item first so the stored IDs can be matched against
' them. One checked list shows either user names or group names, depending on the notification
' mode, and checks the entries found in the condition's comma-separated user list. OK writes the
' controls back into the same condition object and Cancel leaves it untouched, so Initialize must
' run before the OK button is used.
Imports Elvivex.LIB.ServerFramework
Imports Elvivex.LIB
Public Class ConditionLicensePlateRecognition
    Implements ConditionSetupInterface
    ''' <summary>
    ''' The condition being edited; btnOK_Click writes straight into this object, so the caller sees
    ''' the changes through its own reference.
    ''' </summary>
    Dim m_LicensePlate As LicensePlate_Condition
    Dim m_lsi As LocalServerItem
    ''' <summary>
    ''' The radio button click handlers only reload the checked list once this is True, which
    ''' Initialize sets after the combo boxes are filled.
    ''' </summary>
    Dim m_bLoaded As Boolean = False
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

    End Sub
#Region "ConditionSetupInterface implementations"
    Public Sub Initialize(ByVal tc As Elvivex.LIB.TaskCondition, ByRef lsi As LocalServerItem) Implements ConditionSetupInterface.Initialize
        ' tc must actually be a LicensePlate_Condition, or this conversion throws at run time.
        m_LicensePlate = tc
        m_lsi = lsi
        txtName.Text = m_LicensePlate.Name

        ' Index 0 means trigger on a positive match and index 1 the opposite; btnOK_Click maps the
        ' index back the same way.
        If m_LicensePlate.TriggerOnPositive Then
            cboCondition.SelectedIndex = 0
        Else
            cboCondition.SelectedIndex = 1
        End If
        LoadLicenseGroups()
        LoadCameraList()
        'find the proper list group
        For Each gi As GroupItems In cboGroup.Items
            If gi.lpgi.PlateGroupID = m_LicensePlate.GroupID Then
                cboGroup.SelectedItem = gi
                Exit For
            End If
        Next
        If cboGroup.Items.Count > 0 And cboGroup.SelectedIndex < 0 Then
            cboGroup.SelectedIndex = 0
        End If
        'find the proper camera
        For Each ci As Camera In cboCamera.Items
            If ci.CameraID = m_LicensePlate.CameraID Then
                cboCamera.SelectedItem = ci
                Exit For
            End If
        Next
        m_bLoaded = True
        ' The checked list is filled only for SelectedUsers and Group; for Disabled or All it
        ' stays empty, so GetUserString returns an empty string and OK clears UserList.
        Select Case m_LicensePlate.SendNotification
            Case LicensePlate_Condition.WhoToNotify.Disabled
                rdoDisable.Checked = True
            Case LicensePlate_Condition.WhoToNotify.All
                rdoAll.Checked = True
            Case LicensePlate_Condition.WhoToNotify.SelectedUsers
                rdoSelect.Checked = True
                LoadUserList()
            Case LicensePlate_Condition.WhoToNotify.Group
                rdoGroup.Checked = True
                LoadGroupList()
        End Select
    End Sub
    ''' <summary>
    ''' Loads the list of license plate groups.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadLicenseGroups()
        If m_lsi IsNot Nothing AndAlso m_lsi.LicenseGroups IsNot Nothing Then
            For Each lp As LicensePlateGroupItem In m_lsi.LicenseGroups
                Dim gi As New GroupItems
                gi.lpgi = lp
                cboGroup.Items.Add(gi)
            Next
        End If
        If cboGroup.Items.Count > 0 Then
            cboGroup.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Loads the list of cameras.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadCameraList()
        ' Cameras come from the server plugins, looked up by each plugin's CameraID; a plugin
        ' whose camera is not found is skipped, and two plugins on one camera add it twice.
        If m_lsi IsNot Nothing AndAlso m_lsi.Server IsNot Nothing _
            AndAlso m_lsi.ServerPlugins IsNot Nothing Then
            For Each p As VIPlugin.PlugInBase In m_lsi.ServerPlugins
                Dim ci As [LIB].Camera = m_lsi.Server.Cameras.GetCameraID(p.CameraID)
                If ci IsNot Nothing Then
                    cboCamera.Items.Add(ci)
                End If
            Next
        End If
        If cboCamera.Items.Count > 0 Then
            cboCamera.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Passes through to the form's own modal ShowDialog, so callers that hold only the interface
    ''' get the OK or Cancel result.
    ''' </summary>
    Public Function ShowDialog() As System.Windows.Forms.DialogResult Implements ConditionSetupInterface.ShowDialog
        Return MyBase.ShowDialog()
    End Function
#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_LicensePlate.Name = txtName.Text
        ' With an empty list the condition keeps its old GroupID; the camera check below works the
        ' same way.
        If cboGroup.SelectedIndex >= 0 Then
            Dim gi As GroupItems = cboGroup.SelectedItem
            m_LicensePlate.GroupID = gi.lpgi.PlateGroupID
        End If
        If cboCondition.SelectedIndex = 0 Then
            m_LicensePlate.TriggerOnPositive = True
        Else
            m_LicensePlate.TriggerOnPositive = False
        End If
        If cboCamera.SelectedIndex >= 0 Then
            m_LicensePlate.CameraID = CType(cboCamera.SelectedItem, Camera).CameraID
        End If
        ' Group is the fallback when none of the other three radio buttons is checked.
        If rdoAll.Checked Then
            m_LicensePlate.SendNotification = LicensePlate_Condition.WhoToNotify.All
        ElseIf rdoDisable.Checked Then
            m_LicensePlate.SendNotification = LicensePlate_Condition.WhoToNotify.Disabled
        ElseIf rdoSelect.Checked Then
            m_LicensePlate.SendNotification = LicensePlate_Condition.WhoToNotify.SelectedUsers
        Else
            m_LicensePlate.SendNotification = LicensePlate_Condition.WhoToNotify.Group
        End If
        ' The same field holds user names or group names, depending on SendNotification.
        m_LicensePlate.UserList = GetUserString()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ConditionLicensePlateRecognition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub rdoGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoGroup.Click
        If m_bLoaded Then
            LoadGroupList()
        End If
    End Sub


    Private Sub rdoSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoSelect.Click
        If m_bLoaded Then
            LoadUserList()
        End If
    End Sub
    Private Sub LoadGroupList()
        Dim userlist As String = Nothing
        If m_lsi.UserSetup IsNot Nothing Then
            Dim groups As List(Of Setup_Group) = m_lsi.UserSetup.GetAllGroups()
            ' Wrapping the list in commas makes the search match whole names only: for "ann,bob"
            ' the text ",ann,bob," contains ",bob," but not ",bo,".
            If m_LicensePlate.UserList IsNot Nothing Then
                userlist = "," & m_LicensePlate.UserList & ","
            End If
            clstUsers.Items.Clear()
            For Each g As Setup_Group In groups
                clstUsers.Items.Add(g.GroupName.Trim())
                If userlist IsNot Nothing Then
                    If userlist.IndexOf("," & g.GroupName.Trim() & ",") >= 0 Then
                        Dim ind As Integer = clstUsers.Items.Count - 1
                        clstUsers.SetItemChecked(ind, True)
                    End If
                End If
            Next
        End If
    End Sub
    Private Sub LoadUserList()
        Dim userlist As String = Nothing
        If m_lsi.UserSetup IsNot Nothing Then
            ' Same matching as LoadGroupList, but over user names; the comparison is
            ' case-sensitive and uses trimmed names.
            Dim uals As List(Of Setup_User) = m_lsi.UserSetup.GetAllUsers()
            If m_LicensePlate.UserList IsNot Nothing Then
                userlist = "," & m_LicensePlate.UserList & ","
            End If
            clstUsers.Items.Clear()
            For Each user As Setup_User In uals
                clstUsers.Items.Add(user.UserName.Trim())
                If userlist IsNot Nothing Then
                    If userlist.IndexOf("," & user.UserName.Trim() & ",") >= 0 Then
                        Dim ind As Integer = clstUsers.Items.Count - 1
                        clstUsers.SetItemChecked(ind, True)
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Checked items "ann" and "bob" build ",ann,bob", and Substring(1) drops the leading comma to
    ''' give "ann,bob"; with nothing checked the result is an empty string.
    ''' </summary>
    Private Function GetUserString() As String
        Dim sRet As String = String.Empty
        For Each s As String In clstUsers.CheckedItems
            sRet &= "," & s.Trim()
        Next
        If sRet.Length > 0 Then
            sRet = sRet.Substring(1)
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Wraps a plate group so the combo box shows its PlateGroupName through ToString while keeping
    ''' the item for its PlateGroupID.
    ''' </summary>
    Private Class GroupItems
        Public lpgi As LicensePlateGroupItem
        Public Overrides Function ToString() As String
            Return lpgi.PlateGroupName
        End Function
    End Class
End Class
