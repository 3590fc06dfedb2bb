Imports Elvivex.LIB
''' <summary>
''' Collapsed state of the PTZ, audio and search sections, persisted as "1" (minimized) or "0".
''' </summary>
Public Class TreeViewPanelOptions
#Region "Properties"
    ''' <summary>
    ''' PTZ minimized
    ''' </summary>
    ''' <value>True if PTZ is minimized, False if PTZ is maximized</value>
    ''' <returns>True if PTZ is minimized, False if PTZ is maximized</returns>
    ''' <remarks>Writes to register</remarks>
    Public Property IsPtzMin() As Boolean
        Get
            Return m_bMinPtz
        End Get
        Set(ByVal bValue As Boolean)
            m_bMinPtz = bValue
            ' Every assignment writes to configuration at once, even when the value is unchanged.
            VIConfig.VISetConfigureValue("TvpoMinPtz", IIf(bValue, "1", "0").ToString)
        End Set
    End Property

    ''' <summary>
    ''' Audio minimized
    ''' </summary>
    ''' <value>True if audio is minimized, False if audio is maximized</value>
    ''' <returns>True if audio is minimized, False if audio is maximized</returns>
    ''' <remarks>Writes to register</remarks>
    Public Property IsAudioMin() As Boolean
        Get
            Return m_bMinAudio
        End Get
        Set(ByVal bValue As Boolean)
            m_bMinAudio = bValue
            VIConfig.VISetConfigureValue("TvpoMinAudio", IIf(bValue, "1", "0").ToString)
        End Set
    End Property

    ''' <summary>
    ''' Search minimized
    ''' </summary>
    ''' <value>True if search is minimized, False if search is maximized</value>
    ''' <returns>True if search is minimized, False if search is maximized</returns>
    ''' <remarks>Writes to register</remarks>
    Public Property IsSearchMin() As Boolean
        Get
            Return m_bMinSearch
        End Get
        Set(ByVal bValue As Boolean)
            m_bMinSearch = bValue
            VIConfig.VISetConfigureValue("TvpoMinSearch", IIf(bValue, "1", "0").ToString)
        End Set
    End Property

#End Region
#Region "Member variables"
    ''' <summary>
    ''' Defaults apply when nothing is stored: search and audio minimized, PTZ expanded.
    ''' </summary>
    Private m_bMinSearch As Boolean = True
    Private m_bMinPtz As Boolean = False
    Private m_bMinAudio As Boolean = True
#End Region

#Region "Construction and Destruction"
    Public Sub New()
        'read from registry
        Dim strMinAudio As String = String.Empty
        strMinAudio = VIConfig.VIGetConfigureValue("TvpoMinAudio")
        ' A missing key comes back as Nothing and is treated as empty, so the default stays.
        If strMinAudio Is Nothing Then
            strMinAudio = String.Empty
        End If
        ' Only an exact "0" expands audio and search. Any other stored text keeps them minimized.
        If strMinAudio = "0" Then
            m_bMinAudio = False
        End If
        strMinAudio = VIConfig.VIGetConfigureValue("TvpoMinSearch")
        If strMinAudio Is Nothing Then
            strMinAudio = String.Empty
        End If
        If strMinAudio = "0" Then
            m_bMinSearch = False
        End If
        strMinAudio = VIConfig.VIGetConfigureValue("TvpoMinPtz")
        If strMinAudio Is Nothing Then
            strMinAudio = String.Empty
        End If
        ' PTZ works the other way round: only an exact "1" minimizes it.
        If strMinAudio = "1" Then
            m_bMinPtz = True

        End If
    End Sub

#End Region

End Class
