''' <summary>
''' Shows a camera's name, ID, IP address, brand and model in read-only form and fills the tab-setup
''' contract with no-op members. GetCameraChanges, SaveCameraInfo and SetApplyButton change nothing,
''' and the functions without a Return give their type's default value (0 or False).
''' </summary>
Public Class NonAdminCameraProperties
 
    Implements TabSetupInterface
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub GetCameraChanges(ByRef cCamera As [LIB].Camera) Implements TabSetupInterface.GetCameraChanges

    End Sub

    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID

    End Function

    Public Function GetName() As String Implements TabSetupInterface.GetName
        Return My.Resources.Resources.Camera
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements TabSetupInterface.GetSetupForm
        ' The host places this form inside a tab page, so the form itself is returned.
        Return Me
    End Function

    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged

    End Function

    Public Sub LoadCamera(ByRef cCamera As [LIB].Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
        ' A Nothing camera leaves the fields as they were.
        If cCamera Is Nothing = False Then
            With cCamera
                txtCameraName.Text = .CameraName
                txtCameraID.Text = .CameraID.ToString
                txtIpAddress.Text = .IPAddress
                ' Without a model type the manufacturer and model fields keep their earlier text.
                If .IPCType Is Nothing = False Then
                    txtManufacturer.Text = .IPCType.Brand
                    txtModel.Text = .IPCType.Description
                End If

                
            End With
        End If

    End Sub

    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo

    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements TabSetupInterface.SetApplyButton

    End Sub
End Class
