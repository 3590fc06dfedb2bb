Imports Elvivex.LIB

''' <summary>
''' A layout on screen: the camera cells of one or more servers, placed in a container control
''' after the layout's grid type.
''' </summary>
Public Class VIUniversalLayout
    Private m_GridType As VITypes.LAYOUT_GRID
    Private ReadOnly m_bShowTitle As Boolean
    Private ReadOnly m_Servers As New Dictionary(Of Object, ServerLayoutItem)
    Private m_ctlContainer As Control
    Private m_szLastLayout As Size

    Public Sub New(ByVal gridType As VITypes.LAYOUT_GRID, ByVal bShowTitle As Boolean)
        m_GridType = gridType
        m_bShowTitle = bShowTitle
    End Sub

    Public Property LayoutGridType() As VITypes.LAYOUT_GRID
        Get
            Return m_GridType
        End Get
        Set(ByVal value As VITypes.LAYOUT_GRID)
            m_GridType = value
        End Set
    End Property

    ''' <summary>The server items, under their server keys.</summary>
    Public ReadOnly Property ServerLayoutCollection() As Dictionary(Of Object, ServerLayoutItem)
        Get
            Return m_Servers
        End Get
    End Property

    Public ReadOnly Property ContainerControl() As Control
        Get
            Return m_ctlContainer
        End Get
    End Property

    ''' <summary>Adds a server's cells; cells of a server already present join its item.</summary>
    Public Sub AddServerLayout(ByVal sli As ServerLayoutItem)
        Dim present As ServerLayoutItem = Nothing
        If Not m_Servers.TryGetValue(sli.Key, present) Then
            m_Servers.Add(sli.Key, sli)
        ElseIf present IsNot sli Then
            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                present.AddCameraLayout(cli)
            Next
        End If
    End Sub

    Private Iterator Function AllCells() As IEnumerable(Of CameraLayoutItem)
        For Each sli As ServerLayoutItem In m_Servers.Values
            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                Yield cli
            Next
        Next
    End Function

    ''' <summary>
    ''' Builds the display window of every cell in the container, with the text and back color
    ''' shown until video arrives and the menu of the display.
    ''' </summary>
    Public Sub AddContainerControl(ByVal ctl As Control, ByVal strText As String, ByVal backColor As Color, ByVal cmnu As ContextMenuStrip)
        m_ctlContainer = ctl
        For Each sli As ServerLayoutItem In m_Servers.Values
            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                cli.SetupDispWindow(ctl, sli.Key, m_bShowTitle, strText, backColor, cli.HeaderControl, cmnu)
            Next
        Next
    End Sub

    ''' <summary>Places every cell in the container after the grid type.</summary>
    Public Sub SetWindowSize()
        If m_ctlContainer Is Nothing Then Return
        m_szLastLayout = m_ctlContainer.Size
        For Each cli As CameraLayoutItem In AllCells()
            cli.SetWindowSize(m_ctlContainer, m_GridType, cli.HeaderControl)
        Next
    End Sub

    ''' <summary>Places the cells again when the container changed size since they were placed.</summary>
    Public Sub CheckWindowSize()
        If m_ctlContainer IsNot Nothing AndAlso m_ctlContainer.Size <> m_szLastLayout Then SetWindowSize()
    End Sub

    ''' <summary>Numbers the cells 1, 2, ... in order, servers one after the other.</summary>
    Public Sub ResetIndexID()
        Dim i As Integer = 1
        For Each cli As CameraLayoutItem In AllCells()
            cli.IndexID = i
            i += 1
        Next
    End Sub

    ''' <summary>True when the layout shows this one camera of this server and nothing else.</summary>
    Public Function CheckSingleCamera(ByVal uniqueServerID As Object, ByVal iCameraID As Integer) As Boolean
        Dim cells As List(Of CameraLayoutItem) = AllCells().ToList()
        If cells.Count <> 1 OrElse cells(0).CameraID <> iCameraID Then Return False
        Return m_Servers.Values.First().Key = CStr(uniqueServerID)
    End Function

    Public Sub UpdateMotionIcons()
        For Each sli As ServerLayoutItem In m_Servers.Values
            If sli.LSI.Server Is Nothing Then Continue For
            For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                cli.UpdateMotionIcon(sli.LSI.Server.UniqueServerID)
            Next
        Next
    End Sub

    ''' <summary>Closes every cell and empties the layout.</summary>
    Public Sub Close()
        For Each cli As CameraLayoutItem In AllCells()
            cli.Close()
        Next
        m_Servers.Clear()
    End Sub
End Class
