Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' Edits a layout: its name, its grid and the cameras in it, in order. Given no layout it makes
''' a new one and stores it on the server; a given layout is only changed, and its caller stores
''' it.
''' </summary>
Public Class LayoutSetup
    Inherits System.Windows.Forms.Form

    Private m_lsi As LocalServerItem
    Private m_aryLsi As ArrayList
    Private m_lc As LayoutClass
    Private txtName As New TextBox With {.Dock = DockStyle.Top}
    Private cboGrid As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private clbCameras As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Right}
    Private btnCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal lsi As LocalServerItem, ByVal aryLsi As ArrayList)
        m_lsi = lsi
        m_aryLsi = aryLsi
        Text = My.Resources.Layout
        Icon = My.Resources.OEMManagement.viewer()
        Size = New Size(420, 480)
        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel})
        Controls.AddRange(New Control() {clbCameras, cboGrid, New Label With {.Text = "Grid", .Dock = DockStyle.Top}, txtName, New Label With {.Text = "Name", .Dock = DockStyle.Top}, pnlButtons})
        AcceptButton = btnOK
        CancelButton = btnCancel
        cboGrid.Items.AddRange(LayoutClass.GetConfigList(False))
        cboGrid.SelectedIndex = 0
        For Each lsiCam As LocalServerItem In m_aryLsi
            If lsiCam.Server Is Nothing OrElse lsiCam.Server.Cameras Is Nothing Then Continue For
            For Each cam As Camera In lsiCam.Server.Cameras
                clbCameras.Items.Add(New CameraEntry With {.ServerID = lsiCam.Server.ServerID, .Camera = cam, .ServerName = lsiCam.Name})
            Next
        Next
    End Sub

    ''' <summary>The layout edited; Nothing until set or until OK made a new one.</summary>
    Public Property LayoutItem() As LayoutClass
        Get
            Return m_lc
        End Get
        Set(ByVal value As LayoutClass)
            m_lc = value
            txtName.Text = value.Name
            If value.LayoutType >= 0 Then cboGrid.SelectedIndex = value.LayoutType
            Dim aryPairs As New List(Of String)(value.Cameras.Split(","c))
            For i As Integer = 0 To clbCameras.Items.Count - 1
                Dim entry As CameraEntry = CType(clbCameras.Items(i), CameraEntry)
                clbCameras.SetItemChecked(i, aryPairs.Contains(entry.Pair) OrElse (value.ServerID = entry.ServerID AndAlso aryPairs.Contains(CStr(entry.Camera.CameraID))))
            Next
        End Set
    End Property

    ''' <summary>A layout needs a name and at most as many cameras as its grid shows.</summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If txtName.Text.Trim.Length = 0 Then
            txtName.Focus()
            Return
        End If
        If clbCameras.CheckedItems.Count > CameraLimit() Then
            MessageBox.Show(My.Resources.ErrorCameraLimit, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim bNew As Boolean = m_lc Is Nothing
        If bNew Then
            m_lc = New LayoutClass
            If m_lsi.Server IsNot Nothing Then m_lc.ServerID = m_lsi.Server.ServerID
        End If
        m_lc.Name = txtName.Text.Trim
        m_lc.LayoutType = cboGrid.SelectedIndex
        Dim aryPairs As New List(Of String)
        For Each entry As CameraEntry In clbCameras.CheckedItems
            aryPairs.Add(entry.Pair)
        Next
        m_lc.Cameras = String.Join(",", aryPairs.ToArray)
        ' Storing the layout reloads the server's layout list, which then holds it.
        If bNew Then
            m_lc.LayoutID = CommandChannelCommands.SetServerLayout(m_lc, m_lsi)
        End If
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>The number of cameras the chosen grid shows, read from its name.</summary>
    Private Function CameraLimit() As Integer
        Return CInt(Val(CStr(cboGrid.SelectedItem)))
    End Function

    Private Class CameraEntry
        Public ServerID As Integer
        Public ServerName As String
        Public Camera As Camera
        Public ReadOnly Property Pair() As String
            Get
                Return ServerID & "-" & Camera.CameraID
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return ServerName & " - " & Camera.CameraName
        End Function
    End Class
End Class
