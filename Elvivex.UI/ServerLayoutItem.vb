''' <summary>
''' The cells of one layout that show cameras of one server, in the order they were added.
''' </summary>
Public Class ServerLayoutItem
    Private m_lsi As LocalServerItem
    Private ReadOnly m_lstCameraLayouts As New List(Of CameraLayoutItem)

    Public Sub New(ByVal lsi As LocalServerItem)
        m_lsi = lsi
    End Sub

    Public ReadOnly Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
    End Property

    ''' <summary>The server's key, under which the layout keeps this item.</summary>
    Public ReadOnly Property Key() As String
        Get
            Return m_lsi.Key
        End Get
    End Property

    Public ReadOnly Property CameraLayoutCollection() As List(Of CameraLayoutItem)
        Get
            Return m_lstCameraLayouts
        End Get
    End Property

    Public Sub AddCameraLayout(ByVal cli As CameraLayoutItem)
        m_lstCameraLayouts.Add(cli)
    End Sub

    ''' <summary>The IDs of the cameras shown, once each, in cell order.</summary>
    Public Function GetCameraIDList() As Integer()
        Dim ids As New List(Of Integer)
        For Each cli As CameraLayoutItem In m_lstCameraLayouts
            If cli.CameraID > 0 AndAlso Not ids.Contains(cli.CameraID) Then ids.Add(cli.CameraID)
        Next
        Return ids.ToArray()
    End Function

    ''' <summary>
    ''' Closes and drops every cell showing the camera. The names of their display controls go
    ''' into lstResized and those of their header panels into lstMoved, so that the owner can take
    ''' them off its panel.
    ''' </summary>
    Public Sub RemoveACamera(ByVal camID As Integer, ByVal lstResized As List(Of String), ByVal lstMoved As List(Of String))
        For i As Integer = m_lstCameraLayouts.Count - 1 To 0 Step -1
            Dim cli As CameraLayoutItem = m_lstCameraLayouts(i)
            If cli.CameraID = camID Then
                lstResized.Add(cli.DispControlName)
                If Not String.IsNullOrEmpty(cli.HeaderControlName) Then lstMoved.Add(cli.HeaderControlName)
                cli.Close()
                m_lstCameraLayouts.RemoveAt(i)
            End If
        Next
    End Sub
End Class
