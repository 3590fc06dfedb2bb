' Shows a row of access-control lanes, each with a selected door, an optional live camera view, a
' user photo and read-only name, time and message boxes. SetMainViewingPanel builds one column of
' named controls per lane, and the other methods find those controls again by name plus lane
' number. Other code appends server events to the shared m_lstLaneEvents queue;
' tmrHandleEvents_Tick takes one per tick, matches its door against m_hshDoorTable, records it in
' the per-lane UserHistory, and updates the lane unless that lane is paused. Pausing enables back
' and next browsing through the history, and a countdown kept in each picture's Tag blacks out the
' lane after a set number of ticks. Door and camera choices are saved and loaded as a
' "lane-door-camera;" string.
Imports Elvivex.LIB
Imports Elvivex.RES

Public Class LaneViewer

    ''' <summary>
    ''' Shared queue of pending server events. Items are appended elsewhere, and by btnTest_Click;
    ''' the tick handler removes them from the front, one per tick.
    ''' </summary>
    Public Shared m_lstLaneEvents As New List(Of ServerEventItem)

    ''' <summary>
    ''' Local server list that feeds the door and camera combos. It must be assigned through AryLsi
    ''' before the form loads, because building the panel enumerates it.
    ''' </summary>
    Private m_aryLsi As ArrayList
    Private m_auc As AccessUserCollection
    Private m_iWidth As Integer = 320
    Private m_iPicHeight As Integer = 400
    Private m_iLabelHeight As Integer = 240
    Private m_iLanes As Integer = 3
    ''' <summary>
    ''' Starting value of the blackout countdown stored in a picture's Tag, counted in timer ticks.
    ''' SetMainViewingPanel sets it to LaneConfig.BlackOutTime() times 10.
    ''' </summary>
    Private m_iBlackoutTime As Integer = 300
    Private m_iHistoryLength As Integer = 10
    ''' <summary>
    ''' Must be set before Load, which hides the save and config buttons; it also disables every
    ''' combo when the panel is built.
    ''' </summary>
    Private m_bLockdown As Boolean = False
    ''' <summary>
    ''' Side length of the square back and next buttons, also used as the horizontal margin in the
    ''' form width.
    ''' </summary>
    Private Const m_iWidthConstant As Integer = 24
    ''' <summary>
    ''' Extra height added below the last lane control when sizing the form.
    ''' </summary>
    Private Const m_iHeightConstant As Integer = 94
    ''' <summary>
    ''' Streaming layouts created by SetLive for the live displays. They are kept so they can be
    ''' detached from DataStreamingManager when a display is rebuilt or the form is disposed.
    ''' </summary>
    Private m_lstUniversalLayout As New List(Of VIUniversalLayout)

    ''' <summary>
    ''' Lane combo entry holding a door's device address ID and name; ToString supplies the combo's
    ''' display text.
    ''' </summary>
    Private Class LaneItems
        Public LaneID As String
        Public LaneName As String

        Public Overrides Function ToString() As String
            Return LaneName
        End Function
    End Class

    ''' <summary>
    ''' Camera combo entry that keeps the owning server, so SetLive can build a layout for that
    ''' server.
    ''' </summary>
    Private Class LaneCameraItems
        Public CameraName As String
        Public CameraID As Integer
        Public Lsi As LocalServerItem

        Public Overrides Function ToString() As String
            Return CameraName
        End Function
    End Class


    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
            ' Setting the list also creates a new AccessUserCollection over it. The tick handler
            ' and the history buttons use that collection to fetch user photos.
            m_auc = New AccessUserCollection(m_aryLsi)
        End Set
    End Property

    Public Property Lockdown() As Boolean
        Get
            Return m_bLockdown
        End Get
        Set(ByVal value As Boolean)
            m_bLockdown = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the whole viewer panel from LaneConfig. It disposes the old controls and layouts,
    ''' then lays out one column per lane from top to bottom, tracking the next free y position in
    ''' iDeltaY. Column x is (lane-1)*(width+20); with width 320, lane 2 starts at 340 and lane 3 at
    ''' 680. Every control name ends in the lane number, which the lookup helpers rely on.
    ''' </summary>
    Private Sub SetMainViewingPanel()

        Dim objPic As PictureBox = Nothing
        Dim objLabel As Label = Nothing
        Dim objCombo As ComboBox = Nothing
        Dim iDeltaY As Integer
        Dim objTempCtrl As Control
        Dim iTopButtons As Integer
        Dim btnPause As Button = Nothing


        m_iLanes = LaneConfig.NumberOfLanes()
        m_iWidth = LaneConfig.GetLanePictureWidth()
        m_iPicHeight = LaneConfig.GetLanePictureHeight()
        ' Multiplying by 10 gives a tick count; for example, 30 gives a countdown of 300 ticks.
        m_iBlackoutTime = LaneConfig.BlackOutTime() * 10

        ' Layouts are detached first so that no stream is still attached to a Display label when
        ' it is disposed.
        Call ClearAllLayouts()
        ' The controls are copied to an array before clearing, so they can still be disposed after
        ' Clear has emptied the collection.
        Dim aryOldControls(pnlViewer.Controls.Count - 1) As Control
        pnlViewer.Controls.CopyTo(aryOldControls, 0)
        pnlViewer.Controls.Clear()
        For Each ctrlOld As Control In aryOldControls
            ctrlOld.Dispose()
        Next

        For iCount As Integer = 1 To m_iLanes

            iDeltaY = 3
            ' Every lane starts in live mode; the tick handler only updates lanes whose entry here
            ' is True.
            m_hshLive(iCount) = True

            ' Live-on-top variant: the camera combo and black display label go above the door
            ' combo. iDeltaY drops to -7 so the combo lands at y 3, the same top the door combo
            ' gets otherwise.
            If LaneConfig.IsShowLive() And LaneConfig.IsLiveOnTop() Then
                iDeltaY -= 10
                objCombo = New ComboBox()
                objCombo.Name = "Camera" & iCount.ToString()
                objCombo.Width = m_iWidth
                objCombo.Left = (iCount - 1) * (m_iWidth + 20)
                objCombo.DropDownStyle = ComboBoxStyle.DropDownList
                ' Each combo gets a freshly built list, because combos bound to one shared list
                ' would share a binding position and change together.
                objCombo.DataSource = GetCameraItems()
                objCombo.Enabled = Not m_bLockdown
                objCombo.Top = iDeltaY + 10
                ' Tag holds the lane number so ChangeLiveView knows which lane to refresh.
                objCombo.Tag = iCount

                AddHandler objCombo.SelectedIndexChanged, AddressOf ChangeLiveView
                pnlViewer.Controls.Add(objCombo)


                ' SetLive attaches the live video to this black label, finding it by its "Display"
                ' name.
                objLabel = New Label()
                objLabel.Width = m_iWidth
                objLabel.Height = m_iLabelHeight
                objLabel.Name = "Display" & iCount.ToString()
                objLabel.BackColor = Color.Black
                objLabel.Left = (iCount - 1) * (m_iWidth + 20)
                objLabel.Top = objCombo.Bottom + 10

                pnlViewer.Controls.Add(objLabel)
                iDeltaY = objLabel.Bottom
            End If

            objCombo = New ComboBox()
            objCombo.Name = "Combo" & iCount.ToString()
            objCombo.Width = m_iWidth
            objCombo.Top = iDeltaY
            objCombo.Left = (iCount - 1) * (m_iWidth + 20)
            objCombo.DropDownStyle = ComboBoxStyle.DropDownList
            objCombo.DataSource = GetLaneItems()
            objCombo.Enabled = Not m_bLockdown
            ' Tag holds the lane number, which is used as the key into m_hshDoorTable.
            objCombo.Tag = iCount

            AddHandler objCombo.SelectedIndexChanged, AddressOf LaneChangedValue

            pnlViewer.Controls.Add(objCombo)

            objPic = New PictureBox()
            objPic.Name = "Picture" & iCount.ToString()
            objPic.Width = m_iWidth
            objPic.Height = m_iPicHeight
            objPic.Left = (iCount - 1) * (m_iWidth + 20)
            objPic.BorderStyle = BorderStyle.FixedSingle
            objPic.BackgroundImageLayout = ImageLayout.Stretch
            objPic.BackColor = Color.Gray
            objPic.Top = objCombo.Bottom + 6
            ' A Tag of -1 means no blackout countdown is running; SetUserPicture starts one by
            ' storing m_iBlackoutTime here.
            objPic.Tag = -1

            pnlViewer.Controls.Add(objPic)
            iDeltaY = objPic.Bottom

            ' History navigation controls. The back and next image buttons start hidden;
            ' PauseButtonClick and the navigation handlers reveal them.
            If LaneConfig.IsKeepLaneHistory() Then
                iTopButtons = objPic.Bottom - m_iWidthConstant - 1


                objPic = New PictureBox()
                ' The "BackButton" and "NextButton" prefixes are both ten characters long, so the
                ' handlers read the lane number with Substring(10).
                objPic.Name = "BackButton" & iCount.ToString()
                objPic.Image = ImageManagement.GetImage(ResFiles.StateImagePrevious)
                objPic.Left = ((iCount - 1) * (m_iWidth + 20)) + 1
                objPic.Top = iDeltaY + 6

                AddHandler objPic.MouseEnter, AddressOf MouseEnterLeft
                AddHandler objPic.MouseLeave, AddressOf MouseLeaveLeft
                AddHandler objPic.MouseDown, AddressOf MouseDownLeft
                AddHandler objPic.MouseClick, AddressOf BackButtonPressed
                objPic.Width = m_iWidthConstant
                objPic.Height = m_iWidthConstant
                objPic.Visible = False


                pnlViewer.Controls.Add(objPic)
                objPic.BringToFront()

                objPic = New PictureBox()
                objPic.Name = "NextButton" & iCount.ToString()
                objPic.Image = ImageManagement.GetImage(ResFiles.StateImageNext)
                ' Places the next button 25 pixels in from the right edge of the lane column.
                objPic.Left = ((iCount - 1) * (m_iWidth + 20)) + m_iWidth - 25
                objPic.Top = iDeltaY + 6

                AddHandler objPic.MouseEnter, AddressOf MouseEnterRight
                AddHandler objPic.MouseLeave, AddressOf MouseLeaveRight
                AddHandler objPic.MouseDown, AddressOf MouseDownRight
                AddHandler objPic.MouseClick, AddressOf NextButtonPressed

                objPic.Width = m_iWidthConstant
                objPic.Height = m_iWidthConstant
                objPic.Visible = False
                pnlViewer.Controls.Add(objPic)
                objPic.BringToFront()


                btnPause = New Button()
                ' Centres the pause button in the column using the button's default width.
                btnPause.Left = ((iCount - 1) * (m_iWidth + 20)) + (m_iWidth \ 2) - (btnPause.Width \ 2)
                btnPause.Top = iDeltaY + 6
                btnPause.Text = "Pause"
                btnPause.Name = "PauseButton" & iCount.ToString()
                ' PauseButtonClick reads the lane number from this Tag.
                btnPause.Tag = iCount
                AddHandler btnPause.Click, AddressOf PauseButtonClick
                pnlViewer.Controls.Add(btnPause)
                iDeltaY = btnPause.Bottom
            End If

            If LaneConfig.IsShowUserName() Then
                objLabel = New Label()
                ' Name row: a label followed by a read-only text box that fills the rest of the
                ' column width.
                objLabel.Text = My.Resources.Name
                objLabel.Name = "LabelName" & iCount.ToString()
                objLabel.Top = iDeltaY + 13
                objLabel.AutoSize = True
                objLabel.Left = (iCount - 1) * (m_iWidth + 20)

                pnlViewer.Controls.Add(objLabel)

                Dim objTextBox As New TextBox()
                objTextBox.Name = "UserName" & iCount.ToString()
                objTextBox.Top = iDeltaY + 10
                objTextBox.ReadOnly = True
                objTextBox.Left = objLabel.Right + 5
                objTextBox.Width = m_iWidth - (objLabel.Width + 5)
                pnlViewer.Controls.Add(objTextBox)
                iDeltaY = objTextBox.Bottom
            End If

            If LaneConfig.IsShowTime() Then
                objLabel = New Label()
                objLabel.Text = My.Resources.EntryTime
                objLabel.Top = iDeltaY + 13
                objLabel.Name = "LabelTime" & iCount.ToString()
                objLabel.AutoSize = True
                objLabel.Left = (iCount - 1) * (m_iWidth + 20)

                pnlViewer.Controls.Add(objLabel)

                Dim objTextBox As New TextBox()
                objTextBox.Name = "EntryTime" & iCount.ToString()
                objTextBox.Top = iDeltaY + 10
                objTextBox.ReadOnly = True
                objTextBox.Left = objLabel.Right + 5
                objTextBox.Width = m_iWidth - (objLabel.Width + 5)
                pnlViewer.Controls.Add(objTextBox)
                iDeltaY = objTextBox.Bottom
            End If

            If LaneConfig.IsShowMessage() Then
                objLabel = New Label()
                objLabel.Text = My.Resources.AccessCtrlMessage
                objLabel.Top = iDeltaY + 13
                objLabel.Name = "LabelMessage" & iCount.ToString()
                objLabel.AutoSize = True
                objLabel.Left = (iCount - 1) * (m_iWidth + 20)

                pnlViewer.Controls.Add(objLabel)

                Dim objTextBox As New TextBox()
                objTextBox.Name = "Message" & iCount.ToString()
                objTextBox.Top = iDeltaY + 10
                objTextBox.ReadOnly = True
                objTextBox.Left = objLabel.Right + 5
                objTextBox.Width = m_iWidth - (objLabel.Width + 5)
                pnlViewer.Controls.Add(objTextBox)
                iDeltaY = objTextBox.Bottom
            End If

            ' Live-below variant: the same camera combo and display as the top variant, appended
            ' after the text rows.
            If LaneConfig.IsShowLive() And Not LaneConfig.IsLiveOnTop() Then
                objCombo = New ComboBox()
                objCombo.Name = "Camera" & iCount.ToString()
                objCombo.Width = m_iWidth
                objCombo.Left = (iCount - 1) * (m_iWidth + 20)
                objCombo.DropDownStyle = ComboBoxStyle.DropDownList
                objCombo.DataSource = GetCameraItems()
                objCombo.Top = iDeltaY + 10
                objCombo.Enabled = Not m_bLockdown
                objCombo.Tag = iCount

                AddHandler objCombo.SelectedIndexChanged, AddressOf ChangeLiveView
                pnlViewer.Controls.Add(objCombo)


                objLabel = New Label()
                objLabel.Width = m_iWidth
                objLabel.Height = m_iLabelHeight
                objLabel.Name = "Display" & iCount.ToString()
                objLabel.BackColor = Color.Black
                objLabel.Left = (iCount - 1) * (m_iWidth + 20)
                objLabel.Top = objCombo.Bottom + 10

                pnlViewer.Controls.Add(objLabel)
                iDeltaY = objLabel.Bottom
            End If
        Next
        ' Form size follows the last column and the y position left after the final lane; with 3
        ' lanes of width 320, the width is 340*3+24 = 1044.
        Me.Width = (m_iWidth + 20) * m_iLanes + m_iWidthConstant
        Me.Height = iDeltaY + m_iHeightConstant


    End Sub

    ''' <summary>
    ''' Toggles a lane between live and paused. Pausing stops display updates for that lane and
    ''' shows only the back button, since browsing starts at the newest event. Resuming hides both
    ''' buttons and clears the history cursor, so the next pause starts again from the newest event.
    ''' </summary>
    Private Sub PauseButtonClick(ByVal sender As Object, ByVal e As EventArgs)

        Dim objButton As Button = CType(sender, Button)
        Dim iLane As Integer = CInt(objButton.Tag)

        If (objButton.Text = "Pause") Then
            objButton.Text = "Resume"
            m_hshLive.Item(iLane) = False

            Call SetButtonVisibility(iLane, False, True)
            Call SetButtonVisibility(iLane, True, False)

        Else
            objButton.Text = "Pause"
            m_hshLive.Item(iLane) = True
            m_uHistory.ResumeLive(iLane)

            Call SetButtonVisibility(iLane, False, True)
            Call SetButtonVisibility(iLane, False, False)

        End If

    End Sub

    ''' <summary>
    ''' This handler and the five that follow swap the button image between its normal, mouse-over
    ''' and mouse-down states, then repaint it.
    ''' </summary>
    Private Sub MouseEnterLeft(ByVal sender As Object, ByVal e As EventArgs)

        CType(sender, PictureBox).Image = ImageManagement.GetImage(ResFiles.StateImagePreviousMouseOver)
        CType(sender, PictureBox).Invalidate()

    End Sub

    Private Sub MouseDownLeft(ByVal sender As Object, ByVal e As EventArgs)

        CType(sender, PictureBox).Image = ImageManagement.GetImage(ResFiles.StateImagePreviousMouseDown)
        CType(sender, PictureBox).Invalidate()

    End Sub

    Private Sub MouseLeaveLeft(ByVal sender As Object, ByVal e As EventArgs)

        CType(sender, PictureBox).Image = ImageManagement.GetImage(ResFiles.StateImagePrevious)
        CType(sender, PictureBox).Invalidate()

    End Sub

    Private Sub MouseEnterRight(ByVal sender As Object, ByVal e As EventArgs)

        CType(sender, PictureBox).Image = ImageManagement.GetImage(ResFiles.StateImageNextMouseOver)
        CType(sender, PictureBox).Invalidate()

    End Sub

    Private Sub MouseDownRight(ByVal sender As Object, ByVal e As EventArgs)

        CType(sender, PictureBox).Image = ImageManagement.GetImage(ResFiles.StateImageNextMouseDown)
        CType(sender, PictureBox).Invalidate()

    End Sub

    Private Sub MouseLeaveRight(ByVal sender As Object, ByVal e As EventArgs)

        CType(sender, PictureBox).Image = ImageManagement.GetImage(ResFiles.StateImageNext)
        CType(sender, PictureBox).Invalidate()

    End Sub

    ''' <summary>
    ''' Steps one event back in the lane's history and shows or hides the back and next buttons from
    ''' the flags UserHistory returns. It then fills the lane's name, photo, time and message from
    ''' that event. At the oldest event nothing is returned and the display stays as it is.
    ''' </summary>
    Private Sub BackButtonPressed(ByVal sender As Object, ByVal e As EventArgs)

        Dim strTemp As String
        Dim iLaneIndex As Integer
        Dim bAtFirstEvent As Boolean
        Dim bAtLastEvent As Boolean

        strTemp = CType(sender, Control).Name
        ' For example, "BackButton2".Substring(10) gives "2".
        iLaneIndex = CType(strTemp.Substring(10), Integer)

        bAtFirstEvent = False
        bAtLastEvent = False

        Dim ue As UserEvent = m_uHistory.GetPreviousEvent(iLaneIndex, bAtFirstEvent, bAtLastEvent)

        If bAtFirstEvent Then
            Call SetButtonVisibility(iLaneIndex, False, False)
        Else
            Call SetButtonVisibility(iLaneIndex, True, False)
        End If

        If bAtLastEvent Then
            Call SetButtonVisibility(iLaneIndex, False, True)
        Else
            Call SetButtonVisibility(iLaneIndex, True, True)
        End If


        If Not ue Is Nothing Then
            SetUserName(ue.UserName, iLaneIndex)
            ' The photo is fetched from the user collection by both the numeric and the string
            ' user ID, and may be Nothing.
            SetUserPicture(m_auc.GetUser(ue.UserID, ue.strUserID), iLaneIndex)
            SetUserTime(ue.EventTime, iLaneIndex)
            SetUserMessage(ue.Message, iLaneIndex)
        End If


    End Sub


    ''' <summary>
    ''' Mirror of BackButtonPressed, moving one event forward toward the newest.
    ''' </summary>
    Private Sub NextButtonPressed(ByVal sender As Object, ByVal e As EventArgs)

        Dim strTemp As String
        Dim iLaneIndex As Integer
        Dim bAtFirstEvent As Boolean
        Dim bAtLastEvent As Boolean

        strTemp = CType(sender, Control).Name
        iLaneIndex = CType(strTemp.Substring(10), Integer)

        bAtFirstEvent = False
        bAtLastEvent = False

        Dim ue As UserEvent = m_uHistory.GetNextEvent(iLaneIndex, bAtFirstEvent, bAtLastEvent)

        If bAtFirstEvent Then
            Call SetButtonVisibility(iLaneIndex, False, False)
        Else
            Call SetButtonVisibility(iLaneIndex, True, False)
        End If

        If bAtLastEvent Then
            Call SetButtonVisibility(iLaneIndex, False, True)
        Else
            Call SetButtonVisibility(iLaneIndex, True, True)
        End If


        If Not ue Is Nothing Then
            SetUserName(ue.UserName, iLaneIndex)
            SetUserPicture(m_auc.GetUser(ue.UserID, ue.strUserID), iLaneIndex)
            SetUserTime(ue.EventTime, iLaneIndex)
            SetUserMessage(ue.Message, iLaneIndex)
        End If

    End Sub

    ''' <summary>
    ''' Flattens the doors of every local server into one list of lane entries, skipping servers
    ''' without door items.
    ''' </summary>
    Private Function GetLaneItems() As List(Of LaneItems)

        Dim lstTemp As New List(Of LaneItems)
        Dim objTemp As LaneItems

        For Each lsi As LocalServerItem In m_aryLsi

            If Not lsi.DoorItems Is Nothing Then
                For Each di As DoorItem In lsi.DoorItems


                    objTemp = New LaneItems()
                    objTemp.LaneID = di.DeviceAddressID
                    objTemp.LaneName = di.DoorName
                    lstTemp.Add(objTemp)

                Next
            End If

        Next

        Return lstTemp

    End Function

    ''' <summary>
    ''' Flattens the cameras of every server into one list, keeping each camera's server, and skips
    ''' entries without a Server.
    ''' </summary>
    Private Function GetCameraItems() As List(Of LaneCameraItems)
        Dim lstTemp As New List(Of LaneCameraItems)
        Dim objTemp As LaneCameraItems

        For Each Lsi As LocalServerItem In m_aryLsi
            If Not Lsi.Server Is Nothing Then

                For Each objCam As Camera In Lsi.Server.Cameras
                    objTemp = New LaneCameraItems
                    objTemp.CameraID = objCam.CameraID
                    objTemp.CameraName = objCam.CameraName
                    objTemp.Lsi = Lsi
                    lstTemp.Add(objTemp)
                Next

            End If
        Next

        Return lstTemp
    End Function


    ''' <summary>
    ''' Finds the camera assigned to the door with this ID and selects it in the lane's camera
    ''' combo. If several doors match, the last one wins; with no match, the camera ID stays 0.
    ''' </summary>
    Private Sub AutoSelectAssignedCamera(ByVal iLane As Integer, ByVal strLaneID As String)
        Dim iCameraToSelect As Integer = 0

        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.DoorItems Is Nothing Then
                For Each di As DoorItem In lsi.DoorItems

                    If di.DeviceAddressID = strLaneID Then
                        iCameraToSelect = di.CameraID
                    End If

                Next
            End If
        Next

        Call SetCameraConfig(iLane, iCameraToSelect)
    End Sub


    ''' <summary>
    ''' Captures the current door and camera choices as a save string before the dialog opens, so
    ''' they can be reapplied after the panel is rebuilt with the new settings. The timer is stopped
    ''' while the dialog is open, so no events are processed against a panel that may be replaced.
    ''' </summary>
    Private Sub btnConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        Dim objConfig As New LaneConfig
        Dim iBlackoutTime As Integer
        Dim strTemp As String

        strTemp = GetSaveString()
        tmrHandleEvents.Stop()
        If objConfig.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            iBlackoutTime = LaneConfig.BlackOutTime()
            If (iBlackoutTime > 0) Then
                iBlackoutTime = iBlackoutTime * 10
            End If
            ' Rebuild, restore the selections, then restart every live view, in that order,
            ' because SetLive needs the restored camera selections.
            Call SetMainViewingPanel()
            Call LoadStringSettings(strTemp)
            Call SetLive()

        End If
        objConfig.Dispose()
        tmrHandleEvents.Start()
    End Sub

    ''' <summary>
    ''' On dispose, stops the user collection's thread and detaches all streaming layouts.
    ''' </summary>
    Private Sub LaneViewer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If Not m_auc Is Nothing Then
            m_auc.StopThread()
        End If
        Call ClearAllLayouts()
    End Sub

    ''' <summary>
    ''' Maps each lane number to the door device address ID selected for it; the tick handler
    ''' compares incoming event door IDs against these values.
    ''' </summary>
    Private m_hshDoorTable As Hashtable
    ''' <summary>
    ''' Lanes whose user photo was not yet available when their event arrived; the tick handler
    ''' retries them.
    ''' </summary>
    Private m_lstPicsToUpdate As New List(Of LaneCustomer)
    ''' <summary>
    ''' False while saved settings load, so camera combo changes do not start live views one by one;
    ''' LaneViewer_Load calls SetLive once afterward.
    ''' </summary>
    Private m_bChangeLive As Boolean = False

    Private Class LaneCustomer
        Public CustomerID As Integer
        Public LaneID As Integer
        Public strCustomerID As String
    End Class

    Private m_uHistory As UserHistory
    ''' <summary>
    ''' Maps each lane number to a Boolean: True while the lane shows live events, False while it is
    ''' paused for browsing.
    ''' </summary>
    Private m_hshLive As Hashtable

    Private Class UserEvent
        Public UserName As String
        Public EventTime As String
        Public UserID As Integer
        Public Message As String
        Public strUserID As String
    End Class

    ''' <summary>
    ''' Per-lane event history with a browse cursor. m_hshUserHistory holds one list per lane,
    ''' oldest first, and m_hshLanePosition holds the browsed index, or Nothing while the lane is
    ''' live. The first navigation call starts the cursor at the newest event.
    ''' </summary>
    Private Class UserHistory

        Private m_hshUserHistory As Hashtable
        Private m_hshLanePosition As Hashtable
        Private m_iMaxCount As Integer = 20
        ''' <summary>
        ''' String user ID of the event most recently dropped by AddUserEvent; the caller reads it
        ''' together with the ByRef numeric ID.
        ''' </summary>
        Public RemovedStrUserID As String

        Public Sub New(ByRef myParent As LaneViewer)
            m_hshUserHistory = New Hashtable
            m_hshLanePosition = New Hashtable
        End Sub

        Public Property MaxCount() As Integer
            Get
                Return m_iMaxCount
            End Get
            Set(ByVal value As Integer)
                m_iMaxCount = value
            End Set
        End Property

        ''' <summary>
        ''' Appends an event to the lane's list, creating the list on first use. When the list grows
        ''' past MaxCount, the oldest event is removed and the cursor moves down one so it stays on
        ''' the same event. For example, with MaxCount 2 and the cursor on index 1, a third event
        ''' removes index 0 and the cursor becomes 0.
        ''' </summary>
        Public Sub AddUserEvent(ByVal iLane As Integer, ByVal strUserName As String, ByVal strTime As String, ByVal iUserID As Integer, ByVal strMsg As String, ByRef iCustID_ToRemoveUserPhoto As Integer, ByVal strUserID As String)

            Dim lstEvents As List(Of UserEvent)

            If m_hshUserHistory(iLane) Is Nothing Then
                lstEvents = New List(Of UserEvent)
                m_hshUserHistory(iLane) = lstEvents
            Else
                lstEvents = CType(m_hshUserHistory(iLane), List(Of UserEvent))
            End If

            Dim ue As New UserEvent

            ue.UserID = iUserID
            ue.UserName = strUserName
            ue.EventTime = strTime
            ue.Message = strMsg
            ue.strUserID = strUserID

            lstEvents.Add(ue)

            If (lstEvents.Count > m_iMaxCount) Then
                ' Reports the removed event's user so the caller can drop that photo. The caller
                ' passes in -1, which stays unchanged when nothing is removed.
                iCustID_ToRemoveUserPhoto = lstEvents.Item(0).UserID
                RemovedStrUserID = lstEvents.Item(0).strUserID

                lstEvents.RemoveAt(0)
                If Not m_hshLanePosition(iLane) Is Nothing Then
                    ' Clamped at 0: if the oldest event was being viewed, the cursor now points to
                    ' the next oldest.
                    m_hshLanePosition(iLane) = Math.Max(0, CType(m_hshLanePosition(iLane), Integer) - 1)
                End If

                ' If another remaining event has the same user, the photo is still needed, so -1
                ' is returned instead.
                For Each ue In lstEvents
                    If ue.UserID = iCustID_ToRemoveUserPhoto Then
                        iCustID_ToRemoveUserPhoto = -1
                        Return
                    End If
                Next
            End If


        End Sub

        ''' <summary>
        ''' Moves the cursor one step toward older events and returns that event, setting the ByRef
        ''' flags when the new position is the first or last index. With three events and no cursor,
        ''' the cursor starts at 2; one call returns index 1, and a second returns index 0 with
        ''' bIsAtFirst set. At index 0 it returns Nothing and sets bIsAtFirst, plus bIsAtLast when
        ''' the list has one entry.
        ''' </summary>
        Public Function GetPreviousEvent(ByVal iLane As Integer, ByRef bIsAtFirst As Boolean, ByRef bIsAtLast As Boolean) As UserEvent

            Dim iPosition As Integer
            Dim ueReturn As UserEvent = Nothing
            Dim ueNext As UserEvent

            ' No history yet for this lane: returns Nothing and leaves both flags False.
            If m_hshUserHistory(iLane) Is Nothing Then Return Nothing

            Dim lstEvents As List(Of UserEvent) = CType(m_hshUserHistory(iLane), List(Of UserEvent))

            If m_hshLanePosition(iLane) Is Nothing Then
                m_hshLanePosition(iLane) = lstEvents.Count - 1
            End If

            iPosition = CType(m_hshLanePosition(iLane), Integer)

            If iPosition <= 0 Then
                bIsAtFirst = True

                If iPosition >= lstEvents.Count - 1 Then
                    bIsAtLast = True
                End If

                Return Nothing

            End If

            If (lstEvents.Count > iPosition AndAlso iPosition > 0) Then
                iPosition -= 1
                m_hshLanePosition(iLane) = iPosition
                ueReturn = lstEvents(iPosition)

                If iPosition = 0 Then
                    bIsAtFirst = True
                End If

                If iPosition >= lstEvents.Count - 1 Then
                    bIsAtLast = True
                End If

            End If

            Return ueReturn

        End Function

        ''' <summary>
        ''' Moves the cursor one step toward newer events; from index 1 of three, it returns index 2
        ''' and sets bIsAtLast. At the newest entry it returns Nothing with bIsAtLast set, plus
        ''' bIsAtFirst for a single entry.
        ''' </summary>
        Public Function GetNextEvent(ByVal iLane As Integer, ByRef bIsAtFirst As Boolean, ByRef bIsAtLast As Boolean) As UserEvent

            Dim iPosition As Integer
            Dim ueReturn As UserEvent = Nothing
            Dim ueNext As UserEvent

            If m_hshUserHistory(iLane) Is Nothing Then Return Nothing

            Dim lstEvents As List(Of UserEvent) = CType(m_hshUserHistory(iLane), List(Of UserEvent))

            If m_hshLanePosition(iLane) Is Nothing Then
                m_hshLanePosition(iLane) = lstEvents.Count - 1
            End If

            iPosition = CType(m_hshLanePosition(iLane), Integer)


            If iPosition >= lstEvents.Count - 1 Then
                bIsAtLast = True

                If iPosition <= 0 Then
                    bIsAtFirst = True
                End If

                Return Nothing
            End If


            If (lstEvents.Count > iPosition AndAlso iPosition < lstEvents.Count - 1) Then
                iPosition += 1
                m_hshLanePosition(iLane) = iPosition
                ueReturn = lstEvents(iPosition)

                If iPosition = 0 Then
                    bIsAtFirst = True
                End If

                If iPosition = lstEvents.Count - 1 Then
                    bIsAtLast = True
                End If
            End If

            Return ueReturn

        End Function

        ''' <summary>
        ''' Clearing the cursor puts the lane back in live mode for history purposes, so the next
        ''' browse starts at the newest event.
        ''' </summary>
        Public Sub ResumeLive(ByVal iLane As Integer)
            m_hshLanePosition(iLane) = Nothing
        End Sub

    End Class

    ''' <summary>
    ''' Order matters here. The tables and history must exist before the panel is built, the panel
    ''' must exist before settings select its combos, and live views start only after cameras are
    ''' selected.
    ''' </summary>
    Private Sub LaneViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        m_hshDoorTable = New Hashtable
        m_hshLive = New Hashtable
        m_uHistory = New UserHistory(Me)
        ' Caps each lane's history at the configured number of events.
        m_uHistory.MaxCount = LaneConfig.NumberLaneHistory()

        If m_bLockdown Then
            btnSave.Visible = False
            btnConfig.Visible = False
        End If

        Call SetMainViewingPanel()
        Call LoadCurrentSettings()
        tmrHandleEvents.Start()
        Call SetLive()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub SetupLiveDisplay()

    End Sub

    Private m_bOnLoad As Boolean = True

    ''' <summary>
    ''' Handles at most one queued server event per tick, then runs the blackout countdown on every
    ''' lane picture, then retries at most one pending photo. Only access-granted and user-denied
    ''' events fill the fields. The data strings are "~"-separated: the door ID comes from the third
    ''' field of strData1, and two fields come from strData2.
    ''' </summary>
    Private Sub tmrHandleEvents_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHandleEvents.Tick
        Dim iOrigStrUID As Integer
        Dim iCameraIndex As Integer
        Dim j As Integer
        Dim iStrUID As Integer
        Dim iClearPic As Integer
        Dim img As Image
        Dim lc As LaneCustomer
        Dim sei As ServerEventItem
        Static sList As New List(Of Integer)

        iOrigStrUID = 0
        j = 0
        iStrUID = -1
        Dim strName As String = String.Empty
        Dim strStrID As String = String.Empty 'User ID String
        Dim strLaneStr As String = String.Empty 'Door ID String
        Dim strCurDateTime As String = String.Empty
        Dim iLaneCount As Integer = 0
        Dim strTime As String = String.Empty

        ' Nothing is taken off the queue until AryLsi has created the user collection.
        If m_lstLaneEvents.Count > 0 And Not m_auc Is Nothing Then

            sei = m_lstLaneEvents.Item(0)

            Dim strParts() As String = sei.strData1.Split("~"c)
            Dim strData2() As String = sei.strData2.Split("~"c)
            Dim strData3() As String = sei.strData3.Split("~"c)

            Select Case sei.GetEvent

                Case ServerEventItem.EventType.evAccessGranted

                    iOrigStrUID = sei.iData1 'Not needed for auto id
                    strCurDateTime = Now().ToString() 'We should import the correct event time, we have the event time in strData1
                    strStrID = strParts(2)
                    strTime = strData2(1)
                    strName = strData2(0)
                    ' Access granted leaves the message empty, so SetUserMessage shows a white
                    ' box.
                    strLaneStr = ""

                    ' The first field of strData2 becomes the numeric user ID only when it is
                    ' numeric; otherwise iStrUID stays -1.
                    If IsNumeric(strData2(0)) Then
                        iStrUID = CInt(strData2(0))
                    End If

                Case ServerEventItem.EventType.evUserDenied

                    iOrigStrUID = sei.iData1
                    strCurDateTime = Now().ToString()
                    strStrID = strParts(2)
                    strTime = strData2(1)
                    strName = strData2(0)
                    ' A denial carries a message from the third field of strData3, which is shown
                    ' on a red background.
                    strLaneStr = strData3(2)

                    If IsNumeric(strData2(0)) Then
                        iStrUID = CInt(strData2(0))
                    End If

            End Select

            'Search for the doors matching the event id
            For iLaneCount = 1 To m_iLanes
                ' The door ID is compared after CleanupDoorID strips everything from "|" on. Every
                ' lane set to that door gets the event, not just the first one.
                If Not m_hshDoorTable(iLaneCount) Is Nothing Then
                    If m_hshDoorTable(iLaneCount).ToString() = CleanupDoorID(strStrID) Then

                        'If we find a door matching the event id, before updating, let's check if it's in live/resume mode
                        'If we are looking at a recording, let's not update the display at all right now.
                        j = iLaneCount
                        iClearPic = -1
                        ' Argument positions: strData2(1) goes in as the history's user name, the
                        ' current time as the event time, the denial text as the message, and
                        ' strData2(0) as the string user ID. History is recorded even for a paused
                        ' lane.
                        m_uHistory.AddUserEvent(j, strTime, strCurDateTime, iStrUID, strLaneStr, iClearPic, strName)

                        m_auc.NewUser(iStrUID, sei.ServerUniqueID, strName)
                        img = m_auc.GetUser(iStrUID, GetUserString(sei.strData2))    'strUserID data2 (ID)

                        ' A non-negative value means an event fell out of the history and its user
                        ' appears nowhere else in that lane, so that photo is released.
                        If Not iClearPic < 0 Then
                            m_auc.RemoveUser(iClearPic, m_uHistory.RemovedStrUserID)  'strUserID of the removed event
                        End If

                        ' Paused lanes keep their browsed view; only their history changes.
                        If m_hshLive.Item(j) Then

                            Call SetUserTime(strCurDateTime, j)
                            Call SetUserName(strTime, j)
                            Call SetUserMessage(strLaneStr, j)

                            If Not img Is Nothing Then
                                Call SetUserPicture(img, j)
                            Else
                                lc = New LaneCustomer()
                                lc.CustomerID = iStrUID
                                lc.LaneID = j
                                lc.strCustomerID = strName
                                ' The photo is not available yet, so the lane is queued and later
                                ' ticks show it once GetUser returns an image.
                                m_lstPicsToUpdate.Add(lc)
                            End If

                        End If

                    End If
                End If
            Next

            ' The event is removed only after all lanes are checked; the next tick handles the
            ' next event.
            m_lstLaneEvents.RemoveAt(0)


        End If

        Dim ctrlTemp As Control
        Dim iControlIndex As Integer

        ' Blackout countdown: a Tag above 1 is decremented on each tick. When it reaches 1, the
        ' picture is blacked out, the lane's text boxes are cleared and the Tag is set to 0, which
        ' stops the countdown. A Tag of 300 blacks out on the 300th countdown pass after it was
        ' set.
        For Each ctrlTemp In pnlViewer.Controls
            If ctrlTemp.GetType() Is GetType(PictureBox) Then
                If Not ctrlTemp.Tag Is Nothing AndAlso CInt(ctrlTemp.Tag) > 0 Then
                    If CInt(ctrlTemp.Tag) = 1 Then

                        BlackOutLane(CType(ctrlTemp, PictureBox))
                        ' Finds the lane number from the picture's name so the matching text boxes
                        ' can be cleared.
                        For iControlIndex = 1 To m_iLanes
                            If ctrlTemp.Name = "Picture" & iControlIndex.ToString() Then
                                Call SetUserTime("", iControlIndex)
                                Call SetUserName("", iControlIndex)
                                Call SetUserMessage("", iControlIndex)
                            End If
                        Next
                        ctrlTemp.Tag = 0
                    Else
                        ctrlTemp.Tag = CInt(ctrlTemp.Tag) - 1
                    End If
                End If
            End If
        Next

        ' Only the first pending photo is tried. If its image is still missing, the loop stops and
        ' the whole queue waits for the next tick.
        If m_lstPicsToUpdate.Count > 0 Then

            For Each lc In m_lstPicsToUpdate
                img = m_auc.GetUser(lc.CustomerID, lc.strCustomerID)

                If img Is Nothing Then
                    Exit For
                End If
                SetUserPicture(img, lc.LaneID)
                ' Returning right after Remove keeps the For Each from continuing over a list it
                ' has just changed, so one photo is shown per tick.
                m_lstPicsToUpdate.Remove(lc)
                Return
            Next
        End If


    End Sub

    ''' <summary>
    ''' Stores the chosen door for the lane in m_hshDoorTable. Outside a settings load, it also
    ''' selects the door's assigned camera; during a load, m_bOnLoad suppresses that so the saved
    ''' camera is applied instead.
    ''' </summary>
    Private Sub LaneChangedValue(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objCombo As ComboBox
        Dim objItem As LaneItems

        objCombo = CType(sender, ComboBox)

        If objCombo.SelectedIndex >= 0 Then

            objItem = CType(objCombo.SelectedItem, LaneItems)
            m_hshDoorTable(objCombo.Tag) = objItem.LaneID

            If Not m_bOnLoad Then
                AutoSelectAssignedCamera(CInt(objCombo.Tag), objItem.LaneID)
            End If
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Extracts the string user ID from event data: the part after the first "|", otherwise the
    ''' first "~" field, otherwise an empty string. "5|ab" gives "ab", "ab~x" gives "ab", and
    ''' Nothing returns Nothing.
    ''' </summary>
    Private Function GetUserString(ByVal strIn As String) As String


        If (strIn Is Nothing) Then Return strIn

        Dim strReturn As String
        If (strIn.Contains("|")) Then
            strReturn = strIn.Substring(strIn.IndexOf("|") + 1)

        ElseIf (strIn.Contains("~")) Then
            Dim strData2() As String = strIn.Split("~"c)
            strReturn = strData2(0)
        Else
            strReturn = ""
        End If


        Return strReturn

    End Function


    ''' <summary>
    ''' Sets the lane's entry-time box if it exists. The box is only created when IsShowTime is on,
    ''' so otherwise nothing happens; the name and message setters follow the same pattern.
    ''' </summary>
    Private Sub SetUserTime(ByVal strTime As String, ByVal iLaneIndex As Integer)

        Dim strTemp As String = "EntryTime" & iLaneIndex.ToString()

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                CType(ctrlTemp, TextBox).Text = strTime
            End If
        Next

    End Sub


    Private Sub SetUserName(ByVal strUserName As String, ByVal iLaneIndex As Integer)

        Dim strTemp As String = "UserName" & iLaneIndex.ToString()

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                CType(ctrlTemp, TextBox).Text = strUserName
            End If
        Next

    End Sub

    ''' <summary>
    ''' A non-empty message turns the box red, and an empty one resets it to white.
    ''' </summary>
    Private Sub SetUserMessage(ByVal strMessage As String, ByVal iLaneIndex As Integer)

        Dim strTemp As String = "Message" & iLaneIndex.ToString()

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                CType(ctrlTemp, TextBox).Text = strMessage
                If Len(strMessage) > 0 Then
                    CType(ctrlTemp, TextBox).BackColor = Color.Red
                Else
                    CType(ctrlTemp, TextBox).BackColor = Color.White
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Shows the photo as the stretched background and restarts the lane's blackout countdown, even
    ''' when the image is Nothing.
    ''' </summary>
    Private Sub SetUserPicture(ByVal imgPicture As Image, ByVal iLaneIndex As Integer)

        Dim strTemp As String = "Picture" & iLaneIndex.ToString()

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                CType(ctrlTemp, PictureBox).BackgroundImage = imgPicture

                ctrlTemp.Tag = m_iBlackoutTime
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the part before the first "|", so "12|3" becomes "12". Strings without "|", and
    ''' Nothing, come back unchanged.
    ''' </summary>
    Private Function CleanupDoorID(ByVal strIn As String) As String

        If (strIn Is Nothing) Then Return strIn

        If (strIn.Contains("|")) Then
            Return strIn.Substring(0, strIn.IndexOf("|"))
        End If

        Return strIn

    End Function

    ''' <summary>
    ''' Removes the photo and turns the picture black instead of its initial gray.
    ''' </summary>
    Private Sub BlackOutLane(ByRef pic As PictureBox)

        pic.BackgroundImage = Nothing
        pic.BackColor = Color.Black
        pic.Invalidate()

    End Sub

    ''' <summary>
    ''' Saves the current door and camera selections under the "LaneViewerConfig" key.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Elvivex.LIB.VIConfig.VISetConfigureValue("LaneViewerConfig", GetSaveString())

    End Sub

    ''' <summary>
    ''' Builds "lane-door-camera;" for every configured lane, using 0 for no door or no camera. For
    ''' example, lane 1 with door "D5" and camera 3, plus an empty lane 2, give "1-D5-3;2-0-0;".
    ''' </summary>
    Private Function GetSaveString() As String

        Dim strReturn As String = String.Empty
        Dim iDoors As Integer = LaneConfig.NumberOfLanes()
        Dim objDoor As LaneItems
        Dim objCam As LaneCameraItems

        ' Uses the configured lane count at call time, which in btnConfig_Click is still the old
        ' count.
        For iIndex As Integer = 1 To iDoors
            objDoor = GetDoorConfig(iIndex)
            objCam = GetCameraConfig(iIndex)

            strReturn &= iIndex.ToString() & "-"

            If objDoor Is Nothing Then
                strReturn &= "0"
            Else
                strReturn &= objDoor.LaneID
            End If
            strReturn &= "-"

            If (objCam Is Nothing) Then
                strReturn &= "0"
            Else
                strReturn &= objCam.CameraID.ToString()
            End If

            strReturn &= ";"

        Next

        Return strReturn

    End Function

    ''' <summary>
    ''' Loads the saved settings with live switching off, so camera selections do not each start a
    ''' stream; LaneViewer_Load starts all live views afterward.
    ''' </summary>
    Private Sub LoadCurrentSettings()
        Dim strTemp As String

        m_bChangeLive = False
        strTemp = Elvivex.LIB.VIConfig.VIGetConfigureValue("LaneViewerConfig")

        Call LoadStringSettings(strTemp)
        m_bChangeLive = True

    End Sub

    ''' <summary>
    ''' Parses a save string and applies the door, then the camera, for each lane, so the saved
    ''' camera overrides the one AutoSelectAssignedCamera picks for the door. Entries that do not
    ''' split into exactly three "-" parts are skipped; this includes the empty part after the final
    ''' ";" and any door ID containing "-". Strings shorter than two characters are ignored.
    ''' </summary>
    Private Sub LoadStringSettings(ByVal strTemp As String)

        ' m_bOnLoad stops LaneChangedValue from auto-selecting cameras while the selections are
        ' set.
        m_bOnLoad = True
        If Len(strTemp) > 1 Then

            Dim strParts() As String = strTemp.Split(";"c)
            Dim strConfig() As String
            Dim iLane As Integer
            Dim strDoorID As String
            Dim iCameraID As Integer

            For Each strEntry As String In strParts

                strConfig = strEntry.Split("-"c)
                If strConfig.Length = 3 Then
                    ' CInt throws on a non-numeric lane or camera part.
                    iLane = CInt(strConfig(0))
                    strDoorID = strConfig(1).Trim()
                    iCameraID = CInt(strConfig(2))

                    Call SetDoorConfig(iLane, strDoorID)
                    Call SetCameraConfig(iLane, iCameraID)

                End If

            Next

        End If

        m_bOnLoad = False

    End Sub

    ''' <summary>
    ''' Returns the selected entry of the lane's door combo, or Nothing when there is no selection
    ''' or no such combo.
    ''' </summary>
    Private Function GetDoorConfig(ByVal iLane As Integer) As LaneItems

        Dim objTemp As LaneItems = Nothing
        Dim strTemp As String = "Combo" & iLane

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                If (CType(ctrlTemp, ComboBox).SelectedIndex < 0) Then
                    Return Nothing
                Else
                    objTemp = CType(CType(ctrlTemp, ComboBox).SelectedItem, LaneItems)
                    Exit For
                End If
            End If
        Next

        Return objTemp

    End Function

    ''' <summary>
    ''' Selects the entry whose LaneID matches, records it in m_hshDoorTable and selects the door's
    ''' assigned camera. An unknown door ID leaves the combo unchanged.
    ''' </summary>
    Private Sub SetDoorConfig(ByVal iLane As Integer, ByVal strDoorID As String)

        Dim objTemp As LaneItems = Nothing
        Dim strTemp As String = "Combo" & iLane

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                For Each itemTemp As LaneItems In CType(ctrlTemp, ComboBox).Items

                    If itemTemp.LaneID = strDoorID Then
                        CType(ctrlTemp, ComboBox).SelectedItem = itemTemp


                        'still have to tell Door History that there is a change in door ID
                        m_hshDoorTable(ctrlTemp.Tag) = itemTemp.LaneID
                        Call AutoSelectAssignedCamera(CInt(ctrlTemp.Tag), itemTemp.LaneID)
                        Exit Sub

                    End If

                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Shows or hides the lane's next button when bNext is True, otherwise its back button. It does
    ''' nothing when the history buttons were not created.
    ''' </summary>
    Private Sub SetButtonVisibility(ByVal iLane As Integer, ByVal bVisible As Boolean, ByVal bNext As Boolean)

        Dim strTemp As String

        If bNext Then
            strTemp = "NextButton" & iLane.ToString()
        Else
            strTemp = "BackButton" & iLane.ToString()
        End If

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                ctrlTemp.Visible = bVisible
                Return
            End If
        Next

    End Sub

    ''' <summary>
    ''' Selects the camera entry with this ID in the lane's camera combo. If several servers have a
    ''' camera with that ID, the last one in the list is selected; with no match, such as ID 0, the
    ''' selection is unchanged.
    ''' </summary>
    Private Sub SetCameraConfig(ByVal iLane As Integer, ByVal iCameraID As Integer)

        Dim objTemp As LaneCameraItems = Nothing
        Dim strTemp As String = "Camera" & iLane.ToString()

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                For Each itemTemp As LaneCameraItems In CType(ctrlTemp, ComboBox).Items
                    If (itemTemp.CameraID = iCameraID) Then
                        CType(ctrlTemp, ComboBox).SelectedItem = itemTemp

                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the selected camera entry, or Nothing when there is no selection or the camera combo
    ''' was not created.
    ''' </summary>
    Private Function GetCameraConfig(ByVal iLane As Integer) As LaneCameraItems
        Dim objTemp As LaneCameraItems = Nothing
        Dim strTemp As String = "Camera" & iLane

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then

                If (CType(ctrlTemp, ComboBox).SelectedIndex < 0) Then
                    Return Nothing
                Else
                    objTemp = CType(CType(ctrlTemp, ComboBox).SelectedItem, LaneCameraItems)
                    Exit For
                End If

            End If
        Next

        Return objTemp

    End Function

    ''' <summary>
    ''' Returns the lane's live display label, or Nothing when live view is not configured.
    ''' </summary>
    Private Function GetDisplayControl(ByVal iLane As Integer) As Control
        Dim objTemp As Control = Nothing
        Dim strTemp As String = "Display" & iLane

        For Each ctrlTemp As Control In pnlViewer.Controls
            If (ctrlTemp.Name = strTemp) Then
                Return ctrlTemp
            End If
        Next

        Return objTemp
    End Function

    ''' <summary>
    ''' Queues a hand-built event on the shared queue so the tick handler processes it like an event
    ''' from a server.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim sei As New ServerEventItem()
        sei.iData1 = 1
        sei.iData2 = 99
        sei.iData3 = 681
        sei.strData1 = Now().ToString("M/dd/yyyy h:mm:ss tt")
        sei.strData2 = "99"
        sei.strData3 = "User Demo 1"
        sei.ServerUniqueID = 6462162463190969344L
        m_lstLaneEvents.Add(sei)
    End Sub

    ''' <summary>
    ''' Detaches every stored layout from the streaming manager, when one exists, and empties the
    ''' list.
    ''' </summary>
    Private Sub ClearAllLayouts()

        For Each vuw As VIUniversalLayout In m_lstUniversalLayout

            If Not DataStreamingManager.LocalDataStreamManager Is Nothing Then
                DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(vuw, Nothing)
            End If

        Next

        m_lstUniversalLayout.Clear()

    End Sub

    ''' <summary>
    ''' Finds the stored layout attached to a control with the given name, detaches it and removes
    ''' it from the list. Nothing happens when no streaming manager exists or no layout matches.
    ''' </summary>
    Private Sub ClearOneLayout(ByVal oContainerCtrl As Control)

        Dim vuwReturn As VIUniversalLayout = Nothing
        For Each vuw As VIUniversalLayout In m_lstUniversalLayout

            If Not DataStreamingManager.LocalDataStreamManager Is Nothing AndAlso vuw.ContainerControl.Name = oContainerCtrl.Name Then
                vuwReturn = vuw
                Exit For
            End If

        Next

        If vuwReturn IsNot Nothing Then
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(vuwReturn, Nothing)
            m_lstUniversalLayout.Remove(vuwReturn)
        End If

    End Sub

    ''' <summary>
    ''' Restarts the lane's live view when its camera changes, except while saved settings are being
    ''' loaded.
    ''' </summary>
    Private Sub ChangeLiveView(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)

        If m_bChangeLive Then
            Call SetLive(CInt(cbo.Tag))
        End If

    End Sub

    ''' <summary>
    ''' Starts the live view of each lane in turn.
    ''' </summary>
    Private Sub SetLive()

        For iIndex As Integer = 1 To m_iLanes
            Call SetLive(iIndex)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds one lane's live view. It hides the display, removes the previous layout and child
    ''' controls, then builds a single-camera layout for the selected camera's server, registers it
    ''' with the streaming manager and attaches it to the display. Nothing happens without a
    ''' selected camera or a display control. Because the old layout is always removed first,
    ''' repeated calls replace streams rather than add them.
    ''' </summary>
    Private Sub SetLive(ByVal iLane As Integer)

        Dim objCam As LaneCameraItems = GetCameraConfig(iLane)
        Dim ctrlDisplay As Control
        Dim objCamItem As CameraLayoutItem
        Dim objServerItem As ServerLayoutItem
        Dim objUniversalLayout As VIUniversalLayout

        ctrlDisplay = GetDisplayControl(iLane)


        If Not objCam Is Nothing And Not ctrlDisplay Is Nothing Then

            ctrlDisplay.Visible = False
            Call ClearOneLayout(ctrlDisplay)
            ctrlDisplay.Controls.Clear()

            If Not objCam.Lsi Is Nothing Then
                objUniversalLayout = New VIUniversalLayout(VITypes.LAYOUT_GRID.SINGLE, False)
                objServerItem = New ServerLayoutItem(objCam.Lsi)
                objCamItem = New CameraLayoutItem(objCam.CameraID, 1, False, False, False, False)

                objServerItem.AddCameraLayout(objCamItem)
                objUniversalLayout.AddServerLayout(objServerItem)
                m_lstUniversalLayout.Add(objUniversalLayout)

                ' The layout is registered before the display is attached and sized.
                DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(Nothing, objUniversalLayout)
                objUniversalLayout.AddContainerControl(ctrlDisplay, "", DispLayout.BlankImageColor, Nothing)
                objUniversalLayout.SetWindowSize()

            End If

            ctrlDisplay.Visible = True

        End If

    End Sub


End Class
