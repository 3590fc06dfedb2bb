' Stands in for Internet Explorer's automation object, which CreateObject("InternetExplorer.Application")
' makes to show help pages, a camera's web page and reports. There is no such browser here: once
' the object is made visible, the page given to Navigate opens with the machine's default handler
' (xdg-open). Window place, size and bars are kept as set; the default handler chooses its own.
Imports System.Runtime.InteropServices

Namespace SHDocVw

    <ProgId("InternetExplorer.Application")>
    Public Class InternetExplorer
        Public AddressBar As Boolean = True
        Public MenuBar As Boolean = True
        Public Toolbar As Boolean = True
        Public StatusBar As Boolean = True
        Public FullScreen As Boolean
        Public RegisterAsBrowser As Boolean
        Public Silent As Boolean
        Public Top As Integer
        Public Left As Integer
        Public Width As Integer
        Public Height As Integer

        Private m_Url As String
        Private m_Visible As Boolean

        Public Sub Navigate(ByVal url As String)
            m_Url = url
            If m_Visible Then Open()
        End Sub

        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                Dim opening As Boolean = value AndAlso Not m_Visible
                m_Visible = value
                If opening AndAlso Not String.IsNullOrEmpty(m_Url) Then Open()
            End Set
        End Property

        Private Sub Open()
            Process.Start(New ProcessStartInfo("xdg-open", """" & m_Url & """") With {.UseShellExecute = False})
        End Sub
    End Class

End Namespace
