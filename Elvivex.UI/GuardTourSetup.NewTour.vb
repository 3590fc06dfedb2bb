Partial Public Class GuardTourSetup
    ''' <summary>A new guard tour of the server; its times start at the current hour.</summary>
    Public Sub New(ByVal lsi As LocalServerItem)
        InitializeComponent()
        m_lsi = lsi
        m_defaultTime = Date.Today.AddHours(Date.Now.Hour)
    End Sub
End Class
