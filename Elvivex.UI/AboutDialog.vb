''' <summary>
''' Shows the application's company, product name, version, culture, executable path and OS bitness
''' in a dialog, and opens a tech-support link. SetCompanyName, SetAppName and SetProductName only
''' store values in fields that the Load handler reads, so they take effect only if called before
''' the form loads. SetImage and SetIcon change the controls at once. In OEM mode the executable
''' path is hidden, and the support link uses the OEM URL when one is set.
''' </summary>
Public Class AboutDialog
    Private m_strFakeName As String = String.Empty
    Private m_strAppName As String = String.Empty
    Private m_ProductName As String = Application.ProductName

    Private Sub AboutDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A name of only one character counts as unset, so "X" falls back to
        ' Application.CompanyName, and the window title below uses whichever company text was
        ' chosen.
        If m_strFakeName.Length > 1 Then
            txtCompany.Text = m_strFakeName
        Else
            txtCompany.Text = Application.CompanyName
        End If

        Me.Text = My.Resources.About & " " & txtCompany.Text

        txtVersion.Text = Application.ProductVersion

        ' A non-empty name from SetAppName wins. Otherwise m_ProductName is used, which is
        ' Application.ProductName unless SetProductName replaced it.
        txtProduct.Text = CStr(IIf(m_strAppName.Length > 0, m_strAppName, m_ProductName))

        txtProductID.Text = Application.CurrentCulture.DisplayName

        txtExePath.Text = Application.ExecutablePath

        ' The null check comes first so OEMEnabled is never read on a missing control object.
        If Not OEMControl.glbOEMControl Is Nothing AndAlso OEMControl.glbOEMControl.OEMEnabled Then
            Label6.Visible = False
            txtExePath.Visible = False
        End If

        If [LIB].VI.Is64BitOS() Then
            lblData.Text = "x64"
        Else
            lblData.Text = "x86"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub llTechSupport_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llTechSupport.LinkClicked
        Dim startinfo As ProcessStartInfo
        ' The OEM URL is used only in OEM mode and when it is non-empty. Any other case opens the
        ' address held in the resources.
        If OEMControl.IsOEM() AndAlso Not String.IsNullOrEmpty(OEMControl.glbOEMControl.SupportURL) Then
            startinfo = New ProcessStartInfo(OEMControl.glbOEMControl.SupportURL)
        Else
            startinfo = New ProcessStartInfo(My.Resources.About_TechSupport)
        End If

        Process.Start(startinfo)
    End Sub

    Public Sub SetCompanyName(ByVal strName As String)
        m_strFakeName = strName
    End Sub

    Public Sub SetAppName(ByVal strName As String)
        m_strAppName = strName
    End Sub
    Public Sub SetImage(ByVal img As Image, Optional ByVal mode As PictureBoxSizeMode = PictureBoxSizeMode.StretchImage, Optional ByVal matchBackgroundColor As Boolean = False)
        Me.PictureBox1.Image = img
        Me.PictureBox1.SizeMode = mode
        If matchBackgroundColor Then
            ' The image is copied into a Bitmap just to read its top-left pixel, so img must be
            ' non-null and at least 1x1. The copy is disposed right after.
            Using b As New Bitmap(img)
                Dim c As Color = b.GetPixel(0, 0)
                Me.PictureBox1.BackColor = c
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Calls with a single argument resolve to this overload, which leaves SizeMode and BackColor
    ''' as they were.
    ''' </summary>
    Public Sub SetImage(ByVal img As Image)
        Me.PictureBox1.Image = img
    End Sub
    Public Sub SetProductName(ByVal strName As String)
        m_ProductName = strName
    End Sub
    Public Sub SetIcon(ByVal lIcon As Drawing.Icon)
        Me.Icon = lIcon
    End Sub
End Class
