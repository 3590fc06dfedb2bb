' A Windows Forms window that plays local .avi and .vida files through a hosted
' VIMediaPlayerLocalControl. Files arrive three ways: the Open menu, drag-and-drop, and the first
' command-line argument. Each path checks the extension, builds the control through InitMain if
' needed, closes the previous file, opens the new one and switches thumbnails off. Watermark
' checking runs on a background thread while a timer polls the control's progress and the thread's
' state, then reports the result. Full-screen toggling goes through one FullScreenHandler, created
' on first use, and the windowed size is kept in fields so it can be restored.
Imports Elvivex.UI
Imports Elvivex.LIB
Imports System.Threading

Public Class VIMediaLocalPlayer
    Private m_PlayerLocalControl As VIMediaPlayerLocalControl
    ''' <summary>
    ''' Pairs of description and pattern separated by '|'; FilterIndex 1 in the Open dialog selects
    ''' the first pair, the avi pattern.
    ''' </summary>
    Private Const m_FileFilters As String = "avi files (*.avi)|*.avi|VI Media files (*.vida)|*.vida"
    ''' <summary>
    ''' Set only at the end of InitMain; every open path checks it before calling InitMain, and
    ''' CloseAll checks it before closing the control.
    ''' </summary>
    Private m_bInit As Boolean = False
    ''' <summary>
    ''' Set by each open path just before OpenMediaFile and cleared by InitMain and CloseAll; the
    ''' watermark menu item needs this path to still exist on disk before it starts.
    ''' </summary>
    Private m_CurFileName As String ' current file name
    Private m_LogoImg As Image = Nothing
    Private m_CompanyName As String = Nothing
    ''' <summary>
    ''' Set by ToggleFullScreenMode to the direction being entered; Resize reads it together with
    ''' the handler's bIsFullScreen.
    ''' </summary>
    Private m_bToFullScreen As Boolean = False
    Private m_FullScreenHandler As FullScreenHandler = Nothing
    Private m_FSPosX As Integer
    Private m_FSPosY As Integer
    ''' <summary>
    ''' Window size saved just before entering full screen and applied again on leaving it.
    ''' </summary>
    Private m_FSWidth As Integer
    Private m_FSHeight As Integer
    ''' <summary>
    ''' Filled once on Load and passed inverted to OpenMediaFile: when supported, CInt(Not True)
    ''' gives 0; otherwise CInt(Not False) gives -1.
    ''' </summary>
    Private m_bSupportDx3d As Boolean = False
    Private m_WaterMarkThread As System.Threading.Thread
    ''' <summary>
    ''' Written by the worker thread in CheckWaterMark and read by the timer only after that thread
    ''' has stopped.
    ''' </summary>
    Private m_bWaterMarkVerified As Boolean
    ''' <summary>
    ''' Mirrors the thumbnail menu text and is reset to False whenever a file is opened or the
    ''' control raises FileNameChanged.
    ''' </summary>
    Private m_bShowThumbNail As Boolean = False
    ''' <summary>
    ''' Releases the icon handle created with GetHicon in the About dialog.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Starts from a built-in company name, then overrides it and the logo from two registry
    ''' values. Either value counts only if it is longer than one character. The logo file is read
    ''' with VI.ReadYUV, and the bytes it returns are decoded as a Bitmap from a memory stream. Any
    ''' exception leaves whatever was already set.
    ''' </summary>
    Private Sub InitCompanyInfo()
        Dim sTmp As String
        Dim sPngFile As String
        Dim yuvData() As Byte = Nothing
        Dim yuvStream As System.IO.MemoryStream = Nothing

        m_CompanyName = "Contoso Vision Ltd."
        Try
            sTmp = VIConfig.VIGetRegistryValue("Software\Video Insight\Monitor Station\", "Logo")

            If sTmp IsNot Nothing AndAlso sTmp.Length > 1 Then
                m_CompanyName = sTmp
            End If
            sTmp = Nothing

            sTmp = VIConfig.VIGetRegistryValue("Software\Video Insight\Monitor Station\", "LogoFileName")
            If sTmp IsNot Nothing AndAlso sTmp.Length > 1 AndAlso System.IO.File.Exists(sTmp) Then
                sPngFile = sTmp
                yuvData = Nothing
                yuvStream = Nothing
                ' The returned bytes must be in an image format that System.Drawing can decode; a
                ' null result leaves m_LogoImg as Nothing.
                yuvData = VI.ReadYUV(sPngFile)
                If yuvData IsNot Nothing Then
                    yuvStream = New System.IO.MemoryStream(yuvData)
                    If yuvStream IsNot Nothing Then
                        m_LogoImg = New System.Drawing.Bitmap(yuvStream)
                    End If
                End If
            End If
        Catch e As Exception
        Finally
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
        ' CheckWaterMark calls into the control from a worker thread, and with this check off
        ' WinForms does not raise its cross-thread exception for those calls.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        ' Without AllowDrop the DragEnter and DragDrop handlers below never fire.
        Me.AllowDrop = True
    End Sub
    ''' <summary>
    ''' Creates the control once and fits it below the menu strip: width minus 15 and height minus
    ''' 30 minus the menu height. For an 800x600 form with a 24-pixel menu that gives 785x546.
    ''' Anchoring on all four sides lets the control follow later form resizes. The m_bInit check at
    ''' each call site keeps the control and the FileNameChanged handler from being added twice.
    ''' </summary>
    Private Sub InitMain()
        If m_PlayerLocalControl Is Nothing Then
            m_PlayerLocalControl = New VIMediaPlayerLocalControl
        End If
        m_PlayerLocalControl.SetiPlayerControlSize(Me.Width - 15, Me.Height - 30 - MenuStripFile.Height)
        Me.Controls.Add(m_PlayerLocalControl)
        m_PlayerLocalControl.Location = New System.Drawing.Point(0, MenuStripFile.Height)
        m_PlayerLocalControl.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        m_PlayerLocalControl.Show()
        m_PlayerLocalControl.Visible = True
        m_CurFileName = Nothing
        AddHandler m_PlayerLocalControl.FileNameChanged, AddressOf MenuUpdate
        If m_LogoImg IsNot Nothing Then
            Try
                Dim bmp As Bitmap = New Bitmap(m_LogoImg)
                ' If the bitmap or icon conversion fails, the form keeps its current icon.
                Me.Icon = Icon.FromHandle(bmp.GetHicon())
            Catch ex As System.Exception
            Finally
            End Try
        End If
        m_bInit = True
    End Sub
    ''' <summary>
    ''' Handler for the control's FileNameChanged event; it resets the thumbnail flag and menu text
    ''' just as each open path does.
    ''' </summary>
    Private Sub MenuUpdate()
        Me.m_bShowThumbNail = False
        Me.ShowThumbNailToolStripMenuItem.Text = "Show ThumbNail"
    End Sub
    ''' <summary>
    ''' Closes and disposes the control only if InitMain has run, then closes the full-screen
    ''' handler. The Finally block clears both references even when a step throws, so later checks
    ''' for Nothing see them as gone.
    ''' </summary>
    Public Sub CloseAll()
        Try
            m_CurFileName = Nothing
            If m_bInit Then
                If m_PlayerLocalControl IsNot Nothing Then
                    m_PlayerLocalControl.CloseFile()
                    m_PlayerLocalControl.Dispose()
                End If
            End If
            If m_FullScreenHandler IsNot Nothing Then
                m_FullScreenHandler.Close()
            End If
        Catch ex As Exception
        Finally
            m_PlayerLocalControl = Nothing
            m_FullScreenHandler = Nothing
        End Try
    End Sub
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim fDlg As OpenFileDialog = New OpenFileDialog
        Dim sFileName As String
        Dim ext As String

        fDlg.Title = "Open Media File..."
        fDlg.Filter = m_FileFilters
        fDlg.FilterIndex = 1
        fDlg.RestoreDirectory = True
        fDlg.Multiselect = True

        If fDlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Return
        End If
        sFileName = fDlg.FileName

        If sFileName IsNot Nothing AndAlso IO.File.Exists(sFileName) Then
            ' The extension is the text after the last dot, lowercased, so "C:\clips\cam1.AVI"
            ' gives "avi". With no dot, LastIndexOf returns -1 and the whole path is compared,
            ' which is rejected.
            ext = sFileName.Substring(sFileName.LastIndexOf(".") + 1)
            ext = ext.ToLower
            If ext = "avi" OrElse ext = "vida" Then
                If Not m_bInit Then
                    InitMain()
                End If
                If m_bInit Then
                    m_CurFileName = sFileName
                    ' The previous file is closed first, so the control holds one file at a time.
                    m_PlayerLocalControl.CloseFile()
                    m_PlayerLocalControl.OpenMediaFile(sFileName, 0, CInt(Not m_bSupportDx3d), False)
                    ' The control is resized after opening, using the same formula as InitMain.
                    m_PlayerLocalControl.SetiPlayerControlSize(Me.Width - 15, Me.Height - 30 - MenuStripFile.Height)
                    m_PlayerLocalControl.DisableThumbNail()
                    m_bShowThumbNail = False
                    Me.ShowThumbNailToolStripMenuItem.Text = "Show ThumbNail"
                End If
            Else
                MessageBox.Show("Unsupported media container")
            End If
        End If
    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim aboutDlg As New AboutDialog
        Dim hIcon As IntPtr = IntPtr.Zero

        aboutDlg.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        aboutDlg.SetProductName("Media Player")
        If m_CompanyName IsNot Nothing AndAlso m_CompanyName.Length > 1 Then
            aboutDlg.SetCompanyName(m_CompanyName)
        End If
        ' A copy of the logo is turned into an icon handle and the copy is disposed at once.
        ' Icon.FromHandle does not own the handle, so hIcon is kept and destroyed after the dialog
        ' closes.
        If m_LogoImg IsNot Nothing Then
            aboutDlg.SetImage(m_LogoImg)
            Try
                Dim bmp As Bitmap = New Bitmap(m_LogoImg)
                hIcon = bmp.GetHicon()
                bmp.Dispose()
                aboutDlg.SetIcon(Icon.FromHandle(hIcon))
            Catch ex As System.Exception
            Finally
            End Try
        Else
            ' Without a registry logo, the built-in resource image is shown instead.
            aboutDlg.SetImage(My.Resources.Logo)
        End If
        aboutDlg.ShowDialog()
        aboutDlg.Dispose()
        ' hIcon stays zero when GetHicon failed or there was no logo, so DestroyIcon runs only on
        ' a handle that was created.
        If hIcon <> IntPtr.Zero Then
            Try
                DestroyIcon(hIcon)
            Catch ex As System.Exception
            End Try
        End If
    End Sub
    Private Sub VIMediaLocalPlayer_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim ext As String

        ' Only file-drop data is handled, and only the first dropped path is opened. Unlike the
        ' menu path, any exception here is shown to the user.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Try
                Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                Dim sFileName As String = files(0)
                If sFileName IsNot Nothing AndAlso IO.File.Exists(sFileName) Then
                    ext = sFileName.Substring(sFileName.LastIndexOf(".") + 1)
                    ext = ext.ToLower
                    If ext = "avi" OrElse ext = "vida" Then
                        If Not m_bInit Then
                            InitMain()
                        End If
                        If m_bInit Then
                            m_CurFileName = sFileName
                            m_PlayerLocalControl.CloseFile()
                            m_PlayerLocalControl.OpenMediaFile(sFileName, 0, CInt(Not m_bSupportDx3d), False)
                            m_PlayerLocalControl.SetiPlayerControlSize(Me.Width - 15, Me.Height - 30 - MenuStripFile.Height)
                            m_PlayerLocalControl.DisableThumbNail()
                            m_bShowThumbNail = False
                            Me.ShowThumbNailToolStripMenuItem.Text = "Show ThumbNail"
                        End If
                    Else
                        MessageBox.Show("Unsupported media container")
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copy marks the drop as accepted; None makes Windows refuse it, so DragDrop does not run for
    ''' other data.
    ''' </summary>
    Private Sub VIMediaLocalPlayer_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Builds the control, checks Direct3D support, then opens a file named on the command line.
    ''' </summary>
    Private Sub VIMediaLocalPlayer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ext As String

        If Not m_bInit Then
            InitMain()
        End If
        ' This runs after InitMain, so any logo icon set there is replaced from Load onward.
        Icon = Nothing

        Try
            ' If the check throws, m_bSupportDx3d stays False and files open with -1.
            m_bSupportDx3d = VIDisplayDX3D.bSupportDx3d()
        Catch ex As Exception
        End Try

        Dim CmdArgs() As String = System.Environment.GetCommandLineArgs
        ' Index 0 of GetCommandLineArgs is the program path, so Count > 1 means the user passed at
        ' least one argument.
        If CmdArgs IsNot Nothing AndAlso CmdArgs.Count > 1 Then
            Dim sFileName As String = CmdArgs(1)
            If sFileName IsNot Nothing AndAlso IO.File.Exists(sFileName) Then
                ext = sFileName.Substring(sFileName.LastIndexOf(".") + 1)
                ext = ext.ToLower
                If ext = "avi" OrElse ext = "vida" Then
                    If Not m_bInit Then
                        InitMain()
                    End If
                    If m_bInit Then
                        m_CurFileName = sFileName
                        m_PlayerLocalControl.CloseFile()
                        m_PlayerLocalControl.OpenMediaFile(sFileName, 0, CInt(Not m_bSupportDx3d), False)
                        m_PlayerLocalControl.SetiPlayerControlSize(Me.Width - 15, Me.Height - 30 - MenuStripFile.Height)
                        m_PlayerLocalControl.DisableThumbNail()
                        m_bShowThumbNail = False
                        Me.ShowThumbNailToolStripMenuItem.Text = "Show ThumbNail"
                    End If
                Else
                    MessageBox.Show("Unsupported media container")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. Progress and the control's flag are reset before VerifyWaterMark,
    ''' so the timer does not mistake a 100 left from an earlier run for completion.
    ''' </summary>
    Private Sub CheckWaterMark()
        m_bWaterMarkVerified = False
        If m_PlayerLocalControl IsNot Nothing Then
            m_PlayerLocalControl.VerifyWaterMarkProgress = 0
            m_PlayerLocalControl.bWaterMarkVerified = False
            m_bWaterMarkVerified = m_PlayerLocalControl.VerifyWaterMark()
        End If
    End Sub
    ''' <summary>
    ''' The menu item stays disabled until the timer sees completion, which keeps verifications from
    ''' overlapping through this item.
    ''' </summary>
    Private Sub CheckWaterMarkToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckWaterMarkToolStripMenuItem.Click
        If m_CurFileName IsNot Nothing AndAlso IO.File.Exists(m_CurFileName) Then
            m_WaterMarkThread = New Thread(AddressOf CheckWaterMark)
            m_WaterMarkThread.IsBackground = True
            m_WaterMarkThread.Priority = ThreadPriority.BelowNormal
            m_WaterMarkThread.Start()
            TimerWaterMark.Enabled = True
            CheckWaterMarkToolStripMenuItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Polled while verification runs; the title shows the in-progress text on every tick until
    ''' completion.
    ''' </summary>
    Private Sub TimerWaterMark_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerWaterMark.Tick
        If m_PlayerLocalControl Is Nothing Then
            Return
        End If
        Try
            Me.Text = "Media Player--" & "Verifying WaterMark..."
        Catch ex As Exception
            Me.Text = "Media Player"
        Finally
        End Try
        ' Completion is taken from the control's progress value and from the thread ending. The
        ' result is read from m_bWaterMarkVerified.
        If m_PlayerLocalControl.VerifyWaterMarkProgress >= 100 AndAlso (m_WaterMarkThread Is Nothing OrElse Not m_WaterMarkThread.IsAlive) Then
            TimerWaterMark.Enabled = False
            Me.Text = "Media Player"
            CheckWaterMarkToolStripMenuItem.Enabled = True
            ' The thread is no longer alive at this point, so the value CheckWaterMark wrote is
            ' final.
            If m_bWaterMarkVerified Then
                MsgBox("Watermark Verified !")
            Else
                MsgBox("Watermark Not Verified !")
            End If
        End If
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' The control and full-screen handler are released before the form closes.
        CloseAll()
        Me.Close()
    End Sub

    Private Sub ShowThumbNailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowThumbNailToolStripMenuItem.Click
        ' Does nothing until InitMain has created the control; otherwise it flips the flag, the
        ' menu text and the control's thumbnail state together.
        If m_PlayerLocalControl IsNot Nothing Then
            If m_bShowThumbNail Then
                m_bShowThumbNail = False
                Me.ShowThumbNailToolStripMenuItem.Text = "Show ThumbNail"
                m_PlayerLocalControl.DisableThumbNail()
            Else
                m_bShowThumbNail = True
                Me.ShowThumbNailToolStripMenuItem.Text = "Disable ThumbNail"
                m_PlayerLocalControl.EnableThumbNail()
            End If
        End If
    End Sub
    Private Sub VIMediaLocalPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The Full Screen item is shown again unless full screen was both requested and confirmed
        ' by the handler.
        If Not m_bToFullScreen OrElse m_FullScreenHandler Is Nothing OrElse Not m_FullScreenHandler.bIsFullScreen Then
            FullScreenToolStripMenuItem.Visible = True
            FullScreenToolStripMenuItem.Text = "Full Screen"
        End If
    End Sub

    Private Sub FullScreenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullScreenToolStripMenuItem.Click
        ToggleFullScreenMode()
    End Sub
    ''' <summary>
    ''' The current state comes from the handler; a newly created handler is treated as windowed.
    ''' SetFullScreen is called for both directions. On entering, the windowed size is saved, the
    ''' form is maximized, the menu item is hidden and the control is sized to width minus 15 and
    ''' height minus the menu minus 10. On leaving, the saved size is restored and the control gets
    ''' the saved height minus twice the menu height. For example, 800x600 with a 24-pixel menu
    ''' gives 800x552.
    ''' </summary>
    Public Sub ToggleFullScreenMode()
        Dim fullScreenFlag As Boolean
        Dim hWnd As IntPtr
        hWnd = Me.Handle
        fullScreenFlag = False
        Static lastPosX As Integer = 0
        Static lastPosY As Integer = 0

        ' The handler needs a window handle, so nothing happens without one.
        If hWnd = IntPtr.Zero Then
            Return
        End If
        If m_FullScreenHandler Is Nothing Then
            m_FullScreenHandler = New FullScreenHandler(hWnd)
        Else
            fullScreenFlag = m_FullScreenHandler.bIsFullScreen
        End If
        If m_FullScreenHandler Is Nothing Then
            Return
        End If
        Try
            If Not fullScreenFlag Then
                m_FSWidth = Me.Width
                m_FSHeight = Me.Height
            End If
            m_bToFullScreen = Not fullScreenFlag
            m_FullScreenHandler.SetFullScreen()
            If Not fullScreenFlag Then
                Me.WindowState = FormWindowState.Maximized
                FullScreenToolStripMenuItem.Visible = False
                m_PlayerLocalControl.SetiPlayerControlSize(Me.Width - 15, Me.Height - MenuStripFile.Height - 10)
            Else
                Me.WindowState = FormWindowState.Normal
                Me.Width = m_FSWidth
                Me.Height = m_FSHeight
                FullScreenToolStripMenuItem.Visible = True
                FullScreenToolStripMenuItem.Text = "Full Screen"
                m_PlayerLocalControl.SetiPlayerControlSize(m_FSWidth, m_FSHeight - MenuStripFile.Height * 2)
            End If

        Catch ex As Exception
            Throw ex
        End Try


    End Sub
End Class
