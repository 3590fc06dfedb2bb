' Lets a user view and edit a remote server's customer registration through an embedded
' ServerRegistration form, then send it to that server. Load fills the form's text boxes from the
' server's RegInformation.Customer when it exists, and OK copies them back into that same object
' and sends it with SetServerRegistration. The Save and Load buttons store and fetch a Customer
' under the name "Save" through VIRegShare, so field values can be kept locally and restored into
' the form.
Imports Elvivex.LIB

Public Class RemoteRegistration
    Private sReg As ServerRegistration

    Private m_lsi As LocalServerItem

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If MessageBox.Show(My.Resources.Resources.Registration_SaveLocal & vbCrLf & My.Resources.Resources.Registration_SaveLocal2, My.Resources.Resources.Registration, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            ' A new Customer is filled only from the text boxes, so saving locally leaves the
            ' server's RegInformation unchanged.
            Dim cust As New [LIB].WSRegistration.Customer
            SaveCustomerInfo(cust)
            VIRegShare.storeCustInfoToReg("Save", cust)
        End If
    End Sub

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        ' Whatever getCustInfoFromReg returns goes straight to LoadCustInfo, which reads every
        ' field from it.
        Dim cust As [LIB].WSRegistration.Customer = VIRegShare.getCustInfoFromReg("Save")
        LoadCustInfo(cust)
    End Sub

    ''' <summary>
    ''' Copies the eleven text boxes into cust, and LoadCustInfo is its exact inverse, so a field
    ''' added to one must be added to the other.
    ''' </summary>
    Private Sub SaveCustomerInfo(ByRef cust As [LIB].WSRegistration.Customer)
        cust.serialNumber = sReg.txtSerial.Text
        cust.name = sReg.txtName.Text
        cust.address1 = sReg.txtAddress.Text
        cust.address2 = sReg.txtAddress2.Text
        cust.authPhone = sReg.txtAPN.Text
        cust.city = sReg.txtCity.Text
        cust.company = sReg.txtCompany.Text
        cust.country = sReg.txtCountry.Text
        cust.email = sReg.txtEmail.Text
        cust.state = sReg.txtState.Text
        cust.zip = sReg.txtZipCode.Text
    End Sub

    Private Sub LoadCustInfo(ByRef cust As [LIB].WSRegistration.Customer)
        sReg.txtSerial.Text = cust.serialNumber
        sReg.txtName.Text = cust.name
        sReg.txtAddress.Text = cust.address1
        sReg.txtAddress2.Text = cust.address2
        sReg.txtAPN.Text = cust.authPhone
        sReg.txtCity.Text = cust.city
        sReg.txtCompany.Text = cust.company
        sReg.txtCountry.Text = cust.country
        sReg.txtEmail.Text = cust.email
        sReg.txtState.Text = cust.state
        sReg.txtZipCode.Text = cust.zip
    End Sub

    Private Sub RemoteRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        sReg = New ServerRegistration
        sReg.TopLevel = False
        pnlMain.Controls.Add(sReg)
        sReg.Show()
        ' The later/now choices are hidden, and OK here always sends the fields straight away.
        sReg.chkLater.Visible = False
        sReg.rdoLater.Visible = False
        sReg.rdoRegisterNow.Visible = False

        ' Without RegInformation the text boxes stay empty, which matches btnOK_Click, since it
        ' then sends nothing.
        If m_lsi.RegInformation IsNot Nothing Then
            LoadCustInfo(m_lsi.RegInformation.Customer)
        End If
    End Sub

    Public Sub New(ByVal lsi As LocalServerItem)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lsi = lsi
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' btnOK has DialogResult OK, so the form closes after this handler. The edited fields
        ' are written into the server's own Customer object before it is sent. Without
        ' registration information there is nothing to write into or send.
        If m_lsi.RegInformation IsNot Nothing Then
            SaveCustomerInfo(m_lsi.RegInformation.Customer)
            CommandChannelCommands.SetServerRegistration(m_lsi.RegInformation, m_lsi)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
