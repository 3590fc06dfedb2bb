' Stand-in for the Windows sound output's volume calls (winmm waveOutGetVolume and
' waveOutSetVolume): no sound device exists here, so the volume is kept in memory.

''' <summary>Settings of live audio streaming.</summary>
Public Module VIAudioStreamingPlayer
    ''' <summary>Sound blocks held back before playback starts; the audio window sets it.</summary>
    Public DefaultQueueBuffer As Integer = 3
End Module

''' <summary>
''' The sound output's volume (low word left, high word right), as the Windows waveOut calls
''' give it; 0 is success.
''' </summary>
Public Module VIWave
    Private m_Volume As UInteger = &HFFFFFFFFUI

    Public Function waveOutGetVolume(ByVal device As IntPtr, ByRef volume As UInteger) As Integer
        volume = m_Volume
        Return 0
    End Function

    Public Function waveOutSetVolume(ByVal device As IntPtr, ByVal volume As UInteger) As Integer
        m_Volume = volume
        Return 0
    End Function
End Module
