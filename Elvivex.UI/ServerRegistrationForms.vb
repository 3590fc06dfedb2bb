Imports Elvivex.LIB

''' <summary>
''' The customer details of a server's registration, entered on a form that the registration
''' dialog embeds; the "later" choices belong to the first-run wizard.
''' </summary>
Public Class ServerRegistration
    Inherits Form

    Friend txtSerial, txtName, txtCompany, txtAddress, txtAddress2, txtCity, txtState, txtZipCode, txtCountry, txtEmail, txtAPN As TextBox
    Friend WithEvents rdoRegisterNow As New RadioButton With {.Text = "Register now", .Checked = True, .AutoSize = True}
    Friend WithEvents rdoLater As New RadioButton With {.Text = "Register later", .AutoSize = True}
    Friend WithEvents chkLater As New CheckBox With {.Text = "Do not ask again", .AutoSize = True}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        Dim fields() As String = {"Serial number", "Name", "Company", "Address", "Address 2", "City", "State", "Zip code", "Country", "Email", "Phone"}
        Dim boxes(fields.Length - 1) As TextBox
        For i As Integer = 0 To fields.Length - 1
            Controls.Add(New Label With {.Text = fields(i) & ":", .Location = New Point(8, 10 + i * 26), .AutoSize = True})
            boxes(i) = New TextBox With {.Location = New Point(110, 8 + i * 26), .Width = 240}
            Controls.Add(boxes(i))
        Next
        txtSerial = boxes(0) : txtName = boxes(1) : txtCompany = boxes(2) : txtAddress = boxes(3) : txtAddress2 = boxes(4)
        txtCity = boxes(5) : txtState = boxes(6) : txtZipCode = boxes(7) : txtCountry = boxes(8) : txtEmail = boxes(9) : txtAPN = boxes(10)
        Dim y As Integer = 14 + fields.Length * 26
        rdoRegisterNow.Location = New Point(8, y)
        rdoLater.Location = New Point(130, y)
        chkLater.Location = New Point(250, y)
        Controls.AddRange(New Control() {rdoRegisterNow, rdoLater, chkLater})
        ClientSize = New Size(360, y + 28)
    End Sub
End Class

''' <summary>
''' Activation of a server with a serial number, on a form that the activation dialog embeds.
''' The activation code of a serial can only be confirmed by the activation service, which is
''' not reached from here, so CheckHardwareCodeTest never accepts one.
''' </summary>
Public Class ServerActivation
    Inherits Form

    Friend txtSerialNumber As New TextBox With {.Location = New Point(110, 8), .Width = 240}
    Friend WithEvents rdoDemo As New RadioButton With {.Text = "Demo", .Location = New Point(8, 40), .AutoSize = True}
    Friend lblDemo As New Label With {.Text = "Run as a demo until activated.", .Location = New Point(80, 42), .AutoSize = True}

    Public Sub New(ByVal regInfo As RegActInformation)
        FormBorderStyle = FormBorderStyle.None
        Controls.Add(New Label With {.Text = "Serial number:", .Location = New Point(8, 10), .AutoSize = True})
        Controls.AddRange(New Control() {txtSerialNumber, rdoDemo, lblDemo})
        If regInfo IsNot Nothing Then txtSerialNumber.Text = regInfo.SerialNumber
        ClientSize = New Size(360, 70)
    End Sub

    ''' <summary>True when the serial number is activated for this server's hardware.</summary>
    Public Function CheckHardwareCodeTest() As Boolean
        If String.IsNullOrEmpty(txtSerialNumber.Text.Trim()) Then
            MessageBox.Show(My.Resources.ErrorInvalidSerialNumber, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        MessageBox.Show(My.Resources.Registration_FailedToReachWebService, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
    End Function
End Class
