''' <summary>
''' Captures the screen positions of the monitor station's windows as named display schemes.
''' SavePosition builds each scheme: first the main console's bounds from the MonitorStation, then
''' one entry for each open dialog it finds in the shared dialog hashtable. The schemes live in
''' m_lstSchemes for as long as the instance does. GetPositionNameList and ChangeName read and
''' rename those schemes by name.
''' </summary>
Public Class SaveMonitorPosition
#Region "Member classes"

    Private Class DisplayScheme
        Private m_lstItems As List(Of DisplayItem)
        Private m_strName As String
        Public Property Name As String
            Get
                Return m_strName
            End Get
            Set(value As String)
                m_strName = value
            End Set
        End Property
        Public Property Items As List(Of DisplayItem)
            Get
                Return m_lstItems
            End Get
            Set(value As List(Of DisplayItem))
                m_lstItems = value
            End Set
        End Property
        ''' <summary>
        ''' Replaces the list rather than emptying it, so a scheme whose Items was never set gets a
        ''' usable list before anything is added to it.
        ''' </summary>
        Public Sub ClearList()
            m_lstItems = New List(Of DisplayItem)
        End Sub
    End Class

    Private Class DisplayItem
        Public eType As DisplayWindowType
        Public iWidth As Integer
        Public iHeight As Integer
        Public iTop As Integer
        Public iLeft As Integer
        ''' <summary>
        ''' Derived edge; an item at top 100 with height 50 gives a bottom of 150, and iRight works
        ''' the same way from iLeft and iWidth.
        ''' </summary>
        Public ReadOnly Property iBottom As Integer
            Get
                Return iTop + iHeight
            End Get
        End Property
        Public ReadOnly Property iRight As Integer
            Get
                Return iLeft + iWidth
            End Get
        End Property
        Private strConfig1 As String
        Private strConfig2 As String
        Private iConfig1 As String
        ''' <summary>
        ''' Stored as text and converted back on read, so setting 7 keeps "7" and reading it returns
        ''' 7.
        ''' </summary>
        Public Property Config1 As Integer
            Get
                Return CInt(iConfig1)
            End Get
            Set(value As Integer)
                iConfig1 = CStr(value)
            End Set
        End Property


    End Class

#End Region

    Public Enum DisplayWindowType
        MainConsole
        LiveWindow
        MediaPlayer
        Configuration
        FacilityMap
    End Enum
    Private m_hshDialogs As Hashtable
    Private m_msMonitor As MonitorStation
    ''' <summary>
    ''' The dialog table is kept by reference, so dialogs opened or closed later are seen by each
    ''' SavePosition call.
    ''' </summary>
    Public Sub New(ByRef hshDialogs As Hashtable, ByRef localMonitor As MonitorStation)
        m_hshDialogs = hshDialogs
        m_msMonitor = localMonitor
    End Sub

    Private m_lstSchemes As New List(Of DisplayScheme)

    Public Sub SavePosition(strName As String)
        Dim dsScheme As DisplayScheme = Nothing
        ' Name comparison is exact; if several schemes share the name, the last match in the list
        ' is the one that gets reused.
        For Each ds As DisplayScheme In m_lstSchemes
            If ds.Name = strName Then
                dsScheme = ds
                dsScheme.Items = New List(Of DisplayItem)
            End If
        Next

        If dsScheme Is Nothing Then
            dsScheme = New DisplayScheme
            dsScheme.Name = strName
            m_lstSchemes.Add(dsScheme)
        End If
        ' Runs for both reused and new schemes, giving each save a fresh item list; a new scheme
        ' would otherwise have no list to add to.
        dsScheme.ClearList()

        Dim diitem As New DisplayItem()
        diitem.eType = DisplayWindowType.MainConsole

        diitem.iTop = m_msMonitor.Top
        diitem.iLeft = m_msMonitor.Left
        diitem.iHeight = m_msMonitor.Height
        diitem.iWidth = m_msMonitor.Width

        dsScheme.Items.Add(diitem)


        Dim dlg As Form

        ' Looks up the facility map dialog by its key; if there is no entry, nothing is recorded
        ' for it. That dialog's item also stores its map ID in Config1.
        dlg = CType(m_hshDialogs(MSTypes.Dialogs.FacilityMapShow), Form)
        If Not dlg Is Nothing Then
            diitem = SetStandardProperties(dlg)
            diitem.eType = DisplayWindowType.FacilityMap
            diitem.Config1 = CType(dlg, FacilityMapShow).GetFacilityMapID
            dsScheme.Items.Add(diitem)
        End If
        dlg = CType(m_hshDialogs(MSTypes.Dialogs.LiveView), Form)
        If Not dlg Is Nothing Then
            diitem = SetStandardProperties(dlg)
            diitem.eType = DisplayWindowType.LiveWindow
            dsScheme.Items.Add(diitem)
        End If

    End Sub

    ''' <summary>
    ''' Copies only the bounds; the caller must set eType and any configuration value afterwards.
    ''' </summary>
    Private Function SetStandardProperties(ByRef dlg As Form) As DisplayItem
        Dim diitem As New DisplayItem()
        diitem.iTop = dlg.Top
        diitem.iLeft = dlg.Left
        diitem.iWidth = dlg.Width
        diitem.iHeight = dlg.Height
        Return diitem
    End Function

    Public Sub LoadSavePosition(strName As String)

    End Sub

    Public Function GetPositionNameList() As List(Of String)
        Dim lstNames As New List(Of String)
        For Each ds As DisplayScheme In m_lstSchemes
            lstNames.Add(ds.Name)

        Next
        Return lstNames
    End Function

    ''' <summary>
    ''' Returns False without renaming when any scheme already has the new name, including when the
    ''' new name equals the original. Otherwise every scheme named strOriginal is renamed, and the
    ''' result is True only if at least one matched.
    ''' </summary>
    Public Function ChangeName(strOriginal As String, strNew As String) As Boolean
        Dim bChanged As Boolean = False
        Dim bNewExists As Boolean = False

        For Each ds As DisplayScheme In m_lstSchemes
            If ds.Name = strNew Then
                bNewExists = True
            End If
        Next
        If Not bNewExists Then
            For Each ds As DisplayScheme In m_lstSchemes
                If ds.Name = strOriginal Then
                    ds.Name = strNew
                    bChanged = True
                End If
            Next
        End If
        Return bChanged
    End Function
End Class
