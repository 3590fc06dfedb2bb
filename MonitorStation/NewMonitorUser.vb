' Dialog for entering or editing one monitor user. The constructor fills the group checklist,
' SetToProperties preloads an existing user's values for an edit, and GetGroups returns the
' checked group names once the dialog has closed. The name "Administrator" is locked as admin when
' edited and refused as a new name.
Option Explicit On
Public Class NewMonitorUser
    ''' <summary>
    ''' Needs the constructor's group items to be present. Example: "A, B" splits into "A" and " B",
    ''' which are trimmed to "A" and "B"; names not in the list are skipped.
    ''' </summary>
    Public Sub SetToProperties(ByVal strUser As String, ByVal strPass As String, ByVal bAdmin As Boolean, ByVal bAllServers As Boolean, ByVal strGroups As String)
        Me.Text = strUser & " " & My.Resources.Resources.Properties
        txtUser.Text = strUser
        If txtUser.Text = "Administrator" Then
            txtUser.ReadOnly = True
            chkAdmin.Enabled = False
            chkAdmin.Enabled = False
            chkAdmin.Checked = True
        End If
        ' Admin stays checked for "Administrator" whatever bAdmin says.
        chkAdmin.Checked = bAdmin Or txtUser.Text = "Administrator"
        chkAllServers.Checked = bAllServers
        txtPassword.Text = strPass
        '
        Dim strGroupArray() As String = strGroups.Split(CChar(","))
        Dim group As String
        Dim intIndex As Integer
        For Each group In strGroupArray
            group = group.Trim
            intIndex = Me.clbGroups.FindStringExact(group)
            If intIndex <> -1 Then
                Me.clbGroups.SetItemCheckState(intIndex, CheckState.Checked)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the checked items in list order, or an empty ArrayList when none are checked.
    ''' </summary>
    Public Function GetGroups() As ArrayList
        Dim item As String
        Dim returnValue As New ArrayList

        For Each item In Me.clbGroups.CheckedItems()
            returnValue.Add(item)
        Next

        Return returnValue
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' ReadOnly is set only by SetToProperties for an existing Administrator, so it tells an
        ' edit apart from a newly typed name.
        If txtUser.Text = "Administrator" And txtUser.ReadOnly = False Then
            MessageBox.Show(My.Resources.Resources.ErrorAdministratorCreate, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Setting a result other than OK closes the modal dialog, so the caller skips its OK
            ' branch.
            Me.DialogResult = Windows.Forms.DialogResult.Ignore
            Return
        End If
        Me.Close()
    End Sub

    Private Sub NewMonitorUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()
    End Sub
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        '
        Dim arrGroups As ArrayList = ServersGroupNode.GetServersGroups()
        Dim item As String
        '
        For Each item In arrGroups
            Me.clbGroups.Items.Add(item)
        Next
    End Sub
End Class
