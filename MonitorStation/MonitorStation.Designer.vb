Partial Class MonitorStation
    Inherits System.Windows.Forms.Form

    Private m_Layout As MainLayoutControl
    Private m_FullScreenHandler As Elvivex.LIB.FullScreenHandler

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (m_Layout IsNot Nothing) Then
            MainLayoutControl.CloseExistingFormItems()
        End If

        If m_FullScreenHandler IsNot Nothing Then
            m_FullScreenHandler.Close()
            m_FullScreenHandler = Nothing
        End If

        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
