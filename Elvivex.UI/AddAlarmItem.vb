' Dialog that gathers a name, a numeric ID and a camera for a new alarm. The caller must set Lsi
' before showing the form, because the Load handler fills the camera list from that item's server
' cameras and preselects the first one. After the dialog closes with OK, the caller reads CameraID
' and AlarmID.
Imports Elvivex.LIB

Public Class AddAlarmItem

    ''' <summary>
    ''' Holds a camera's ID alongside the name that the combo box displays through ToString.
    ''' </summary>
    Private Class MyComboItem
        Public Name As String
        Public ID As Integer
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
    Private m_lsi As LocalServerItem
    Private m_aryLsi As ArrayList

    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
    End Property

    Public Property Lsi() As LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal value As LocalServerItem)
            m_lsi = value
        End Set
    End Property


    Public Property CameraID() As Integer
        Get
            ' With no cameras listed nothing is selected, so 0 is returned instead of reading a
            ' missing item.
            If cboCameras.SelectedIndex < 0 Then
                Return 0
            End If
            Dim mci As MyComboItem = cboCameras.SelectedItem
            Return mci.ID
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public ReadOnly Property AlarmID() As Integer
        Get
            Return CType(numID.Value, Integer)
        End Get
    End Property

    Private Sub AddAlarmItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()
        LoadCameraList()
    End Sub

    Private Sub LoadCameraList()

        cboCameras.Items.Clear()
        Dim mci As MyComboItem
        For Each myCam As Camera In m_lsi.Server.Cameras
            mci = New MyComboItem
            mci.Name = myCam.CameraName
            mci.ID = myCam.CameraID
            cboCameras.Items.Add(mci)
        Next
        ' Index 0 is set only when the list has items, because an empty combo has no index 0 to
        ' select.
        If (cboCameras.Items.Count > 0) Then
            cboCameras.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' A blank name shows an error and leaves the dialog open, with no DialogResult set.
        If (txtAlarmName.Text.Length < 1) Then
            MessageBox.Show(My.Resources.ErrorNoName, My.Resources.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

End Class
