' Builds a monitoring window over a shared list of servers and fills six list views. They show an
' overview of each server, per-server CPU and memory, live per-camera stream status, per-camera
' storage, a seven-day availability estimate and the users logged on. Each tab's loader queries
' the servers through CommandChannelCommands, and the live, server and storage loaders first
' rebuild one shared list of health statuses through LoadHmStatus. Tab changes, a timer and two
' combo boxes decide which loader runs, and m_bLoaded keeps combo changes from reloading while
' lists are being filled. The report button writes what three list views currently hold to an HTML
' file without querying again.
Imports Elvivex
Imports Elvivex.UI
Imports Elvivex.LIB

Public Class ServerStatusUIEx
    Private m_lsi As LocalServerItem
    Private m_sStatus As HealthMonitorStatus
    ''' <summary>
    ''' Servers shown by every tab. The constructor stores the caller's list object itself, so
    ''' entries are read live. Entries whose Server is Nothing count as not connected: most loaders
    ''' skip them, and LoadStatus shows them with an unknown version.
    ''' </summary>
    Private m_aryLsi As ArrayList

    Private m_imgList As ImageList
    ''' <summary>
    ''' While False, selection changes in cboTypes and cboServer do not reload their tabs. The
    ''' constructor ends by setting it True, and LoadServerList clears it only for the length of its
    ''' fill.
    ''' </summary>
    Private m_bLoaded As Boolean = False

    Private m_bLoadServerDirectorySize As Boolean = False
    ''' <summary>
    ''' Set by the report while it runs, so that RefreshStorage leaves the wait cursor in place
    ''' instead of switching it back to the default.
    ''' </summary>
    Private m_bDontChangeCursor As Boolean = False

    ''' <summary>
    ''' Sorts lvStatus only; lvStatus_ColumnClick changes its column and direction.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Tree that lvStatus_DoubleClick searches for the camera of a double-clicked row; while it is
    ''' Nothing, a double-click does nothing.
    ''' </summary>
    Private m_tvTree As TreeView
    ''' <summary>
    ''' Holds one health status per connected server, in the order of m_aryLsi, and LoadHmStatus
    ''' rebuilds it. An entry can be Nothing, and every reader skips such entries.
    ''' </summary>
    Private m_lstHms As List(Of HealthMonitorStatus)
    ''' <summary>
    ''' Time of the last LoadHmStatus refresh.
    ''' </summary>
    Private m_dtLastHMStatus As DateTime

    ''' <summary>
    ''' Item type of cboTypes; its text is the server's name, or empty when the server is not
    ''' connected.
    ''' </summary>
    Private Class MyComboItem
        Public lsi As LocalServerItem

        Public Overrides Function toString() As String
            If Not lsi.Server Is Nothing Then
                Return lsi.Server.ServerName
            End If
            Return String.Empty
        End Function
    End Class

    ''' <summary>
    ''' Item type of cboServer, built by LoadServerList; RefreshStorage reads LSI.LocalID from the
    ''' chosen item.
    ''' </summary>
    Private Class MyServerCombo
        Public LSI As LocalServerItem
        Public ServerName As String

        Public Overrides Function toString() As String
            Return ServerName
        End Function
    End Class

    ''' <summary>
    ''' Set by the owner so that a live-status row can jump to its camera node.
    ''' </summary>
    Public Property SearchTree() As TreeView
        Set(ByVal value As TreeView)
            m_tvTree = value
        End Set
        Get
            Return m_tvTree
        End Get
    End Property

    ''' <summary>
    ''' Replacing the list does not reload any tab or combo box; the next load reads the new list.
    ''' </summary>
    Public Property AryLsi() As ArrayList
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
        Get
            Return m_aryLsi
        End Get
    End Property

    ''' <summary>
    ''' Turns empty or Nothing cell text into a non-breaking space so report cells keep their
    ''' height; other text passes through unchanged.
    ''' </summary>
    Private Function HTMLSpace(ByVal str As String) As String
        If String.IsNullOrEmpty(str) Then
            Return "&nbsp;"
        End If

        Return str
    End Function

    ''' <summary>
    ''' Writes the current rows of the overview, live-status and storage lists to an HTML file
    ''' chosen by the user. It reads the list views as they stand and does not reload them, so a tab
    ''' never opened adds only its header row.
    ''' </summary>
    Private Sub btnReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReport.Click
        Dim missing As Object = System.Reflection.Missing.Value
        Dim sfd As New SaveFileDialog
        Dim sb As New System.Text.StringBuilder
        Dim i, j As Integer

        sfd.Filter = "HTML format (*.htm)|*.htm"
        sfd.OverwritePrompt = True
        sfd.RestoreDirectory = True
        sfd.ShowHelp = True

        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Me.Cursor = Cursors.WaitCursor
                ' Keeps RefreshStorage from resetting the wait cursor while the report runs; the
                ' Finally below clears the flag again.
                m_bDontChangeCursor = True

                sb.AppendLine("<!DOCTYPE html>")
                sb.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
                sb.AppendLine("<head>")
                sb.AppendLine("<META HTTP-EQUIV=""Content-Type"" CONTENT=""text/html; charset=us-ascii"">")
                sb.AppendLine("<style type=""text/css"">")
                sb.AppendLine("* { font-family: Arial, Verdana; }")
                sb.AppendLine("table { border: none; font-size: 12px;}")
                sb.AppendLine(".row_header ")
                sb.AppendLine("{ ")
                sb.AppendLine("background: #5e7e9d; /* Old browsers */ ")
                sb.AppendLine("background: -moz-linear-gradient(top, #5e7e9d 0%, #3e5c7d 100%); /* FF3.6+ */ ")
                sb.AppendLine("background: -webkit-gradient(linear, left top, left bottom, color-stop(0%,#5e7e9d), color-stop(100%,#3e5c7d)); /* Chrome,Safari4+ */ ")
                sb.AppendLine("background: -webkit-linear-gradient(top, #5e7e9d 0%,#3e5c7d 100%); /* Chrome10+,Safari5.1+ */ ")
                sb.AppendLine("background: -o-linear-gradient(top, #5e7e9d 0%,#3e5c7d 100%); /* Opera 11.10+ */ ")
                sb.AppendLine("background: -ms-linear-gradient(top, #5e7e9d 0%,#3e5c7d 100%); /* IE10+ */ ")
                sb.AppendLine("background: linear-gradient(to bottom, #5e7e9d 0%,#3e5c7d 100%); /* W3C */ ")
                sb.AppendLine("filter: progid:DXImageTransform.Microsoft.gradient( startColorstr='#5e7e9d', endColorstr='#3e5c7d',GradientType=0 ); /* IE6-9 */ ")
                sb.AppendLine("color:White; ")
                sb.AppendLine("} ")
                ' Rows alternate: even rows get one shade, and rows 3, 5, 7 and so on get another.
                ' Row 1 is the header and keeps its gradient class.
                sb.AppendLine("tr:nth-child(even) { ")
                sb.AppendLine("background-color: rgb(223,230,236); ")
                sb.AppendLine("} ")
                sb.AppendLine("tr:nth-child(2n+3) { ")
                sb.AppendLine("background-color: rgb(224,224,224); ")
                sb.AppendLine("} ")
                sb.AppendLine("</style>")
                sb.AppendLine("</head><body>")

                '===============================================================
                'Server Statistics
                '===============================================================
                sb.AppendLine("<br><h3>" & tabStats.Text & "</h3>")
                sb.AppendLine("<table border=""0"" cellspacing=""1"" cellpadding=""8"">")
                sb.AppendLine("<tr class=""row_header"">")

                ' Writes one header cell per column, then one row per item with one cell per
                ' sub-item, where sub-item 0 is the item's own text. Overview cells are written as
                ' they are, so an empty one stays empty, unlike the two tables below.
                For i = 0 To lvOverview.Columns.Count - 1
                    sb.AppendLine("<td><b>" & lvOverview.Columns(i).Text & "</b></td>")
                Next
                sb.AppendLine("</tr>")
                Dim lvItem As ListViewItem
                For i = 0 To lvOverview.Items.Count - 1
                    lvItem = lvOverview.Items(i)
                    sb.AppendLine("<tr>")
                    For j = 0 To lvItem.SubItems.Count - 1
                        sb.AppendLine("<td>" & lvItem.SubItems(j).Text & "</td>")
                    Next
                    sb.AppendLine("</tr>")

                Next
                sb.Append("</table>")

                '===============================================================
                'Live Status
                '===============================================================
                sb.AppendLine("<br><h3>" & tabLive.Text & "</h3>")
                sb.AppendLine("<table border=""0"" cellspacing=""1"" cellpadding=""8"">")
                sb.AppendLine("<tr class=""row_header"">")

                For i = 0 To lvStatus.Columns.Count - 1
                    sb.AppendLine("<td><b>" & lvStatus.Columns(i).Text & "</b></td>")
                Next
                sb.AppendLine("</tr>")

                For i = 0 To lvStatus.Items.Count - 1
                    lvItem = lvStatus.Items(i)
                    sb.AppendLine("<tr>")
                    For j = 0 To lvItem.SubItems.Count - 1
                        sb.AppendLine("<td>" & HTMLSpace(lvItem.SubItems(j).Text) & "</td>")
                    Next
                    sb.AppendLine("</tr>")

                Next
                sb.Append("</table>")

                '===============================================================
                'Storage
                '===============================================================

                sb.AppendLine("<br><h3>" & tabStorage.Text & "</h3>")
                sb.AppendLine("<table border=""0"" cellspacing=""1"" cellpadding=""8"">")
                sb.AppendLine("<tr class=""row_header"">")

                For i = 0 To lvStorage.Columns.Count - 1
                    sb.AppendLine("<td><b>" & lvStorage.Columns(i).Text & "</b></td>")
                Next
                sb.AppendLine("</tr>")

                For i = 0 To lvStorage.Items.Count - 1
                    lvItem = lvStorage.Items(i)
                    sb.AppendLine("<tr>")
                    For j = 0 To lvItem.SubItems.Count - 1
                        sb.AppendLine("<td>" & HTMLSpace(lvItem.SubItems(j).Text) & "</td>")
                    Next
                    sb.AppendLine("</tr>")
                Next
                sb.AppendLine("</table>")

                sb.AppendLine("</body></html>")
                If Len(sb.ToString) > 0 Then
                    VI.SaveToText(sb.ToString, sfd.FileName)
                End If
            Catch ex As Exception
                MessageBox.Show(My.Resources.ErrorOfficeNotInstalled, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                m_bDontChangeCursor = False
                Me.Cursor = Cursors.Default
                ' m_bLoaded ends True after a report, whatever it was before.
                m_bLoaded = True
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Fills cboServer with one entry per connected server and selects the first, so the storage
    ''' tab starts on that server. Clearing m_bLoaded first keeps that selection from querying
    ''' storage during the fill.
    ''' </summary>
    Private Sub LoadServerList()
        m_bLoaded = False
        cboServer.Items.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                Dim msc As New MyServerCombo
                msc.LSI = lsi
                msc.ServerName = lsi.Server.ServerName
                cboServer.Items.Add(msc)
            End If
        Next

        If cboServer.Items.Count > 0 Then
            cboServer.SelectedIndex = 0
        End If

        m_bLoaded = True
    End Sub

    ''' <summary>
    ''' Rebuilds lvStatus with one row per camera in the health statuses, filtered by cboTypes. The
    ''' columns are: name, IP, last received, last written, frame size, frame rate, bandwidth, size
    ''' per frame, FourCC, camera motion detection, server, brand and description. When the reboot
    ''' option is on, a reboot URL follows at index 13, where btnReboot_Click reads it.
    ''' </summary>
    Private Sub LoadLiveStatus()
        LoadHmStatus()

        'Live Status
        lvStatus.BeginUpdate()
        lvStatus.Items.Clear()

        Dim cam As [LIB].Camera

        ' EndUpdate sits in Finally so the list repaints again even when the loop throws.
        ' LoadHmStatus runs before the Try, so its exceptions reach the caller. A server that
        ' did not answer has no status and adds no rows.
        Try
            For Each hms As HealthMonitorStatus In m_lstHms
                If hms Is Nothing Then Continue For
                For Each hc As HealthCamera In hms.Cameras
                    ' The camera ID from the status is looked up in the server camera lists for
                    ' the IP, tag, motion-detection and brand columns; a camera found on no server
                    ' shows Unknown as its IP.
                    If ShouldCameraBeDisplayed(hc.ID()) = True Then
                        Dim lvItem As New ListViewItem
                        lvItem.Text = hc.CameraName
                        lvItem.SubItems.Add(GetCameraIPAddress(hc.ID))
                        If hc.IsReceivingVideo Then
                            ' The long time comes first and the short date after it; the column
                            ' shows a dash when no video is arriving.
                            lvItem.SubItems.Add(hc.LastRecievedTime.ToLongTimeString & " " & hc.LastRecievedTime.ToShortDateString)
                        Else
                            lvItem.SubItems.Add("-")
                        End If
                        If hc.IsWritingVideo Then
                            lvItem.SubItems.Add(hc.LastWrite.ToLongTimeString & " " & hc.LastWrite.ToShortDateString)
                        Else
                            lvItem.SubItems.Add("-")
                        End If

                        ' Frame size is shown only when a width is reported; otherwise an empty
                        ' cell keeps the later columns in place.
                        If hc.FrameWidth > 0 Then
                            lvItem.SubItems.Add(hc.FrameWidth.ToString & " x " & hc.FrameHeight.ToString)
                        Else
                            lvItem.SubItems.Add("")
                        End If

                        lvItem.SubItems.Add(hc.FrameRate.ToString)
                        ' The bandwidth value is treated as kilobytes per second. For example, 250
                        ' is shown as 2000 kbps, and at 25 frames per second as 10 KB per frame. A
                        ' frame rate of 0 shows -- instead of dividing by zero.
                        lvItem.SubItems.Add((hc.GetBandwidthKbs * 8) & " kbps")

                        If hc.FrameRate > 0.0 Then
                            lvItem.SubItems.Add(CInt(hc.GetBandwidthKbs / hc.FrameRate) & " KB")
                        Else
                            lvItem.SubItems.Add("--")
                        End If

                        lvItem.SubItems.Add(hc.FourCC.ToString)

                        ' When no server lists the camera, the tag is 0 and the row ends after
                        ' FourCC, with no server, brand or reboot columns.
                        cam = GetCameraFromID(hc.ID)
                        If Not cam Is Nothing Then
                            lvItem.Tag = cam.CameraID
                            ' Yes only when both camera-side motion flags are set.
                            If cam.DoMotionDetectionOnCamera = True And cam.useCameraMD = True Then
                                lvItem.SubItems.Add("Yes")
                            Else
                                lvItem.SubItems.Add("No")
                            End If

                            lvItem.SubItems.Add(GetServerName(cam.ServerID))
                        Else
                            lvItem.Tag = 0
                        End If

                        If Not cam Is Nothing Then
                            lvItem.SubItems.Add(cam.IPCType.Brand)
                            lvItem.SubItems.Add(cam.IPCType.Description)

                            ' The reboot URL column and the reboot button appear only with the
                            ' reboot option on; nothing here hides the button again.
                            If m_mOptions.RebootOption = True Then
                                lvItem.SubItems.Add("http://" & cam.IPAddress & "/nvc-cgi/admin/param.fcgi?action=update&group=System.Power&control=warmboot")
                                btnReboot.Visible = True
                            End If
                        End If

                        ' Every row gets the good-camera icon, whatever its stream state.
                        lvItem.ImageIndex = RES.ImageManagement.mainImgList.CameraGood
                        lvStatus.Items.Add(lvItem)
                    End If

                Next

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            lvStatus.EndUpdate()

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds lvOverview from the server list alone, with no query; the form's Load calls it
    ''' once. A connected server shows its version, its IP and the good-server icon, plus serial
    ''' number and camera counts when it has a health status. Any other server keeps the unknown
    ''' icon and shows Unknown with its stored IP.
    ''' </summary>
    Public Sub LoadStatus()
        Dim lvItem As ListViewItem

        lvOverview.Items.Clear()

        For Each lsi As LocalServerItem In m_aryLsi
            lvItem = New ListViewItem

            lvItem.Text = lsi.Name
            lvItem.ImageIndex = RES.ImageManagement.mainImgList.ServerUnknown
            If Not lsi.Server Is Nothing Then
                lvItem.SubItems.Add(lsi.Server.Version.ToString)

                lvItem.SubItems.Add(lsi.Server.IPAddress.ToString)
                If Not lsi.HealthStatus Is Nothing Then
                    lvItem.SubItems.Add(lsi.HealthStatus.SerialNumber)
                    ' These counts are numbers, converted to sub-item text implicitly.
                    lvItem.SubItems.Add(lsi.HealthStatus.MaxCameras)
                    lvItem.SubItems.Add(lsi.HealthStatus.AvialableCameras)
                    lvItem.SubItems.Add(lsi.HealthStatus.Cameras.Count)
                End If

                lvItem.ImageIndex = RES.ImageManagement.mainImgList.ServerGood
            Else
                lvItem.SubItems.Add(My.Resources.Resources.Unknown)
                lvItem.SubItems.Add(lsi.IPAddress.ToString)
            End If

            lvOverview.Items.Add(lvItem)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds lvServerStatus with one row per server that returned a status. Each row holds the
    ''' name, CPU percent, memory used and total in MB, and x64 or x86.
    ''' </summary>
    Private Sub LoadServerStatus()
        ' Any exception ends the fill with a message and keeps the rows added so far. A server
        ' that did not answer has no status and adds no row.
        Try
            LoadHmStatus()
            lvServerStatus.Items.Clear()

            For Each hms As HealthMonitorStatus In m_lstHms
                If hms Is Nothing Then Continue For
                Dim lvItem As New ListViewItem
                ' UniqueServerID is converted to Integer so the Integer overload of GetServerName
                ' is chosen, which matches Server.ServerID; an unmatched ID gives an empty name.
                lvItem.Text = GetServerName(CInt(hms.UniqueServerID))
                lvItem.ImageIndex = RES.ImageManagement.mainImgList.ServerGood
                ' CInt rounds the CPU value, so 37.6 becomes 38 %.
                lvItem.SubItems.Add(CInt(hms.CPUUsage).ToString & " %")
                lvItem.SubItems.Add(hms.MemoryUsage.ToString() & " MB")
                lvItem.SubItems.Add(hms.GetTotalMemoryInMB().ToString & " MB")

                ' Architecture is found by matching Server.ServerID to the status's
                ' UniqueServerID. With no match, the row has no architecture column.
                For Each lsi As LocalServerItem In m_aryLsi
                    If Not lsi.Server Is Nothing Then
                        If lsi.Server.ServerID = hms.UniqueServerID Then
                            If lsi.Server.Is64BitOS = True Then
                                lvItem.SubItems.Add("x64")
                            Else
                                lvItem.SubItems.Add("x86")
                            End If

                            Exit For
                        End If
                    End If
                Next

                lvServerStatus.Items.Add(lvItem)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds lvUsers from the online-user lists of all connected servers. A login seen on several
    ''' servers is merged into one row, and its second column lists the server names.
    ''' </summary>
    Private Sub LoadUserList()
        Dim ht As New Hashtable
        Dim strUser As String = String.Empty
        Dim bFound As Boolean = False
        Dim lvItem As ListViewItem
        lvUsers.Items.Clear()


        Try
            Me.Cursor = Cursors.WaitCursor

            For Each lsi As LocalServerItem In m_aryLsi
                If Not lsi.Server Is Nothing Then
                    Try
                        ' Only servers whose version is above 4.2.9 are asked for
                        ' online users; older ones add nothing.
                        If lsi.Server.CheckMinVersion(4, 2, 9, 1) Then
                            Dim aryUsers As List(Of String) = CommandChannelCommands.GetOnlineUserList(lsi)
                            ' A server that does not answer gives Nothing and adds no users.
                            If aryUsers Is Nothing Then Continue For

                            ' ht maps each login to a comma-separated list of server names. A
                            ' login reported by A and then by B ends as "A, B". A repeat report
                            ' from A is not added again, because Contains finds it.
                            For Each strLogin As String In aryUsers
                                strUser = String.Empty
                                If Not ht(strLogin) Is Nothing Then
                                    strUser = ht(strLogin)
                                End If

                                If Not strUser.Contains(lsi.Server.ServerName) Then
                                    ' The separator is added only when a name is already stored,
                                    ' so the first name has no leading comma.
                                    If strUser.Length > 1 Then
                                        strUser &= ", "
                                    End If
                                    strUser &= lsi.Server.ServerName
                                End If

                                ht(strLogin) = strUser
                            Next
                        End If
                    Catch ex As Exception
                        ' A server whose answer fails is named in a message, and the next
                        ' servers are still asked.
                        MessageBox.Show(lsi.Server.ServerName & ": " & ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            Next
        Catch ex As Exception

        End Try


        ' Reboot User is added as the third column only when the login's list is exactly one
        ' server name and that server's stored credentials pass the administrator check. A login
        ' on several servers never gets it. lvUsers_Click relies on that third column.
        For Each strLogin As String In ht.Keys
            lvItem = New ListViewItem
            lvItem.Text = strLogin
            lvItem.SubItems.Add(ht(strLogin))
            For Each lsi As LocalServerItem In m_aryLsi
                If Not lsi.Server Is Nothing Then
                    If Not lsi.Server Is Nothing Then
                        If lsi.Server.ServerName = ht(strLogin) Then
                            If lsi.Server.AllUserData.ClientSide_IsAdministrator(lsi.UserName, lsi.Password) Then
                                lvItem.SubItems.Add("Reboot User")
                            End If
                        End If
                    End If
                End If
            Next
            lvItem.ImageIndex = RES.ImageManagement.mainImgList.UsersImage

            lvUsers.Items.Add(lvItem)
        Next

        ' The cursor set at the start is restored once the rows are added.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds lvStorage for the server chosen in cboServer: one row per camera with days of
    ''' video, folder size and recording folder. With nothing chosen the ID stays 0, so only a
    ''' server whose LocalID is 0 is shown. Any failure ends the fill silently and keeps the rows
    ''' added so far.
    ''' </summary>
    Private Sub RefreshStorage()
        Dim days As String
        Dim iServerID As Long = 0

        If cboServer.SelectedIndex >= 0 Then
            iServerID = CType(cboServer.SelectedItem, MyServerCombo).LSI.LocalID
        End If

        LoadHmStatus()

        'Storage
        lvStorage.Items.Clear()

        Try
            If m_bDontChangeCursor = False Then
                Me.Cursor = Cursors.WaitCursor
            End If

            For Each lsi As LocalServerItem In m_aryLsi
                If lsi.LocalID = iServerID Then
                    If Not lsi.Server Is Nothing Then
                        Dim str As String = CommandChannelCommands.GetFileStorageSizeByServer(lsi)
                        Dim lDirSize As Long
                        Dim aryString() As String = str.Split(",")
                        Dim cam As Integer
                        For Each s As String In aryString
                            ' Each entry looks like "camera-size". For example, in "12-52428800"
                            ' Val stops at the dash and gives camera 12, and the part after the
                            ' dash gives 52428800 bytes, shown as 50 MB. Entries whose camera part
                            ' is 0, not numeric or not in the server's camera list are skipped.
                            cam = Val(s)
                            If cam > 0 AndAlso Not lsi.Server.Cameras.GetCameraID(cam) Is Nothing Then
                                lDirSize = Val(s.Substring(s.IndexOf("-") + 1))
                                ' Days of video are requested per camera and shown exactly as
                                ' returned.
                                days = CommandChannelCommands.GetNumberOfDaysOfVideo(cam, lsi)
                                Dim lviCam As New ListViewItem
                                lviCam.ImageIndex = RES.ImageManagement.mainImgList.CameraGood
                                lviCam.Text = lsi.Server.Cameras.GetCameraID(cam).CameraName
                                lviCam.SubItems.Add(days)
                                lviCam.SubItems.Add(GetDisplayString(lDirSize))
                                Dim strFolder As String

                                ' A per-camera recording path longer than two characters is used
                                ' as it is. Otherwise the folder is built from the server's data
                                ' path, the camera's IP and its ID, as DataPath\<IP>-12 for camera
                                ' 12.
                                If lsi.Server.Cameras.GetCameraID(cam).RecordingLocalDataPath.Length > 2 Then
                                    strFolder = lsi.Server.Cameras.GetCameraID(cam).RecordingLocalDataPath
                                Else
                                    strFolder = lsi.Server.LocalDataPath & "\" & lsi.Server.Cameras.GetCameraID(cam).IPAddress & "-" & cam
                                End If

                                lviCam.SubItems.Add(strFolder)

                                lvStorage.Items.Add(lviCam)
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

        ' Skipped during a report so the report keeps its wait cursor.
        If m_bDontChangeCursor = False Then
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Finds a connected server by ServerID and returns its name; an empty string means no match.
    ''' </summary>
    Private Function GetServerName(ByVal iServerID As Integer) As String
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                If lsi.Server.ServerID = iServerID Then
                    Return lsi.Server.ServerName
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Searches the cameras of every connected server in list order and returns the IP of the first
    ''' camera with a matching ID, or the Unknown text.
    ''' </summary>
    Private Function GetCameraIPAddress(ByVal iCameraID As Integer) As String
        Dim cam As [LIB].Camera

        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                For Each cam In lsi.Server.Cameras
                    If cam.CameraID = iCameraID Then
                        Return cam.IPAddress
                    End If
                Next cam
            End If
        Next lsi

        Return My.Resources.Resources.Unknown
    End Function

    ''' <summary>
    ''' Matches the stored IP of each entry, connected or not, and returns the entry's local name,
    ''' or an empty string.
    ''' </summary>
    Private Function GetServerName(ByVal strIP As String) As String
        Dim strReturn As String = String.Empty

        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.IPAddress = strIP Then
                Return lsi.Name
            End If
        Next

        Return strReturn
    End Function

    ''' <summary>
    ''' Returns the first camera with this ID from the connected servers in list order, or Nothing.
    ''' </summary>
    Private Function GetCameraFromID(ByVal iCameraID As Integer) As [LIB].Camera
        Dim cam As [LIB].Camera = Nothing

        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                cam = lsi.Server.Cameras.GetCameraID(iCameraID)
                If Not cam Is Nothing Then
                    Return cam
                End If
            End If
        Next

        Return cam
    End Function

    Private Function IsSelectedServer(ByVal hms As HealthMonitorStatus) As Boolean
        If cboTypes.SelectedIndex = 0 Then
            Return True
        End If

        Dim mci As MyComboItem = cboTypes.Items(cboTypes.SelectedIndex)
        If hms.UniqueServerID = mci.lsi.UID Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns True for every camera when cboTypes is at index 0 or has nothing selected. Otherwise
    ''' it returns True only when the selected server's own camera list has this ID, so an
    ''' unconnected selected server shows no cameras.
    ''' </summary>
    Private Function ShouldCameraBeDisplayed(ByVal iCameraID As Integer) As Boolean
        If cboTypes.SelectedIndex < 1 Then
            Return True
        End If

        Dim mci As MyComboItem = cboTypes.SelectedItem
        If Not mci.lsi.Server Is Nothing Then
            If Not mci.lsi.Server.Cameras.GetCameraID(iCameraID) Is Nothing Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Scales bytes to KB, MB or GB, rounding at each step with CLng, which rounds halves to even.
    ''' For example, 52428800 becomes 51200 KB and then 50 MB, and 1536 is 1.5 KB, rounded to 2 KB.
    ''' Because each step rounds, 1048575 bytes becomes 1024 KB and so shows as 1 MB. Below 1024 the
    ''' number has no unit, and GB is the top unit, so 2048 GB stays as it is.
    ''' </summary>
    Private Function GetDisplayString(ByVal lSize As Long) As String
        Dim lTemp As Long
        Dim strReturn As String = String.Empty

        If lSize < 1024 Then
            strReturn = lSize.ToString
        Else
            lTemp = CLng(lSize / 1024.0)
            If lTemp < 1024 Then
                strReturn = lTemp.ToString & " KB"
            Else
                lTemp = CLng(lTemp / 1024.0)
                If lTemp < 1024 Then
                    strReturn = lTemp.ToString & " MB"
                Else
                    lTemp = CLng(lTemp / 1024.0)
                    strReturn = lTemp.ToString & " GB"
                End If
            End If
        End If

        Return strReturn
    End Function

    ''' <summary>
    ''' Stores the caller's server list and gives all six list views one shared image list. It
    ''' attaches the column sorter to lvStatus and adds each connected server to cboTypes. m_bLoaded
    ''' is True on return, so the Load handler's selection in cboTypes already triggers a
    ''' live-status load.
    ''' </summary>
    Public Sub New(ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_aryLsi = aryLsi

        m_imgList = RES.ImageManagement.GetNewMainImgList()
        lvOverview.SmallImageList = m_imgList
        lvStatus.SmallImageList = m_imgList
        lvAvailability.SmallImageList = m_imgList
        lvServerStatus.SmallImageList = m_imgList
        lvUsers.SmallImageList = m_imgList
        lvStorage.SmallImageList = m_imgList

        lvwColumnSorter = New ListViewColumnSorter()

        ' Assign the ListView to the column sorter.
        Me.lvStatus.ListViewItemSorter = lvwColumnSorter
        lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending

        Dim mci As MyComboItem
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                mci = New MyComboItem
                mci.lsi = lsi
                cboTypes.Items.Add(mci)
            End If
        Next lsi

        m_bLoaded = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces the contents of m_lstHms with a fresh status from each connected server, in list
    ''' order. The servers are asked one after another on the calling thread, and an exception from
    ''' a query is not caught here.
    ''' </summary>
    Private Sub LoadHmStatus()
        If m_lstHms Is Nothing Then
            m_lstHms = New List(Of [LIB].HealthMonitorStatus)
        End If

        m_dtLastHMStatus = Now()
        m_lstHms.Clear()

        Dim sStatus As HealthMonitorStatus

        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                sStatus = CommandChannelCommands.GetServerStatus(lsi)
                m_lstHms.Add(sStatus)
            End If
        Next
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        LoadLiveStatus()
    End Sub

    ''' <summary>
    ''' Selecting the first cboTypes entry already loads the live status; after that, the overview
    ''' and the storage server list are filled.
    ''' </summary>
    Private Sub ServerStatusUIEx_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        cboTypes.SelectedIndex = 0

        LoadStatus()
        LoadServerList()
    End Sub

    ''' <summary>
    ''' Estimates each connected server's availability over the last seven days from its start and
    ''' stop history and adds one lvAvailability row per server. Any exception ends the loop
    ''' silently and keeps the rows added so far.
    ''' </summary>
    Private Sub btnLoadLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadLicense.Click
        lvAvailability.Items.Clear()
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim dsData As DataSet
            Dim stLast As Date
            Dim bFlag As Boolean
            Dim stTmp As Date
            Dim rows() As DataRow
            Dim iFailures As Integer
            Dim tsUpTime As TimeSpan
            Dim tsDownTime As TimeSpan

            For Each lsi As LocalServerItem In m_aryLsi
                If Not lsi.Server Is Nothing Then
                    dsData = CommandChannelCommands.GetServerStartStopHistory(lsi.Server.ServerID, lsi)
                    If Not dsData Is Nothing Then
                        If Not dsData.Tables(0) Is Nothing Then
                            Dim dsRow As DataRow
                            tsUpTime = TimeSpan.Zero
                            tsDownTime = TimeSpan.Zero
                            iFailures = 0
                            bFlag = True

                            ' The window starts seven days ago, and only log rows after that
                            ' moment are read. The date is written in invariant MM/dd/yyyy form
                            ' inside # marks, as DataTable filter expressions expect.
                            stLast = Now.AddDays(-7)
                            rows = dsData.Tables(0).Select("LogTime > #" & stLast.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#")

                            ' Initialization rows close an up span and other rows close a down
                            ' span, each measured from stLast. For example, take an Initialization
                            ' row one hour after the window start and another row at three hours.
                            ' That adds 1 h to tsUpTime and 2 h to tsDownTime, and the rest up to
                            ' now goes to tsUpTime because the last row set bFlag. A second
                            ' Initialization with no other row between counts as a failure and
                            ' moves no time.
                            For Each dsRow In rows
                                If dsRow("Component") = "Initialization" Then
                                    If bFlag = False Then 'this means that we were up and now we just went down!
                                        iFailures += 1
                                    Else
                                        stTmp = CDate(dsRow("LogTime"))
                                        tsUpTime = tsUpTime + (stTmp - stLast)
                                        stLast = stTmp
                                    End If

                                    bFlag = False
                                Else
                                    stTmp = CDate(dsRow("LogTime"))
                                    bFlag = True
                                    tsDownTime = tsDownTime + (stTmp - stLast)
                                    stLast = stTmp
                                End If
                            Next

                            If bFlag = True Then 'we never went down again
                                tsUpTime = tsUpTime + (Now - stLast)
                            Else
                                tsDownTime = tsDownTime + (Now - stLast)
                            End If
                        End If
                    End If

                    AddServerAvailableEntry(lsi.Server.ServerName, tsDownTime, tsUpTime, iFailures)
                End If
            Next

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The percentage is the second argument's share of the two spans' total, with two decimals; 6
    ''' days against 1 day gives 85.71 percent. When both spans are zero, the division gives NaN,
    ''' and that is what is shown.
    ''' </summary>
    Private Sub AddServerAvailableEntry(ByVal strServer As String, ByVal tsUpTime As TimeSpan, ByVal tsDownTime As TimeSpan, ByVal iFailures As Integer)
        Dim dTemp As Double
        Dim lvItem As New ListViewItem

        dTemp = CDbl(tsUpTime.Ticks) / (tsDownTime.Ticks + tsUpTime.Ticks)

        lvItem.Text = strServer
        lvItem.SubItems.Add(dTemp.ToString("P2"))
        lvItem.SubItems.Add(tsUpTime.Days & " d " & tsUpTime.Hours & " h " & tsUpTime.Minutes & " min. " & tsUpTime.Seconds & " sec. ")
        lvItem.SubItems.Add(tsDownTime.Days & " d " & tsDownTime.Hours & " h " & tsDownTime.Minutes & " min. " & tsDownTime.Seconds & " sec. ")
        lvItem.SubItems.Add(iFailures.ToString)

        lvAvailability.Items.Add(lvItem)
    End Sub

    Private Sub InterpretData(ByVal dsData As DataSet)
        Dim bFlag As Boolean
        Dim stLast As Date
        Dim stTmp As Date
        Dim tsUpTime As TimeSpan = TimeSpan.Zero
        Dim tsDownTime As TimeSpan = TimeSpan.Zero
        Dim tzOfs As Integer
        Dim iFailures As Integer = 0

        bFlag = True
        stLast = Now.AddHours(-tzOfs)

        If Not dsData Is Nothing Then
            iFailures = 0
            bFlag = True
            Dim dsRow As DataRow

            For Each dsRow In dsData.Tables(0).Rows
                If dsRow("Component") = "Initialization" Then
                    If bFlag = False Then 'this means that we were up and now we just went down!
                        iFailures += 1
                    Else
                        stTmp = CDate(dsRow("LogTime"))
                        tsUpTime = tsUpTime + (stTmp - stLast)
                        stLast = stTmp
                    End If

                    bFlag = False
                Else
                    stTmp = CDate(dsRow("LogTime"))
                    bFlag = True
                    tsDownTime = tsDownTime + (stTmp - stLast)
                    stLast = stTmp
                End If
            Next

            If bFlag = True Then 'we never went down again
                tsUpTime = tsUpTime + (Now - stLast)
            Else
                tsDownTime = tsDownTime + (Now - stLast)
            End If
        End If
    End Sub

    Private Sub btnRefreshUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshUsers.Click
        LoadUserList()
    End Sub

    ''' <summary>
    ''' Reloads the tab that has just become current; the timer also calls this with Nothing
    ''' arguments to reload the current tab. Tab 0, the overview, is filled only once, in the form's
    ''' Load.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        'Stats
        'ServerStatus
        'Status
        'Storage
        'Licensing
        'User List

        Select Case tabMain.SelectedIndex
            Case 0
                'Do nothing
            Case 1
                'Update server status
                LoadServerStatus()
            Case 2
                LoadLiveStatus()
            Case 3
                RefreshStorage()
            Case 4
                ' Reuses the availability button's handler, which does not read its arguments.
                btnLoadLicense_Click(Nothing, Nothing)
            Case 5
                LoadUserList()
        End Select
    End Sub

    Private Sub tmrStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatus.Tick
        ' The designer sets this timer to tick every 500 ms. When checked, each tick reloads the
        ' current tab as if it had just been selected, including its server queries. The first tab
        ' does nothing. The tick runs on the UI thread, so a slow reload holds up the window. The
        ' timer stops while the tab reloads, so an error message it shows is not shown again by
        ' ticks that come while it is open.
        If chkUpdateStatus.Checked = True Then
            tmrStatus.Stop()
            tabMain_SelectedIndexChanged(Nothing, Nothing)
            tmrStatus.Start()
        End If
    End Sub

    ''' <summary>
    ''' Changing the camera filter reloads live status, querying every server again.
    ''' </summary>
    Private Sub cboTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTypes.SelectedIndexChanged
        If m_bLoaded = True Then
            LoadLiveStatus()
        End If
    End Sub

    ''' <summary>
    ''' Choosing a storage server queries that server at once.
    ''' </summary>
    Private Sub cboServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServer.SelectedIndexChanged
        If m_bLoaded = True Then
            RefreshStorage()
        End If
    End Sub

    Private Sub lvStatus_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvStatus.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending) Then
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.lvStatus.Sort()
    End Sub

    ''' <summary>
    ''' Sends the reboot URL of each selected live-status row that has one, passing two empty
    ''' strings and 5. The count in the message also includes selected rows without a URL.
    ''' </summary>
    Private Sub btnReboot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReboot.Click
        Dim i As Integer = 0

        For Each lvItem As ListViewItem In lvStatus.SelectedItems
            If lvItem.SubItems.Count > 13 Then
                [LIB].VI.SendHTTPCommand(lvItem.SubItems(13).Text, "", "", 5)
            End If
            i += 1
        Next

        MessageBox.Show(My.Resources.Resources.RebootSent & i.ToString & " " & My.Resources.Resources.Camera & "(s)", My.Resources.Resources.MonitorStation, MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' Selects and focuses the tree node of the camera in the first selected row. The row's tag
    ''' holds the camera ID, or 0 when no server listed the camera.
    ''' </summary>
    Private Sub lvStatus_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvStatus.DoubleClick
        If lvStatus.SelectedItems.Count > 0 And m_tvTree IsNot Nothing Then
            Dim lvi As ListViewItem = lvStatus.SelectedItems(0)
            Dim iCameraID As Integer = CInt(lvi.Tag)
            ' Every root node of the tree view is searched in turn.
            Dim tn As TreeNode = Nothing
            For Each tnRoot As TreeNode In m_tvTree.Nodes
                tn = GetTreeNode(iCameraID, tnRoot)
                If Not tn Is Nothing Then Exit For
            Next

            If Not tn Is Nothing Then
                m_tvTree.SelectedNode = tn
                m_tvTree.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches depth-first and checks all children before the node itself, so the deepest match in
    ''' a branch wins. A node matches when its Tag is the text IPCameraItem and, as a CameraItem, it
    ''' carries the camera ID.
    ''' </summary>
    Private Function GetTreeNode(ByVal iCameraID As Integer, ByVal tnRoot As TreeNode) As TreeNode
        Dim tn As TreeNode = Nothing

        For Each tnChild As TreeNode In tnRoot.Nodes
            tn = GetTreeNode(iCameraID, tnChild)
            If Not tn Is Nothing Then
                Return tn
            End If
        Next

        If tnRoot.Tag = "IPCameraItem" Then
            Dim ci As CameraItem = tnRoot

            If ci.CameraID = iCameraID Then
                Return tnRoot
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Offers the reboot menu only for a row whose third column says Reboot User. With nothing
    ''' selected, or on a row without that column, the index lookup throws and the catch removes the
    ''' menu.
    ''' </summary>
    Private Sub lvUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvUsers.Click
        Try
            If CType(sender, ListView).SelectedItems(0).SubItems(2).Text = "Reboot User" Then
                lvUsers.ContextMenuStrip = cmnuReboot
            Else
                lvUsers.ContextMenuStrip = Nothing
            End If
        Catch ex As Exception
            lvUsers.ContextMenuStrip = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sends a command event naming the login to the server named in the row's second column. Only
    ''' an exact server-name match counts, so a row listing several servers matches none, and then
    ''' nothing is sent or shown. The first match is used, and its stored credentials must pass the
    ''' administrator check.
    ''' </summary>
    Private Sub cmnuRebootUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuRebootUser.Click
        If lvUsers.SelectedItems.Count = 0 Then Return

        Dim se As New ServerEventItem
        Dim lvi As ListViewItem = lvUsers.SelectedItems(0)
        Dim strServerName As String = lvi.SubItems(1).Text

        se.GetEvent = ServerEventItem.EventType.Command
        se.iData1 = 1
        se.strData1 = lvi.Text

        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                If lsi.Server.ServerName = strServerName Then
                    se.ServerUniqueID = lsi.Server.UniqueServerID
                    If lsi.Server.AllUserData.ClientSide_IsAdministrator(lsi.UserName, lsi.Password) = True Then
                        CommandChannelCommands.SendGenericEventMessage(se, lsi)
                        MessageBox.Show(My.Resources.CommandSent & lvi.Text, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
                    Else
                        MessageBox.Show(My.Resources.ErrorNoValidCredentials, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Exit For
                End If
            End If
        Next
    End Sub
End Class
