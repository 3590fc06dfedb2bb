Imports Elvivex.LIB

''' <summary>
''' Edits one door of the access control: its name, type and the camera that watches it. OK
''' sends the door to the server.
''' </summary>
Public Class DoorProperties
    Inherits Form

    Private ReadOnly m_lsi As LocalServerItem
    Private m_Door As DoorItem

    Private ReadOnly txtName As New TextBox With {.Location = New Point(110, 10), .Width = 220}
    Private ReadOnly txtAddress As New TextBox With {.Location = New Point(110, 40), .Width = 220, .ReadOnly = True}
    Private ReadOnly cboType As New ComboBox With {.Location = New Point(110, 70), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly cboCamera As New ComboBox With {.Location = New Point(110, 100), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(160, 136)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(250, 136)}

    Public Sub New(ByVal lsi As LocalServerItem, ByVal aryLsi As ArrayList)
        m_lsi = lsi
        Text = My.Resources.Doors
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(345, 172)
        Dim labels() As String = {"Name:", "Address:", "Type:", "Camera:"}
        For i As Integer = 0 To labels.Length - 1
            Controls.Add(New Label With {.Text = labels(i), .Location = New Point(10, 13 + i * 30), .AutoSize = True})
        Next
        Controls.AddRange(New Control() {txtName, txtAddress, cboType, cboCamera, btnOK, btnCancel})
        cboType.Items.AddRange([Enum].GetNames(GetType(DoorItem.DoorItemType)))
        cboCamera.Items.Add(New myCameraCombo With {.MyName = "(none)"})
        If lsi IsNot Nothing AndAlso lsi.Server IsNot Nothing Then
            For Each cam As Camera In lsi.Server.Cameras
                cboCamera.Items.Add(New myCameraCombo With {.MyCamera = cam, .MyName = cam.CameraName})
            Next
        End If
        CancelButton = btnCancel
    End Sub

    ''' <summary>The door shown; setting it fills the boxes.</summary>
    Public Property DoorItem() As DoorItem
        Get
            Return m_Door
        End Get
        Set(ByVal value As DoorItem)
            m_Door = value
            txtName.Text = value.DoorName
            txtAddress.Text = value.DeviceAddressID
            cboType.SelectedIndex = CInt(value.DoorType)
            cboCamera.SelectedIndex = 0
            For i As Integer = 1 To cboCamera.Items.Count - 1
                If CType(cboCamera.Items(i), myCameraCombo).MyCamera.CameraID = value.CameraID Then cboCamera.SelectedIndex = i
            Next
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        m_Door.DoorName = txtName.Text
        m_Door.DoorType = CType(cboType.SelectedIndex, DoorItem.DoorItemType)
        Dim cc As myCameraCombo = CType(cboCamera.SelectedItem, myCameraCombo)
        m_Door.CameraID = If(cc.MyCamera Is Nothing, 0, cc.MyCamera.CameraID)
        CommandChannelCommands.UpdateDoorItem(m_Door, m_lsi)
        DialogResult = DialogResult.OK
    End Sub
End Class
