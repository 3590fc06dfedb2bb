Imports Elvivex.LIB

''' <summary>
''' One license plate: entered or edited in the plate list, or shown read-only as the alarm of a
''' recognised plate.
''' </summary>
Public Class LicensePlateAdd
    Inherits Form

    Private ReadOnly txtPlate As New TextBox With {.Location = New Point(80, 10), .Width = 180, .CharacterCasing = CharacterCasing.Upper}
    Private ReadOnly btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(100, 44)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(185, 44)}
    Private m_iLicenseID As Integer
    Private m_iGroup As Integer

    ''' <summary>The server the plate was recognised on.</summary>
    Public Property LSI As LocalServerItem

    Public Sub New()
        Text = "License plate"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(270, 78)
        Controls.Add(New Label With {.Text = "Plate:", .Location = New Point(10, 13), .AutoSize = True})
        Controls.AddRange(New Control() {txtPlate, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public Sub SetLicensePlate(ByVal lpi As LicensePlateItem)
        m_iLicenseID = lpi.LicenseID
        m_iGroup = lpi.LicenseGroups
        txtPlate.Text = lpi.LicensePlate
    End Sub

    ''' <summary>A new plate item from the box, with the ID and group of the plate it was set to.</summary>
    Public Function GetLicensePlate() As LicensePlateItem
        Return New LicensePlateItem With {.LicenseID = m_iLicenseID, .LicensePlate = txtPlate.Text.Trim(), .LicenseGroups = m_iGroup}
    End Function

    ''' <summary>Shows the plate without letting it be changed, as an alarm.</summary>
    Public Sub SetAsReadOnly()
        txtPlate.ReadOnly = True
        btnOK.Visible = False
        btnCancel.Text = "Close"
        AddHandler btnCancel.Click, Sub() Close()
    End Sub
End Class

''' <summary>A plate group: its name and description, for a new group or one being changed.</summary>
Public Class LicensePlateGroupAdd
    Inherits Form

    Private Shared s_iNextNewID As Integer = 0
    Private ReadOnly txtName As New TextBox With {.Location = New Point(90, 10), .Width = 200}
    Private ReadOnly txtDescription As New TextBox With {.Location = New Point(90, 40), .Width = 200}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(130, 74)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(215, 74)}
    Private m_iGroupID As Integer

    Public Sub New()
        Text = "Plate group"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(300, 108)
        Controls.Add(New Label With {.Text = "Name:", .Location = New Point(10, 13), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Description:", .Location = New Point(10, 43), .AutoSize = True})
        Controls.AddRange(New Control() {txtName, txtDescription, btnOK, btnCancel})
        CancelButton = btnCancel
        ' A new group gets a negative ID until the server stores it.
        s_iNextNewID -= 1
        m_iGroupID = s_iNextNewID
    End Sub

    Public Sub SetToModify(ByVal gi As LicensePlateGroupItem)
        m_iGroupID = gi.PlateGroupID
        txtName.Text = gi.PlateGroupName
        txtDescription.Text = gi.PlateGroupDescription
    End Sub

    Public Function GetNewGroup() As LicensePlateGroupItem
        Return New LicensePlateGroupItem With {.PlateGroupID = m_iGroupID, .PlateGroupName = txtName.Text.Trim(), .PlateGroupDescription = txtDescription.Text.Trim()}
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If txtName.Text.Trim().Length = 0 Then Return
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>
''' Reads plates from a CSV file: one plate a line, optionally followed by the name of its group
''' (else the group chosen here).
''' </summary>
Public Class LicenseImportFromCSV
    Inherits Form

    Private ReadOnly txtFile As New TextBox With {.Location = New Point(60, 10), .Width = 220}
    Private WithEvents btnBrowse As New Button With {.Text = "...", .Location = New Point(286, 9), .Width = 30}
    Private ReadOnly cboGroup As New ComboBox With {.Location = New Point(60, 40), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(150, 74)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(235, 74)}
    Private m_lstGroups As New List(Of LicensePlateGroupItem)

    Public Sub New()
        Text = "Import plates"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(325, 108)
        Controls.Add(New Label With {.Text = "File:", .Location = New Point(10, 13), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Group:", .Location = New Point(10, 43), .AutoSize = True})
        Controls.AddRange(New Control() {txtFile, btnBrowse, cboGroup, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public Property Groups() As List(Of LicensePlateGroupItem)
        Get
            Return m_lstGroups
        End Get
        Set(ByVal value As List(Of LicensePlateGroupItem))
            m_lstGroups = If(value, New List(Of LicensePlateGroupItem))
            cboGroup.Items.Clear()
            cboGroup.Items.AddRange(m_lstGroups.ToArray())
            If cboGroup.Items.Count > 0 Then cboGroup.SelectedIndex = 0
        End Set
    End Property

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog With {.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"}
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlg.FileName
        End Using
    End Sub

    ''' <summary>The plates of the file; empty when the file can't be read.</summary>
    Public Function GetImportedLicenses() As List(Of LicensePlateItem)
        Dim lst As New List(Of LicensePlateItem)
        If Not IO.File.Exists(txtFile.Text) Then Return lst
        Dim gDefault As LicensePlateGroupItem = TryCast(cboGroup.SelectedItem, LicensePlateGroupItem)
        For Each strLine As String In IO.File.ReadAllLines(txtFile.Text)
            Dim parts() As String = strLine.Split(","c)
            Dim strPlate As String = parts(0).Trim().ToUpperInvariant()
            If strPlate.Length = 0 Then Continue For
            Dim g As LicensePlateGroupItem = gDefault
            If parts.Length > 1 Then
                Dim strGroup As String = parts(1).Trim()
                g = If(m_lstGroups.FirstOrDefault(Function(x) String.Equals(x.PlateGroupName, strGroup, StringComparison.OrdinalIgnoreCase)), gDefault)
            End If
            lst.Add(New LicensePlateItem With {.LicensePlate = strPlate, .LicenseGroups = If(g Is Nothing, 0, g.PlateGroupID)})
        Next
        Return lst
    End Function
End Class
