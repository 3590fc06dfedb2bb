' Provides a modal form for editing one set-door-state action: the door to act on, the state to
' put it in, and the action's name. Initialize must run before the form is shown, because the Load
' handler reads both the action and the local server item it stores. Loading fills the door list
' from that server item and preselects the door whose address matches the action's DoorID. OK
' writes the chosen index, address and name back onto the same action object.
Imports Elvivex.LIB

Public Class ActionSetDoorState
    Implements ActionSetupInterface
    Private m_ActionDoorState As SetDoorState_Action
    Private m_lsi As LocalServerItem
    Public Sub Initialize(ByVal ta As TaskAction, ByRef lsi As LocalServerItem) Implements ActionSetupInterface.Initialize
        m_ActionDoorState = CType(ta, SetDoorState_Action)
        m_lsi = lsi
    End Sub

    ''' <summary>
    ''' Shadows the form's own ShowDialog so that it can also satisfy the interface member.
    ''' </summary>
    Public Shadows Function ShowDialog() As DialogResult Implements ActionSetupInterface.ShowDialog
        Return MyBase.ShowDialog()
    End Function

    Private Sub ActionSetDoorState_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        LoadDoorList()
    End Sub

    Private Sub LoadDoorList()
        Dim myselected As myCombo = Nothing
        txtName.Text = m_ActionDoorState.Name
        Dim dil As List(Of DoorItem) = m_lsi.DoorItems

        cboDoors.Items.Clear()
        cboDoorState.Items.Clear()
        For Each di As DoorItem In dil
            Dim mytag As New myCombo()
            mytag.di = di
            ' Doors are matched by DeviceAddressID, so if several doors share the stored ID, the
            ' last one in the list is preselected.
            If Not m_ActionDoorState Is Nothing AndAlso Not m_ActionDoorState.DoorID Is Nothing AndAlso di.DeviceAddressID = m_ActionDoorState.DoorID Then
                myselected = mytag
            End If

            cboDoors.Items.Add(mytag)
        Next

        If Not myselected Is Nothing Then
            cboDoors.SelectedItem = myselected
        End If

        ' The position of each entry is the stored DoorState code: Unlock is 0 and LockDown is 3.
        cboDoorState.Items.Add("Unlock")
        cboDoorState.Items.Add("Lock")
        cboDoorState.Items.Add("Admit")
        cboDoorState.Items.Add("LockDown")

        ' A stored DoorState above 3 falls back to index 0 (Unlock).
        If Not m_ActionDoorState Is Nothing AndAlso m_ActionDoorState.DoorState <= 3 Then
            cboDoorState.SelectedIndex = m_ActionDoorState.DoorState
        Else
            cboDoorState.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' With no door chosen the click does nothing: the form stays open and the action is left
        ' unchanged.
        If cboDoors.SelectedItem Is Nothing Then
            Exit Sub
        End If
        m_ActionDoorState.DoorState = cboDoorState.SelectedIndex
        Dim combo As myCombo = CType(cboDoors.SelectedItem, myCombo)
        m_ActionDoorState.DoorID = combo.di.DeviceAddressID
        m_ActionDoorState.Name = txtName.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing a modal form without setting DialogResult makes ShowDialog return Cancel, so the
    ''' caller can ignore the action.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Wraps a DoorItem so that the combo box shows its DeviceAddressID while the selection still
    ''' yields the item itself.
    ''' </summary>
    Private Class myCombo
        Public di As DoorItem
        Public Overrides Function Tostring() As String
            Return di.DeviceAddressID
        End Function
    End Class
End Class
