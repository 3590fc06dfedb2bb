' Shows edge storage time-span jobs for the first local server in MainLayoutControl.m_aryLsi,
' refreshed on each tick of a timer that the button starts and stops. Each tick calls
' CommandChannelCommands.GetEdgeStorageTSItems, which returns a list of lists. The first inner
' list fills lstFinished in reverse order. Every later inner list is treated as a queue whose
' items fill lstOngoing in order. Each row takes its text from GetMessage, is coloured by status
' and gets a percentage sub-item. The button will not toggle the timer if no server was picked at
' load.
Imports Elvivex
Imports Elvivex.UI

Public Class EdgeStorageTemp

    ''' <summary>
    ''' Server whose edge storage is polled. It stays Nothing when the shared list is missing or
    ''' empty, and the button checks for that before toggling the timer.
    ''' </summary>
    Dim m_CurrrentLSI As LocalServerItem = Nothing
    Private Sub EdgeStorageTemp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the first entry is used, and the cast requires it to be a LocalServerItem.
        If (Not MainLayoutControl.m_aryLsi Is Nothing AndAlso MainLayoutControl.m_aryLsi.Count > 0) Then
            m_CurrrentLSI = CType(MainLayoutControl.m_aryLsi(0), LocalServerItem)
        End If

        If Not m_CurrrentLSI Is Nothing Then
            Label1.Text = "Server: " & m_CurrrentLSI.Server.ServerName
        End If

        ' The Details view is what shows the percentage sub-item as a second column.
        lstFinished.View = View.Details
        lstOngoing.View = View.Details
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Dim msi As List(Of List(Of [LIB].EdgeStorage.ESTimeSpanItem)) = CommandChannelCommands.GetEdgeStorageTSItems(m_CurrrentLSI)
        ' Both lists are rebuilt from scratch on each tick, so no row carries over from the
        ' previous poll.
        lstFinished.Items.Clear()
        lstOngoing.Items.Clear()
        lstFinished.Refresh()
        lstOngoing.Refresh()
        If Not msi Is Nothing AndAlso msi.Count > 0 Then
            Dim lstHistory As List(Of [LIB].EdgeStorage.ESTimeSpanItem) = msi(0)

            If Not lstHistory Is Nothing Then
                ' Walks from the last entry to the first, so finished jobs appear in the reverse
                ' of their returned order.
                For i As Integer = lstHistory.Count - 1 To 0 Step -1
                    Dim item As New ListViewItem
                    item.Text = lstHistory(i).GetMessage()
                    If lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.Completed Then
                    End If

                    ' Processing gets an aqua background. The outcome statuses set a text colour
                    ' instead: dark green for plain success and dark orange for each other outcome
                    ' checked below.
                    If (lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.Processing) Then
                        item.SubItems(0).BackColor = Color.Aqua
                    End If

                    If (lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess) Then
                        item.SubItems(0).ForeColor = Color.DarkGreen
                    End If

                    If (lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess_MaxIndexReclaimed) Then
                        item.SubItems(0).ForeColor = Color.DarkOrange
                    End If

                    If (lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess_NoDataWasFound) Then
                        item.SubItems(0).ForeColor = Color.DarkOrange
                    End If

                    If (lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithError) Then
                        item.SubItems(0).ForeColor = Color.DarkOrange
                    End If

                    If (lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess_Partial) Then
                        item.SubItems(0).ForeColor = Color.DarkOrange
                    End If

                    Dim percentage As String
                    ' Finished rows show 100% only for CompleteWithSuccess. Partial, error and
                    ' every other status show 0%.
                    If lstHistory(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess Then
                        percentage = "100%"
                    Else
                        percentage = "0%"
                    End If
                    item.SubItems.Add(percentage)
                    lstFinished.Items.Add(item)
                Next
            End If

            ' Entries from index 1 onward are queues of running jobs. A Nothing or empty queue is
            ' skipped.
            For queues As Integer = 1 To msi.Count - 1
                Dim lstOngoingTask As List(Of [LIB].EdgeStorage.ESTimeSpanItem) = msi(queues)
                If Not lstOngoingTask Is Nothing AndAlso lstOngoingTask.Count > 0 Then
                    For i As Integer = 0 To lstOngoingTask.Count - 1
                        Dim item As New ListViewItem
                        item.Text = lstOngoingTask(i).GetMessage()
                        If lstOngoingTask(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.Completed Then
                        End If

                        If (lstOngoingTask(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.Processing) Then
                            item.SubItems(0).BackColor = Color.Aqua
                        End If

                        If (lstOngoingTask(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess) Then
                            item.SubItems(0).ForeColor = Color.DarkGreen
                        End If

                        If (lstOngoingTask(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess_MaxIndexReclaimed) Then
                            item.SubItems(0).ForeColor = Color.DarkOrange
                        End If

                        If (lstOngoingTask(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess_NoDataWasFound) Then
                            item.SubItems(0).ForeColor = Color.DarkOrange
                        End If

                        If (lstOngoingTask(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithError) Then
                            item.SubItems(0).ForeColor = Color.DarkOrange
                        End If

                        If (lstOngoingTask(i).CurrentStatus = [LIB].EdgeStorage.ESDriverStatus.CompleteWithSuccess_Partial) Then
                            item.SubItems(0).ForeColor = Color.DarkOrange
                        End If
                        Dim percentage As String
                        ' A CurrentProcessingTime of DateTime.MinValue is treated as not yet
                        ' started, so the row reports 0%.
                        If (lstOngoingTask(i).CurrentProcessingTime = DateTime.MinValue) Then
                            percentage = "0%"
                        Else
                            Dim value = (lstOngoingTask(i).CurrentProcessingTime - lstOngoingTask(i).StartTime)
                            ' Progress is elapsed processing time over the whole span. For
                            ' example, a span of 600 seconds with 150 seconds processed gives
                            ' 0.25, which FormatPercent shows as a percentage.
                            percentage = FormatPercent(value.TotalSeconds / (lstOngoingTask(i).EndTime - lstOngoingTask(i).StartTime).TotalSeconds)
                        End If

                        item.SubItems.Add(percentage)
                        lstOngoing.Items.Add(item)

                    Next
                End If
            Next
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Prevents ticks from polling with no server.
        If m_CurrrentLSI Is Nothing Then
            MsgBox("No server available")
            Return
        End If
        ' The caption names the action the next click will take, so it is set from the timer state
        ' before the toggle.
        If Timer1.Enabled = True Then
            Button1.Text = "Start"
        Else
            Button1.Text = "Stop"
        End If
        Timer1.Enabled = Not Timer1.Enabled
    End Sub
End Class
