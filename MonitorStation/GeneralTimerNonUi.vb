Imports System.Collections
Imports System.Threading
Imports ElviVex.LIB

Public Class GeneralTimerNonUi
    Private m_tThread As Thread
    Private m_EvntChannel As New EventChannel
    Private m_aryLsi As ArrayList
    ''' <summary>
    ''' Keeps the caller's ArrayList object itself, so later changes to that list are seen by the
    ''' refresh.
    ''' </summary>
    Sub New(ByRef aryLsi As ArrayList)
        m_aryLsi = aryLsi
    End Sub

    Sub Start()
        m_tThread = New Thread(AddressOf GeneralTimer)
        ' A background thread does not keep the process alive at exit.
        m_tThread.IsBackground = True
        m_tThread.Start()

    End Sub
    Sub CloseThread()
        ' The event channel is closed first, so its sockets and threads are released before this
        ' timer thread.
        m_EvntChannel.CloseEventChannel()
        VI.CloseThread(m_tThread, 0)
    End Sub

    Private Sub GeneralTimer()
        System.Threading.Thread.Sleep(1000)
        Static l As Long
        While m_bShutDown = False
            If m_mOptions.FailoverCheck Then
                ' Each tick is about 500 ms. With failover checking, servers refresh every 360
                ' ticks (about 3 min), otherwise every 3600 ticks (about 30 min). In both cases
                ' the first refresh comes at tick 150, about 76 s after start.
                If l Mod 360 = 150 Then 'so that it doesn't run immediately
                    MainTreeControl.UpdateLsiServerClasses(m_aryLsi)
                End If
            Else
                If l Mod 3600 = 150 Then 'so that it doesn't run immediately
                    MainTreeControl.UpdateLsiServerClasses(m_aryLsi)
                End If
            End If

            System.Threading.Thread.Sleep(500)
            l = l + 1
        End While
    End Sub

End Class
