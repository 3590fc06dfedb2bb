''' <summary>
''' Registration details this client keeps in its settings.
''' </summary>
Public Module VIRegShare

    Private Const CUSTOMER_PREFIX As String = "CustomerInfo"

    ''' <summary>
    ''' strText encrypted with a key made from strKey (see Crypto).
    ''' </summary>
    Public Function Encrypt(ByVal strText As String, ByVal strKey As String) As Byte()
        Return Crypto.EncryptBytes(strText, strKey)
    End Function

    ''' <summary>
    ''' The serial number this installation was registered with; empty when none.
    ''' </summary>
    Public Function GetSerialNumber() As String
        Return If(VIConfig.VIGetConfigureValue("SerialNumber"), String.Empty)
    End Function

    Public Sub storeCustInfoToReg(ByVal strName As String, ByVal cust As WSRegistration.Customer)
        VIConfig.VISetConfigureValue(CUSTOMER_PREFIX & strName, cust)
    End Sub

    ''' <summary>
    ''' The customer details stored under strName; empty details when none were stored.
    ''' </summary>
    Public Function getCustInfoFromReg(ByVal strName As String) As WSRegistration.Customer
        Dim cust As WSRegistration.Customer = TryCast(VIConfig.VIGetSerializedObject(CUSTOMER_PREFIX & strName), WSRegistration.Customer)
        Return If(cust, New WSRegistration.Customer)
    End Function

End Module
