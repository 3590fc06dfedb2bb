' Maps an integer action-type code to a new, uninitialized setup dialog for that action.
Imports Elvivex.LIB

Public Class ActionSetup
    ''' <summary>
    ''' Each call builds a fresh dialog; the caller must pass it to Initialize before ShowDialog.
    ''' </summary>
    Public Shared Function GetActionDialog(iActionType As Integer) As ActionSetupInterface
        Dim actionDialog As ActionSetupInterface = Nothing

        ' Codes are not in numeric order. For example, 31 yields the door-state dialog and 16
        ' yields VeryLowFPSRecord.
        Select Case iActionType
            Case 14
                actionDialog = New ActionEventLog()
            Case 27
                actionDialog = New ActionAlarmWindow()
            Case 17
                actionDialog = New ActionAudioNotification()
            Case 21
                actionDialog = New ActionFileManiplulation()
            Case 1
                actionDialog = New ActionDigitalOutput()
            Case 5
                actionDialog = New ActionEmail()
            Case 9
                actionDialog = New ActionEmailAviClip()
            Case 11
                actionDialog = New ActionEmailFlashback()
            Case 23
                actionDialog = New ActionExecuteRemoteProgram()
            Case 28
                actionDialog = New ActionFacilityMapAlarm()
            Case 25
                actionDialog = New ActionHealthMonitorMessage()
            Case 29
                actionDialog = New ActionHttpCommand()
            Case 20
                actionDialog = New ActionInstantReplay()
            Case 30
                actionDialog = New ActionLPRPopup()
            Case 8
                actionDialog = New ActionLiveWindow()
            Case 18
                actionDialog = New ActionMessageInstruction()
            Case 19
                actionDialog = New ActionNetworkDecoder()
            Case 2
                actionDialog = New ActionPTZ()
            Case 3
                actionDialog = New ActionRecord()
            Case 12
                actionDialog = New ActionRecordAudio()
            Case 24
                actionDialog = New ActionSendRegularSnapshots()
            Case 31
                actionDialog = New ActionSetDoorState()

            Case 26
                actionDialog = New ActionSwitchAudio()
            Case 6
                actionDialog = New ActionSwitchCamera()
            Case 7
                actionDialog = New ActionSwitchLayout()
            Case 22
                actionDialog = New ActionTCPMessage()
            Case 16
                actionDialog = New VeryLowFPSRecord()
            ' Codes with no case, such as 4, 10, 13, 15 or anything outside 1 to 31, leave the
            ' result as Nothing.
            Case Else
        End Select
        ' Callers must check for Nothing before using the result.
        Return actionDialog
    End Function
End Class
