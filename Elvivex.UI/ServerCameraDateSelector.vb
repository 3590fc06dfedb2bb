' Provides a collapsible panel where the user picks a server, one of its cameras and a day and
' time, then plays, clips or downloads the recording found for that moment. The server combo is
' filled from the shared LocalServerItem list passed to the constructor, and LoadCameraList
' rebuilds the camera combo from whichever server is selected. m_lsi holds the current server and
' is read by the permission check and by all three button handlers. The handlers ask
' CommandChannelCommands.GetVideoLogInformation for the video log, then raise PlayFile or
' CreateClip, or open a MediaFileDownload window. The title bar toggles between MIN_SIZE and
' REG_SIZE heights, and SetBackgrounds restyles it for that state and for mouse hover.
Imports Elvivex.[LIB]

Public Class ServerCameraDateSelector

    ''' <summary>
    ''' Combo box entry that wraps a LocalServerItem so the list shows the server's name rather than
    ''' the type name.
    ''' </summary>
    Public Class ServerBoxItem
        Public LSI As LocalServerItem

        Public Overrides Function ToString() As String
            ' Falls back to the local Name when no Server is attached; LoadServerList only adds
            ' items that have a Server, so entries in cboServer show ServerName.
            If LSI.Server Is Nothing Then
                Return LSI.Name
            Else
                Return LSI.Server.ServerName
            End If
        End Function
    End Class
    ''' <summary>
    ''' The same list object the caller passed in; LoadServerList reads it each time it runs, so
    ''' later changes by the caller appear on the next reload.
    ''' </summary>
    Dim m_aryLsi As ArrayList
    Dim m_lsi As LocalServerItem
    Dim m_cCamera As [LIB].Camera
    Dim m_tt As ToolTip
    Dim m_tcTimeline As TimelineControl
    Dim m_bMouseOver As Boolean = False
    ''' <summary>
    ''' Collapsed height; picMaxMin_Click and SetBackgrounds test Me.Height against this exact value
    ''' to decide whether the panel is collapsed, so any other height counts as expanded.
    ''' </summary>
    Public Const MIN_SIZE As Integer = 21
    Public Const REG_SIZE As Integer = 108

    Public Sub New(ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_aryLsi = aryLsi
        ' Runs before Load with m_bMouseOver still False, giving the title bar its non-hover look
        ' from the start.
        SetBackgrounds()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Property SelectedLsi() As LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal value As LocalServerItem)
            ' m_lsi is stored even when no combo entry wraps this item, so it can differ from what
            ' cboServer shows.
            m_lsi = value
            Dim sbi As ServerBoxItem
            For Each sbi In cboServer.Items
                ' Matches by object identity, not by name, so only the same LocalServerItem
                ' instances that were loaded from m_aryLsi will select.
                If sbi.LSI Is value Then
                    cboServer.SelectedItem = sbi
                    Exit For
                End If
            Next
        End Set
    End Property
    Public Property SelectedCamera() As [LIB].Camera
        Get
            If cboCamera.SelectedIndex >= 0 Then
                ' SelectedItem is an Object and is converted to Camera on return.
                Return cboCamera.SelectedItem
            End If
            Return Nothing
        End Get
        Set(ByVal value As [LIB].Camera)
            Dim cc As [LIB].Camera
            For Each cc In cboCamera.Items
                ' Identity match; an unknown camera leaves the current selection unchanged.
                If cc Is value Then
                    cboCamera.SelectedItem = cc
                    Exit For
                End If
            Next
        End Set
    End Property
    Public Sub SetSelectedCamera(ByVal CamID As Integer)
        Dim cc As [LIB].Camera

        For Each cc In cboCamera.Items
            ' Picks the first camera with this ID; if none matches, the selection is unchanged.
            If cc.CameraID = CamID Then
                cboCamera.SelectedItem = cc
                Exit For
            End If
        Next

    End Sub
    Public Sub LoadServerList()
        Dim sbi As ServerBoxItem
        cboServer.Items.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                sbi = New ServerBoxItem
                sbi.LSI = lsi
                cboServer.Items.Add(sbi)
            End If
        Next
        ' With no usable servers the combo stays empty and m_lsi keeps its previous value.
        If cboServer.Items.Count > 0 Then
            cboServer.SelectedIndex = 0
            m_lsi = DirectCast(cboServer.Items(0), ServerBoxItem).LSI
        End If
    End Sub
    Public Sub LoadCameraList()
        Dim i As Integer
        cboCamera.Items.Clear()
        ' Leaving the camera list empty when no server is selected keeps the button handlers'
        ' SelectedIndex checks failing early.
        If Me.cboServer.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim iMaxPosiiton As Integer = 0
        Dim sbi As ServerBoxItem = DirectCast(Me.cboServer.SelectedItem, ServerBoxItem)
        Dim cc As [LIB].Camera
        If sbi.LSI.Server Is Nothing Then
            Return
        End If
        ' First pass finds the highest CameraPosition so the second pass can emit cameras in
        ' ascending position order.
        For Each cc In sbi.LSI.Server.Cameras
            If cc.CameraPosition > iMaxPosiiton Then
                iMaxPosiiton = cc.CameraPosition
            End If
        Next
        ' Example: positions 2, 0, 2 give the position-0 camera first, then both position-2
        ' cameras in their original order. Cameras with a negative position are never added, and
        ' an empty Cameras list adds nothing.
        For i = 0 To iMaxPosiiton
            For Each cc In sbi.LSI.Server.Cameras
                If i = cc.CameraPosition Then
                    cboCamera.Items.Add(cc)
                End If
            Next
        Next
        If cboCamera.Items.Count > 0 Then
            ' Selecting the first camera runs cboCamera_SelectedIndexChanged, which sets the
            ' button states.
            cboCamera.SelectedIndex = 0
        End If
    End Sub

    Private Sub ServerCameraDateSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Down)
        pnlTitle.BackgroundImage = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Panel_Background)
        m_tt = New ToolTip
        m_tt.SetToolTip(Me.picMaxMin, My.Resources.Minimize)
        m_tt.SetToolTip(Me.lblTitle, My.Resources.QuickSelect)
        ' Sizes the date panel to the calendar plus two pixels in each dimension.
        pnlDate.Width = dtDay.Width + 2
        pnlDate.Height = dtDay.Height + 2
        ' Servers must load first because LoadCameraList reads cboServer's selection.
        LoadServerList()
        LoadCameraList()
    End Sub

    Public Sub cboServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sbi As ServerBoxItem
        If cboServer.SelectedIndex >= 0 Then
            ' The camera list is rebuilt for the new server before m_lsi is updated to it.
            LoadCameraList()
            sbi = DirectCast(cboServer.SelectedItem, ServerBoxItem)
            If Not sbi Is Nothing Then
                m_lsi = sbi.LSI
            End If
        End If
    End Sub

    Public Sub picMaxMin_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only expands; collapsing is done through SetToMin. The tooltip then offers Minimize and
        ' the arrow points up.
        If Me.Height = ServerCameraDateSelector.MIN_SIZE Then
            Me.Height = REG_SIZE
            m_tt.SetToolTip(Me.picMaxMin, My.Resources.Minimize)
            picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Up)
        End If
    End Sub

    Private Sub cboCamera_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCamera.SelectedIndexChanged
        If Me.cboCamera.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim cc As [LIB].Camera = DirectCast(Me.cboCamera.SelectedItem, [LIB].Camera)
        Me.btnClip.Enabled = True
        Me.btnDownFile.Enabled = True
        ' Buttons stay enabled when the server, its user data or security is absent; only a failed
        ' clip permission check for this camera disables them.
        If (Not Me.m_lsi.Server Is Nothing AndAlso Not Me.m_lsi.Server.AllUserData Is Nothing) AndAlso Me.m_lsi.Server.SecurityEnabled Then
            If Not Me.m_lsi.Server.AllUserData.ClientSide_HasClipPermission(Me.m_lsi.UserName, Me.m_lsi.Password, cc.CameraID) Then
                Me.btnClip.Enabled = False
                Me.btnDownFile.Enabled = False
            End If
        End If
    End Sub
    Public Sub SetToMin()
        ' Sets the collapsed height and switches the tooltip and arrow to the expand state.
        Me.Height = ServerCameraDateSelector.MIN_SIZE
        m_tt.SetToolTip(Me.picMaxMin, My.Resources.Maximize)
        picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Down)
    End Sub

    Private Sub dtDay_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles dtDay.DateChanged

    End Sub

    ''' <summary>
    ''' strFile and lsi are ByRef. Values built from expressions are passed as temporaries, but
    ''' m_lsi is passed as the field itself, so a handler that assigns lsi replaces this control's
    ''' current server.
    ''' </summary>
    Public Event PlayFile(ByRef strFile As String, ByRef lsi As LocalServerItem, ByVal iCameraID As Integer, ByVal iStartFrame As Integer, ByVal iEndFrame As Integer)
    Public Event CreateClip(ByRef strFile As String, ByRef lsi As LocalServerItem, ByVal iCameraID As Integer, ByVal iStartFrame As Integer, ByVal iEndFrame As Integer)
    Private Sub btnEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEvent.Click
        ' The wait cursor covers only the log query and is reset on every path before any message
        ' box appears.
        Me.Cursor = Cursors.WaitCursor
        If Me.cboCamera.SelectedIndex < 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim dr As DataRow
        Dim dsFrame As DataSet
        ' Joins the day from the calendar with the time of day from the time picker into the
        ' string the query takes.
        Dim s As String = VI.ConvertUSDateTimeString(dtDay.SelectionStart, dtTime.Value)
        dsFrame = CommandChannelCommands.GetVideoLogInformation(DirectCast(cboCamera.SelectedItem, [LIB].Camera).CameraID, 1, m_lsi, "", s, 0)
        Me.Cursor = Cursors.Default

        If dsFrame Is Nothing Then
            MessageBox.Show(My.Resources.NoVideoFound, My.Resources.ProductPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' A null DataSet and an empty first table both give the same no-video message.
            If dsFrame.Tables(0).Rows.Count < 1 Then
                MessageBox.Show(My.Resources.NoVideoFound, My.Resources.ProductPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Only the first returned row is used; its FileName, CameraID, StartFrame and
                ' EndFrame go to the PlayFile handler.
                dr = dsFrame.Tables(0).Rows(0)

                RaiseEvent PlayFile(dr.Item("FileName").ToString, Me.m_lsi, CType(dr.Item("CameraID"), Integer), CType(dr.Item("StartFrame"), Integer), CType(dr.Item("EndFrame"), Integer))
            End If
        End If


    End Sub

    ''' <summary>
    ''' Same query and checks as btnEvent_Click, but the first row is raised through CreateClip
    ''' instead.
    ''' </summary>
    Private Sub btnClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClip.Click
        Me.Cursor = Cursors.WaitCursor
        If Me.cboCamera.SelectedIndex < 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim dr As DataRow
        Dim dsFrame As DataSet
        Dim s As String = VI.ConvertUSDateTimeString(dtDay.SelectionStart, dtTime.Value)
        dsFrame = CommandChannelCommands.GetVideoLogInformation(DirectCast(cboCamera.SelectedItem, [LIB].Camera).CameraID, 1, m_lsi, "", s, 0)
        Me.Cursor = Cursors.Default
        If dsFrame Is Nothing Then
            MessageBox.Show(My.Resources.NoVideoFound, My.Resources.ProductPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            If dsFrame.Tables(0).Rows.Count < 1 Then
                MessageBox.Show(My.Resources.NoVideoFound, My.Resources.ProductPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                dr = dsFrame.Tables(0).Rows(0)

                RaiseEvent CreateClip(dr.Item("FileName").ToString, Me.m_lsi, CType(dr.Item("CameraID"), Integer), CType(dr.Item("StartFrame"), Integer), CType(dr.Item("EndFrame"), Integer))
            End If
        End If
    End Sub

    Private Sub btnDownFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownFile.Click
        ' Using disposes the dialog on every path, including the early exit when no camera is
        ' selected.
        Using sfd As New SaveFileDialog
        Me.Cursor = Cursors.WaitCursor
        If Me.cboCamera.SelectedIndex < 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim dr As DataRow
        Dim dsFrame As DataSet
        Dim s As String = VI.ConvertUSDateTimeString(dtDay.SelectionStart, dtTime.Value)
        dsFrame = CommandChannelCommands.GetVideoLogInformation(DirectCast(cboCamera.SelectedItem, [LIB].Camera).CameraID, 1, m_lsi, "", s, 0)
        Me.Cursor = Cursors.Default

        If dsFrame Is Nothing Then
            MessageBox.Show(My.Resources.NoVideoFound, My.Resources.ProductPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            If dsFrame.Tables(0).Rows.Count < 1 Then
                MessageBox.Show(My.Resources.NoVideoFound, My.Resources.ProductPlayer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                dr = dsFrame.Tables(0).Rows(0)
                ' The dialog is set up only after a recording is found, with the log's FileName as
                ' the suggested name and title.
                sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                sfd.Filter = "avi files (*.avi)|*.avi|wmv files (*.wmv)|*.wmv"
                ' FilterIndex is one-based, so .avi is the default type.
                sfd.FilterIndex = 1
                sfd.RestoreDirectory = True
                sfd.CheckPathExists = False
                sfd.AutoUpgradeEnabled = False
                sfd.FileName = [LIB].VI.GetVideoFileDisplayName(dr("FileName").ToString)
                sfd.Title = "Download " & dr("FileName").ToString
                If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The download window gets the current server, the camera, the recorded file
                    ' name and the chosen local path, and is shown without blocking this panel.
                    Dim mfd As New MediaFileDownload(Me.m_lsi, DirectCast(Me.cboCamera.SelectedItem, [LIB].Camera).CameraID, dr("FileName").ToString, sfd.FileName)
                    mfd.Show()
                End If
            End If
        End If
        End Using
    End Sub
    ''' <summary>
    ''' Also handles MouseMove on the title panel, so moving within it keeps the hover state set
    ''' after a child control's MouseLeave cleared it.
    ''' </summary>
    Private Sub LiveEventAlarms_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseMove, picMaxMin.MouseEnter, lblTitle.MouseEnter, pnlTitle.MouseEnter
        m_bMouseOver = True
        SetBackgrounds()
    End Sub

    Private Sub LiveEventAlarms_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseLeave, picMaxMin.MouseLeave, lblTitle.MouseLeave
        m_bMouseOver = False
        SetBackgrounds()
    End Sub
    ''' <summary>
    ''' Picks one of four title bar styles: a down arrow when collapsed and an up arrow when
    ''' expanded, each with a hover variant that uses the _Sel images and a different label color.
    ''' </summary>
    Private Sub SetBackgrounds()
        If Me.Height = ServerCameraDateSelector.MIN_SIZE Then
            If m_bMouseOver Then
                Me.picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Down_Sel)
                Me.pnlTitle.BackgroundImage = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                Me.lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else

                Me.picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Down)
                Me.pnlTitle.BackgroundImage = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Panel_Background)
                Me.lblTitle.BackColor = Color.FromArgb(217, 220, 229)
            End If
        Else
            If m_bMouseOver Then
                Me.picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Conrtol_Up_Sel)
                Me.pnlTitle.BackgroundImage = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                Me.lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else

                Me.picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Up)
                Me.pnlTitle.BackgroundImage = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Panel_Background)
                Me.lblTitle.BackColor = Color.FromArgb(217, 220, 229)
            End If
        End If
    End Sub
End Class
