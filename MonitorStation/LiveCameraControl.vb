Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The side panel of a facility map: the camera last pointed at, by name and address, with a
    ''' button that opens its live video in a window of its own.
    ''' </summary>
    Public Class LiveCameraControl
        Inherits System.Windows.Forms.UserControl

        Private m_aryLsi As ArrayList
        Private m_lsi As LocalServerItem
        Private m_iCameraID As Integer
        Private lblName As New Label With {.Dock = DockStyle.Top, .Height = 24, .Font = New Font(Font, FontStyle.Bold)}
        Private lblAddress As New Label With {.Dock = DockStyle.Top, .Height = 20}
        Private WithEvents btnLive As New Button With {.Dock = DockStyle.Top, .Text = "Live", .Enabled = False}

        Public Sub New()
            Width = 180
            Controls.Add(btnLive)
            Controls.Add(lblAddress)
            Controls.Add(lblName)
        End Sub

        Public Property AryLsi() As ArrayList
            Get
                Return m_aryLsi
            End Get
            Set(ByVal value As ArrayList)
                m_aryLsi = value
            End Set
        End Property

        Public Property LSI() As LocalServerItem
            Get
                Return m_lsi
            End Get
            Set(ByVal value As LocalServerItem)
                m_lsi = value
            End Set
        End Property

        ''' <summary>Setting a camera shows the panel and allows Live.</summary>
        Public Property CameraID() As Integer
            Get
                Return m_iCameraID
            End Get
            Set(ByVal value As Integer)
                m_iCameraID = value
                btnLive.Enabled = value > 0
                If value > 0 Then Visible = True
            End Set
        End Property

        Public Property CameraName() As String
            Get
                Return lblName.Text
            End Get
            Set(ByVal value As String)
                lblName.Text = value
            End Set
        End Property

        Public Property CameraIPAddress() As String
            Get
                Return lblAddress.Text
            End Get
            Set(ByVal value As String)
                lblAddress.Text = value
            End Set
        End Property

        Public Sub HideSidePanel()
            Visible = False
        End Sub

        ''' <summary>Opens the live window of the camera shown; without one it does nothing.</summary>
        Public Sub btnLive_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLive.Click
            If m_iCameraID <= 0 OrElse m_lsi Is Nothing Then Return
            Dim lwx As New LiveWindowEx(m_aryLsi)
            If m_lsi.Server IsNot Nothing Then lwx.UniqueServerID = m_lsi.Server.UniqueServerID
            lwx.CameraID = m_iCameraID
            lwx.ShowSelectors = False
            lwx.Show()
        End Sub
    End Class
End Namespace
