''' <summary>
''' Implements ServerSetupInterface as a Windows form that serves as its own setup page, named
''' "Unassigned Cameras". A host can call GetName for a caption, GetSetupForm for the form to
''' display, and GetServerID for the server the page concerns.
''' </summary>
Public Class UnassignedCameras
    Inherits Form
    Implements ServerSetupInterface

    Private m_iServerID As Integer
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function GetName() As String Implements ServerSetupInterface.GetName
        Return "Unassigned Cameras"
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements ServerSetupInterface.GetSetupForm
        ' Returns this instance rather than a new form, so the host displays the same object that
        ' answers the other interface calls.
        Return Me
    End Function

    Public Sub LoadServer(ByRef servIn As Elvivex.LIB.Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer

    End Sub

    Public Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo

    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements ServerSetupInterface.SetApplyButton

    End Sub

    Public Sub GetServerChanges(ByRef svr As Elvivex.LIB.Server) Implements ServerSetupInterface.GetServerChanges

    End Sub

    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged

    End Function

    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
        Return m_iServerID
    End Function
End Class
