Imports System.IO

''' <summary>
''' The camera models the client can set up, by catalogue version. The built-in catalogue is
''' DefaultVersion; catalogues of other versions come from servers (SaveIPCTypes) and are kept
''' in files of the user's application data, one a version.
''' </summary>
Public Module IPCTypeResourceClient

    Public Const DefaultVersion As String = "4.0"

    Private ReadOnly m_Lock As New Object
    Private ReadOnly m_Catalogs As New Dictionary(Of String, List(Of IPCType))(StringComparer.OrdinalIgnoreCase)

    Private ReadOnly Property CatalogFolder() As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Elvivex", "IPCTypes")
        End Get
    End Property

    Private Function CatalogFile(ByVal strVersion As String) As String
        Return Path.Combine(CatalogFolder, strVersion & ".ipct")
    End Function

    Private Function NewType(ByVal strKey As String, ByVal strBrand As String, ByVal strDescription As String) As IPCType
        Dim t As New IPCType
        t.TypeKey = strKey
        t.Brand = strBrand
        t.Description = strDescription
        t.isMD = True
        t.MaxMotionWindow = 10
        Return t
    End Function

    ' The models every client knows without asking a server.
    Private Function BuiltInTypes() As List(Of IPCType)
        Dim lst As New List(Of IPCType)
        lst.Add(NewType("generichttp", "Universal", "Universal HTTP MJPEG"))
        Dim rtsp As IPCType = NewType("genericrtsp", "Universal", "Universal RTSP/RTP UDP")
        rtsp.isAudio = True
        lst.Add(rtsp)
        Dim rtspSep As IPCType = NewType("genericrtspseparate", "Universal", "Separate RTSP Audio/Video")
        rtspSep.isAudio = True
        lst.Add(rtspSep)
        lst.Add(NewType("viserver", "Elvivex", "Elvivex Server Camera"))
        Dim ptz As IPCType = NewType("viserverptz", "Elvivex", "Elvivex Server PTZ Camera")
        ptz.IsPTZ = True
        ptz.isPreset = True
        ptz.isPresetAdd = True
        ptz.isPresetDelete = True
        ptz.IsPTZContinuousMove = True
        ptz.isZoom = True
        lst.Add(ptz)
        Return lst
    End Function

    ''' <summary>
    ''' Loads the built-in catalogue.
    ''' </summary>
    Public Sub InitializeIPCTypes()
        SyncLock m_Lock
            m_Catalogs(DefaultVersion) = BuiltInTypes()
        End SyncLock
    End Sub

    ' The catalogue of strVersion: saved, or the built-in one when there is none.
    Private Function Catalog(ByVal strVersion As String) As List(Of IPCType)
        SyncLock m_Lock
            If String.IsNullOrEmpty(strVersion) Then strVersion = DefaultVersion
            Dim lst As List(Of IPCType) = Nothing
            If m_Catalogs.TryGetValue(strVersion, lst) Then Return lst
            If File.Exists(CatalogFile(strVersion)) Then
                Dim buf As Byte() = File.ReadAllBytes(CatalogFile(strVersion))
                lst = TryCast(VISerialization.DeserializeObject(buf, 0, buf.Length), List(Of IPCType))
            End If
            If lst Is Nothing Then
                If Not m_Catalogs.ContainsKey(DefaultVersion) Then m_Catalogs(DefaultVersion) = BuiltInTypes()
                Return m_Catalogs(DefaultVersion)
            End If
            m_Catalogs(strVersion) = lst
            Return lst
        End SyncLock
    End Function

    ''' <summary>
    ''' The versions whose catalogues this client has saved.
    ''' </summary>
    Public Function supportIPCTypeVersions() As ArrayList
        Dim ary As New ArrayList
        If Directory.Exists(CatalogFolder) Then
            For Each strFile As String In Directory.GetFiles(CatalogFolder, "*.ipct")
                ary.Add(Path.GetFileNameWithoutExtension(strFile))
            Next
        End If
        Return ary
    End Function

    ''' <summary>
    ''' Keeps the camera models (IPCType items) a server sent as the catalogue of strVersion.
    ''' </summary>
    Public Sub SaveIPCTypes(ByVal strVersion As String, ByVal colTypes As Collection)
        Dim lst As New List(Of IPCType)
        For Each o As Object In colTypes
            If TypeOf o Is IPCType Then lst.Add(CType(o, IPCType))
        Next
        SyncLock m_Lock
            Directory.CreateDirectory(CatalogFolder)
            File.WriteAllBytes(CatalogFile(strVersion), VISerialization.SerializeToArray(lst))
            m_Catalogs(strVersion) = lst
        End SyncLock
    End Sub

    ''' <summary>
    ''' The brands of the catalogue, sorted. b64BitServer is the server's kind; every model of a
    ''' catalogue runs on both kinds.
    ''' </summary>
    Public Function GetBrands(ByVal strVersion As String, ByVal b64BitServer As Boolean) As Collection
        Dim brands As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each t As IPCType In Catalog(strVersion)
            brands.Add(t.Brand)
        Next
        Dim col As New Collection
        For Each b As String In brands
            col.Add(b)
        Next
        Return col
    End Function

    ''' <summary>
    ''' The models of a brand.
    ''' </summary>
    Public Function Load(ByVal strVersion As String, ByVal strBrand As String, ByVal b64BitServer As Boolean) As Collection
        Dim col As New Collection
        For Each t As IPCType In Catalog(strVersion)
            If String.Equals(t.Brand, strBrand, StringComparison.OrdinalIgnoreCase) Then col.Add(t)
        Next
        Return col
    End Function

    ''' <summary>
    ''' The model with strTypeKey; Nothing when the catalogue has none.
    ''' </summary>
    Public Function GetIPCType(ByVal strVersion As String, ByVal strTypeKey As String) As IPCType
        Return Catalog(strVersion).Find(Function(t) String.Equals(t.TypeKey, strTypeKey, StringComparison.OrdinalIgnoreCase))
    End Function

End Module
