' A dialog gathers cameras, a day and time range, a resolution and an output file, then starts a
' synchronized clip export and follows it to the end. The caller fills CameraList and StartTime,
' and ClipFileName picks a free output name. btnOK_Click builds the start and end times, confirms
' any overwrite, creates the SyncPlayerClipGenerator and calls HandleClip. tmrUI_Tick then polls
' that generator's Progress while m_bRunning is set, so m_lSynchClip and m_bRunning link the two
' handlers.
Imports System.IO

Public Class SynchronizedClip
    Private m_SrcFileName As String
    Private m_DstFileName As String
    Private m_isWmvFile As Boolean
    Private m_lstCameras As List(Of CamLayout)
    Private m_bRunning As Boolean = False
    Private m_lSynchClip As SyncPlayerClipGenerator

    Public Property CameraList() As List(Of CamLayout)
        Get
            Return m_lstCameras
        End Get
        Set(ByVal value As List(Of CamLayout))
            m_lstCameras = value
            ' The list is stored even when it holds more than four cameras; the user only sees a
            ' warning.
            If m_lstCameras IsNot Nothing AndAlso m_lstCameras.Count > 4 Then
                MessageBox.Show(My.Resources.WarningOnlyFourCameras, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Set
    End Property

    Public Property StartTime() As DateTime
        Get
            Return Me.dtStartTime.Value
        End Get
        Set(ByVal value As DateTime)
            Me.dtStartTime.Value = value
            ' The end picker defaults to ten minutes after the start, so 23:55 gives an end of
            ' 00:05 on the next day.
            Me.dtEndTime.Value = value.AddMinutes(10)
            Me.dtDay.Value = value
        End Set
    End Property

    Public Property ClipFileName() As String
        Get
            Return m_DstFileName
        End Get
        Set(ByVal value As String)
            Dim iSuffix As Integer = 0
            ' Names of six characters or fewer leave the stored name and the text boxes unchanged.
            If value.Length > 6 Then
                ' The last four characters are taken to be the extension and are replaced, so
                ' "C:\clips\a.avi" gives the prefix "C:\clips\a".
                Dim sFilePrefix As String = value.Substring(0, value.Length - 4)
                Dim sNewFileName As String = sFilePrefix & CStr(IIf(m_isWmvFile, ".wmv", ".avi"))
                If File.Exists(sNewFileName) Then
                    Dim bvalid As Boolean = False
                    ' Suffix numbers are tried from 0 upward until a name is found that does not
                    ' exist yet.
                    While bvalid = False
                        sNewFileName = sFilePrefix & "_" & Str(iSuffix) & CStr(IIf(m_isWmvFile, ".wmv", ".avi"))
                        bvalid = Not File.Exists(sNewFileName)
                        iSuffix = iSuffix + 1
                    End While
                End If
                m_DstFileName = sNewFileName
                ' The folder box keeps the trailing backslash, and both file boxes get the part
                ' after the last backslash.
                Me.txtFolderName.Text = m_DstFileName.Substring(0, m_DstFileName.LastIndexOf("\") + 1)
                Me.txtFile.Text = m_DstFileName.Substring(m_DstFileName.LastIndexOf("\") + 1)
                Me.txtDestFile.Text = m_DstFileName.Substring(m_DstFileName.LastIndexOf("\") + 1)
            End If
        End Set
    End Property
    Private Sub btnSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveFile.Click
        Dim sFolder As String
        Dim oFolderBrowser As System.Windows.Forms.FolderBrowserDialog = Nothing
        sFolder = Nothing
        Try
            oFolderBrowser = New FolderBrowserDialog()

            Try
                ' If the Personal folder cannot be read, the handler exits without showing the
                ' dialog, though Finally still disposes it.
                sFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Catch erf As Exception
                Exit Sub
            End Try

            If Not sFolder Is Nothing Then
                oFolderBrowser.SelectedPath = sFolder
                Dim result As DialogResult = oFolderBrowser.ShowDialog()
                If result = DialogResult.OK Then
                    Me.txtFolderName.Text = oFolderBrowser.SelectedPath
                    ' Passing the new path through ClipFileName runs its check for an existing
                    ' file against the chosen folder.
                    ClipFileName = txtFolderName.Text & "\" & Me.txtFile.Text
                End If
            End If
        Catch ex As Exception
        Finally
            If oFolderBrowser IsNot Nothing Then
                oFolderBrowser.Dispose()
            End If
            oFolderBrowser = Nothing
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim lCamids As New ArrayList
        Dim oLSI As LocalServerItem = Nothing
        For Each oviCamera As CamLayout In m_lstCameras
            ' Only layouts with a camera contribute an ID, and oLSI ends as the last non-null
            ' server item in list order.
            If oviCamera.c IsNot Nothing Then
                lCamids.Add(oviCamera.c.CameraID)
                If oviCamera.lsi IsNot Nothing Then
                    oLSI = oviCamera.lsi
                End If

            End If
        Next
        Dim iProfileLevel As Integer = 2
        Dim dtStartTime As DateTime = New DateTime(dtDay.Value.Year, dtDay.Value.Month, dtDay.Value.Day, Me.dtStartTime.Value.Hour, Me.dtStartTime.Value.Minute, Me.dtStartTime.Value.Second)
        Dim dtEndTime As DateTime
        If chkMultiDay.Checked Then
            ' The end day is taken from dtDayEnd only in multi-day mode; otherwise it is the start
            ' day. There an end time before the start time moves on by the days that the end picker
            ' lies past the start picker, as when a late start's default end falls after midnight.
            dtEndTime = New DateTime(dtDayEnd.Value.Year, dtDayEnd.Value.Month, dtDayEnd.Value.Day, Me.dtEndTime.Value.Hour, Me.dtEndTime.Value.Minute, Me.dtEndTime.Value.Second)
        Else
            dtEndTime = New DateTime(dtDay.Value.Year, dtDay.Value.Month, dtDay.Value.Day, Me.dtEndTime.Value.Hour, Me.dtEndTime.Value.Minute, Me.dtEndTime.Value.Second)
            ' For example, a start of 23:55 on day D leaves the end picker at 00:05 on D+1, so one
            ' day is added to give 00:05 on D+1.
            If dtEndTime < dtStartTime Then dtEndTime = dtEndTime.AddDays((Me.dtEndTime.Value.Date - Me.dtStartTime.Value.Date).Days)
        End If

        Dim opFilename As String = Me.txtFolderName.Text & "\" & Me.txtFile.Text
        If File.Exists(opFilename) Then
            ' Any answer but Yes leaves the existing file in place and starts nothing, while Yes
            ' deletes it before the export begins.
            If MessageBox.Show(opFilename & My.Resources.WarningFileExists & Chr(13) & Chr(10) & My.Resources.WarningFileExists2, My.Resources.IPServer, MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
            System.IO.File.Delete(opFilename)
        End If

        m_lSynchClip = New SyncPlayerClipGenerator(opFilename, iProfileLevel, lCamids, oLSI, dtStartTime, dtEndTime, Me.cboResolution.SelectedIndex, 3, True, True)
        ' The busy cursor and the running flag are set only after HandleClip returns, and the
        ' timer does nothing until then.
        m_lSynchClip.HandleClip()
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        m_bRunning = True
    End Sub

    Private Sub SynchronizedClip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtFolderName.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        cboResolution.SelectedIndex = 1
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub tmrUI_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUI.Tick
        If Not m_bRunning Then
            Exit Sub
        End If
        If m_lSynchClip IsNot Nothing Then
            ' Math.Max keeps the bar from moving backward if a lower Progress value is reported.
            Me.m_ProgressBar.Value = Math.Max(m_lSynchClip.Progress, Me.m_ProgressBar.Value)
            Me.m_ProgressBar.Invalidate()
            ' Reaching 100 restores the cursor and clears the flag before the message box, so
            ' later ticks return early.
            If m_lSynchClip.Progress >= 100 Then
                Me.Cursor = Windows.Forms.Cursors.Default
                m_bRunning = False
                MessageBox.Show(My.Resources.FinishedFileExport, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
                Me.Close()
            End If
        Else
            ' With no generator the busy state is cleared, so the timer stops polling.
            Me.Cursor = Windows.Forms.Cursors.Default
            m_bRunning = False
        End If
    End Sub

    Private Sub chkMultiDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiDay.CheckedChanged
        If chkMultiDay.Checked Then
            MessageBox.Show(My.Resources.WarningLargeFile, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' btnOK_Click reads dtDayEnd only when this box is checked, matching when it is visible.
        Me.dtDayEnd.Visible = chkMultiDay.Checked
    End Sub
End Class
