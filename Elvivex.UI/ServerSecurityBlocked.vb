''' <summary>
''' Fills a setup slot titled "Server Properties" without holding any server state, returning itself
''' as the setup form. Loading, reading changes and setting the apply button do nothing here.
''' GetServerID, IsTabChanged and SaveServerInfo have no Return statement, so they yield the Visual
''' Basic defaults, 0 and False.
''' </summary>
Public Class ServerSecurityBlocked
    Implements ServerSetupInterface

    Public Function GetName() As String Implements ServerSetupInterface.GetName
        Return "Server Properties"
    End Function

    Public Sub GetServerChanges(ByRef svr As [LIB].Server) Implements ServerSetupInterface.GetServerChanges

    End Sub

    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID

    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements ServerSetupInterface.GetSetupForm
        Return Me
    End Function

    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged

    End Function

    Public Sub LoadServer(ByRef servIn As [LIB].Server, ByRef lsi As UI.LocalServerItem) Implements ServerSetupInterface.LoadServer

    End Sub

    Public Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo

    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements ServerSetupInterface.SetApplyButton

    End Sub

End Class
