''' <summary>
''' Tracks panic devices by integer ID in two shared hashtables, each created on its first write:
''' last-heartbeat times and alarm marks. PanicHeartbeat stamps the current time. IsHeartBeat stays
''' True while that stamp is at most 5 minutes old. Once it is older, IsHeartBeat clears the entry,
''' so later calls return False until a new heartbeat arrives. PanicAlarm and
''' SetPanicAlarmStatus(True) store a non-Nothing value, and SetPanicAlarmStatus(False) stores
''' Nothing. IsAlarmActivated only tests for a non-Nothing value. In the event handler shown, these
''' calls come from each connection's receive thread.
''' </summary>
Public Class PanicAlarmManager


    'panic alarm setreset status
    Private Shared hshPanicStatus As Hashtable

    Private Shared hshPanicAlarm As Hashtable

    Private Shared m_iMinutesOk As Integer = 5

    Public Shared Sub PanicHeartbeat(ByVal iPanicID As Integer)
        If hshPanicStatus Is Nothing Then
            hshPanicStatus = New Hashtable
        End If
        hshPanicStatus(iPanicID) = Now
    End Sub

    Public Shared Function IsHeartBeat(ByVal iPanicID As Integer) As Boolean
        If hshPanicStatus Is Nothing Then
            Return False
        End If
        If hshPanicStatus(iPanicID) Is Nothing Then
            Return False
        End If

        Dim timeCurrent As TimeSpan = Now.Subtract(CDate(hshPanicStatus(iPanicID)))

        If timeCurrent.TotalMinutes <= m_iMinutesOk Then
            Return True
        Else
            ' Only if this panic fails receiving a panic on time will we reset the alarm.
            'activate alarm, reset alarm if no reset status alarm within m_iMinutesOk minutes.

            hshPanicStatus(iPanicID) = Nothing
            Return False

        End If

    End Function

    Public Shared Sub PanicAlarm(ByVal iPanicID As Integer)
        If hshPanicAlarm Is Nothing Then
            hshPanicAlarm = New Hashtable
        End If
        hshPanicAlarm(iPanicID) = Now
    End Sub

    Public Shared Function IsAlarmActivated(ByVal iPanicID As Integer) As Boolean
        If hshPanicAlarm Is Nothing Then
            Return False
        End If
        If hshPanicAlarm(iPanicID) Is Nothing Then
            Return False
        End If
        Return True

    End Function

    Public Shared Sub SetPanicAlarmStatus(ByVal iPanicID As Integer, ByVal bAlarmOn As Boolean)
        If bAlarmOn Then
            If hshPanicAlarm Is Nothing Then
                hshPanicAlarm = New Hashtable
            End If
            hshPanicAlarm(iPanicID) = New Boolean
        Else
            If hshPanicAlarm IsNot Nothing Then
                hshPanicAlarm(iPanicID) = Nothing
            End If
        End If
    End Sub


End Class
