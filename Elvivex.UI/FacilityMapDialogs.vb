Imports Elvivex.LIB

''' <summary>
''' Edits a facility map: its picture with the camera icons placed on it. Choosing a camera and
''' clicking the picture places the camera there; Remove drops the selected icon; OK sends the
''' map to the server.
''' </summary>
Public Class FacilityMapSetup
    Inherits Form

    Private ReadOnly m_lsi As LocalServerItem
    Private m_Map As FaciltyMap
    Private WithEvents picMap As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.StretchImage, .BackColor = Color.White}
    Private ReadOnly pnlSide As New Panel With {.Dock = DockStyle.Right, .Width = 200}
    Private ReadOnly cboCamera As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Private ReadOnly lstItems As New ListBox With {.Dock = DockStyle.Fill}
    Private WithEvents btnRemove As New Button With {.Text = "Remove", .Dock = DockStyle.Bottom}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New(ByVal lsi As LocalServerItem, ByVal aryLsi As ArrayList)
        m_lsi = lsi
        Text = My.Resources.FacilityMap
        Size = New Size(800, 560)
        pnlSide.Controls.AddRange(New Control() {lstItems, cboCamera, btnRemove, btnOK})
        Controls.AddRange(New Control() {picMap, pnlSide})
        If lsi IsNot Nothing AndAlso lsi.Server IsNot Nothing Then
            For Each cam As Camera In lsi.Server.Cameras
                cboCamera.Items.Add(cam)
            Next
        End If
        cboCamera.DisplayMember = "CameraName"
    End Sub

    Public Sub SetFacilityMap(ByVal map As FaciltyMap)
        m_Map = If(map, New FaciltyMap)
        picMap.Image = m_Map.MapImage
        ShowItems()
    End Sub

    ''' <summary>A new map with this picture and name.</summary>
    Public Sub SetFacilityMap(ByVal imgMap As Image, ByVal strName As String)
        SetFacilityMap(New FaciltyMap With {.MapImage = imgMap, .Name = strName})
    End Sub

    Private Sub ShowItems()
        lstItems.Items.Clear()
        For Each fmi As FacilityMapItem In m_Map.FacilityMapItems
            lstItems.Items.Add(String.Format("{0} ({1:0}%, {2:0}%)", fmi.Name, fmi.X_Percent * 100, fmi.Y_Percent * 100))
        Next
        picMap.Invalidate()
    End Sub

    Private Sub picMap_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picMap.MouseClick
        Dim cam As Camera = TryCast(cboCamera.SelectedItem, Camera)
        If cam Is Nothing OrElse m_Map Is Nothing OrElse picMap.Width = 0 OrElse picMap.Height = 0 Then Return
        m_Map.FacilityMapItems.Add(New FacilityMapItem With {.Name = cam.CameraName, .LinkType = VITypes.FacilityMapItemTypes.Camera, .LinkID = cam.CameraID,
                                                             .X_Percent = e.X / picMap.Width, .Y_Percent = e.Y / picMap.Height})
        ShowItems()
    End Sub

    Private Sub picMap_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picMap.Paint
        If m_Map Is Nothing Then Return
        For Each fmi As FacilityMapItem In m_Map.FacilityMapItems
            Dim x As Integer = CInt(fmi.X_Percent * picMap.Width), y As Integer = CInt(fmi.Y_Percent * picMap.Height)
            e.Graphics.FillEllipse(Brushes.Red, x - 5, y - 5, 10, 10)
            e.Graphics.DrawString(fmi.Name, Font, Brushes.Black, x + 6, y - 6)
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        If lstItems.SelectedIndex < 0 Then Return
        m_Map.FacilityMapItems.RemoveAt(lstItems.SelectedIndex)
        ShowItems()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        CommandChannelCommands.SetFacilityMap(m_Map, m_lsi)
        DialogResult = DialogResult.OK
        If Not Modal Then Close()
    End Sub
End Class

''' <summary>Asks for the name and the picture of a new facility map.</summary>
Public Class FacilityMapSetupNewMap
    Inherits Form

    Friend txtMapName As New TextBox With {.Location = New Point(80, 10), .Width = 220}
    Private ReadOnly txtFile As New TextBox With {.Location = New Point(80, 40), .Width = 185, .ReadOnly = True}
    Private WithEvents btnBrowse As New Button With {.Text = "...", .Location = New Point(270, 39), .Width = 30}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(135, 74)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(220, 74)}

    ''' <summary>The chosen picture.</summary>
    Public Property Map As Image

    Public Sub New()
        Text = My.Resources.FacilityMap
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(310, 108)
        Controls.Add(New Label With {.Text = "Name:", .Location = New Point(10, 13), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Picture:", .Location = New Point(10, 43), .AutoSize = True})
        Controls.AddRange(New Control() {txtMapName, txtFile, btnBrowse, btnOK, btnCancel})
        CancelButton = btnCancel
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog With {.Filter = "Pictures (*.bmp;*.jpg;*.png;*.gif)|*.bmp;*.jpg;*.jpeg;*.png;*.gif"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                Map = Image.FromFile(dlg.FileName)
                txtFile.Text = dlg.FileName
            Catch ex As Exception
                MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If txtMapName.Text.Trim().Length = 0 OrElse Map Is Nothing Then Return
        DialogResult = DialogResult.OK
    End Sub
End Class

''' <summary>Asks for a new name of a facility map, showing the old one.</summary>
Public Class FacilityMapRenameName
    Inherits Form

    Friend txtOldName As New TextBox With {.Location = New Point(90, 10), .Width = 200, .ReadOnly = True}
    Friend txtNewName As New TextBox With {.Location = New Point(90, 40), .Width = 200}

    Public Sub New()
        Text = My.Resources.FacilityMap
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(300, 108)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(125, 74)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(210, 74)}
        Controls.Add(New Label With {.Text = "Old name:", .Location = New Point(10, 13), .AutoSize = True})
        Controls.Add(New Label With {.Text = "New name:", .Location = New Point(10, 43), .AutoSize = True})
        Controls.AddRange(New Control() {txtOldName, txtNewName, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub
End Class
