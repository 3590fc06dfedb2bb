Partial Public Class GeneralCSyncAVPlayerBase
    ''' <summary>Drops the play clock's reference, so the next frame shown sets it anew.</summary>
    Protected Sub ResetRefTime()
        m_RefCalibrateTime = Nothing
        m_PlayRefCalibrateTime = Nothing
    End Sub
End Class
