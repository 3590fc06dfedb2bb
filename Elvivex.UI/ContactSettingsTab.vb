''' <summary>
''' The contact tab of the camera and server properties: the maintenance tab, which edits the
''' contact information of the camera or server it is loaded with.
''' </summary>
Public Class ContactSettingsTab
    Inherits MaintenanceSettingsTab

    Public Sub New(ByVal lsi As LocalServerItem)
        MyBase.New(lsi)
    End Sub
End Class
