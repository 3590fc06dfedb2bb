' Shows one 24-bit RGB frame in a zoomable viewer window and lets the user save it as JPEG or
' print it. The constructor copies the caller's pixels into its own unmanaged buffer. Load sizes
' the picture box, picks a renderer and draws once; after that, Timer1_Tick redraws on every tick
' and applies pending Resize changes, sharing m_ResizeLock and the m_bResize flag with the Resize
' handler. Mouse drags become fractions of the picture box that either go to the renderer's zoom
' calls or narrow m_CurSrcRect. Save and print follow one path: optionally double the rows, wrap
' the pixels in an in-memory BMP, then re-encode as JPEG.
Imports System.Runtime.InteropServices
Imports Elvivex.LIB
Imports Elvivex.LIB.MediaShare
Imports Elvivex.RES
Public Class ObjectZoom
    Dim m_iZoom As Integer = 1
    ''' <summary>
    ''' Set only after the first DrawImage in Load succeeds; Resize and Timer1_Tick do nothing with
    ''' the picture box until then.
    ''' </summary>
    Dim isLoaded As Boolean
    Dim m_ImageWidth As Integer
    Dim m_ImageHeight As Integer
    Dim m_ImageSize As Integer
    Dim m_ExpectedImageWidth As Integer
    Dim m_ExpectedImageHeight As Integer
    ''' <summary>
    ''' Together with the margin, bounds the initial picture box so that the window, counted from
    ''' its current location, ends 48 pixels before the primary screen's right and bottom edges.
    ''' </summary>
    Dim m_Screen As System.Windows.Forms.Screen = System.Windows.Forms.Screen.PrimaryScreen
    Dim m_ScreenCornerMargin As Integer = 48
    Dim m_bForceDrawdib As Boolean = False
    ''' <summary>
    ''' Load overwrites this before the first draw: DirectDraw when m_bForceDrawdib is set,
    ''' DirectX3d otherwise.
    ''' </summary>
    Dim m_DispMode As VI.DisplayMode = VI.DisplayMode.DirectDraw
    Dim m_Disp As VIDisplay
    Dim m_Graphics As System.Drawing.Graphics
    Dim m_H As IntPtr
    ''' <summary>
    ''' Unmanaged block of m_ImageSize bytes allocated in the constructor; every draw, save and
    ''' print reads from it, and Load hands it to the watermark burner before the first draw.
    ''' </summary>
    Dim m_ImageBuf As IntPtr
    Dim m_JpegCompressor As CompressorMJPEG
    ''' <summary>
    ''' Set by the constructor for wide images; Save and Print then use m_StretchBuf, in which every
    ''' source row appears twice, in place of m_ImageBuf.
    ''' </summary>
    Dim m_bDoImageStretch As Boolean
    Dim m_bIsImageStretched As Boolean
    Dim m_StretchBuf As IntPtr
    Dim m_StretchBufSize As Integer
    Dim m_StretchImageHeight As Integer
    Dim m_bShowCameraName As Boolean
    Dim m_bShowTimestamp As Boolean
    Dim m_strCameraName As String
    Dim m_dtImageTime As DateTime
    ''' <summary>
    ''' Source rectangle, in image pixels, passed to every Draw call. It starts as the whole image,
    ''' and only the DrawDib branch of the mouse-up handler changes it.
    ''' </summary>
    Dim m_CurSrcRect As Rectangle
    Dim m_bForceAspectRatio As Boolean = False
    ''' <summary>
    ''' Height divided by width, for example 0.75 for 640x480. It stays 1.0 when the height is not
    ''' positive, and 1.0 turns off aspect handling in Load and Timer1_Tick.
    ''' </summary>
    Dim m_AspectRatio As Double = 1.0
    ''' <summary>
    ''' Resize raises m_bResize and Timer1_Tick clears it. Both work under this lock, and the tick
    ''' also draws inside it.
    ''' </summary>
    Dim m_ResizeLock As New Object
    Dim m_bResize As Boolean = False
    ''' <summary>
    ''' Set by the mouse-up handler: 0 means no action, 2 restores the full view and 3 zooms to the
    ''' dragged region.
    ''' </summary>
    Dim m_Zoomtype As Integer
    ''' <summary>
    ''' Drag start (X, Y) and end (X2, Y2) as fractions of the picture box size, so 0.5 is its
    ''' middle.
    ''' </summary>
    Dim m_ZoomFactorX As Double
    Dim m_ZoomFactorY As Double
    Dim m_ZoomFactorX2 As Double
    Dim m_ZoomFactorY2 As Double
    ''' <summary>
    ''' True while the left button is held after a press on the picture box; MouseMove then tracks
    ''' the drag and sets m_bHighLight.
    ''' </summary>
    Dim m_bZoomRegion As Boolean = False
    Dim m_bHighLight As Boolean = False
    Private m_RegionX As Integer
    Private m_RegionY As Integer
    Private m_bmpPrint As System.Drawing.Bitmap
    ''' <summary>
    ''' BMP file header, info header and byte buffer, built by the first successful GetBmpData call
    ''' and reused by later calls.
    ''' </summary>
    Protected m_fhSize As Integer = 14 'should be 14 by default
    Protected m_dibSize As Integer ' will be calculated
    Protected fh As BITMAPFILEHEADER = New BITMAPFILEHEADER()
    Protected bih As BITMAPINFOHEADER = New BITMAPINFOHEADER()
    Protected m_BmpData As Byte()
    Protected m_isBmpHeaderInit As Boolean
    ''' <summary>
    ''' Lazily created drawing resources for the timestamp and camera-name text; each Init routine
    ''' sets its flag only after everything was created.
    ''' </summary>
    Private m_bInitTimeBurner As Boolean
    Private m_bInitNameBurner As Boolean
    Private m_TimeStampBurnerBGD As System.Drawing.Bitmap
    Private m_CamNameBurnerBGD As System.Drawing.Bitmap
    Private m_tFont As System.Drawing.Font
    Private m_cFont As System.Drawing.Font
    Private m_BlackBrush As System.Drawing.SolidBrush
    Private m_WhiteBrush As System.Drawing.SolidBrush
    Private m_tBurnWidth As Integer
    Private m_tBurnHeight As Integer
    Private m_tfontSize As Integer
    Private m_cBurnWidth As Integer
    Private m_cBurnHeight As Integer
    Private m_cfontSize As Integer
    ''' <summary>
    ''' Leaves the image empty. DrawImage then returns False, so a form built this way never becomes
    ''' loaded and never starts its timer.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        m_ImageBuf = IntPtr.Zero
        m_Disp = Nothing
        m_Graphics = Nothing
    End Sub

    ''' <summary>
    ''' The three tsSave handlers swap the button image for the pressed, hover and normal states;
    ''' the zoom buttons below do the same.
    ''' </summary>
    Private Sub tsSave_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsSave.MouseDown
        tsSave.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.DiskPress)
    End Sub

    Private Sub tsSave_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSave.MouseEnter
        tsSave.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.DiskSel)
    End Sub

    Private Sub tsSave_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSave.MouseLeave
        tsSave.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Disk)
    End Sub

    Private Sub tsZoomIn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsZoomIn.MouseDown
        tsZoomIn.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomIn_Player_Down)
    End Sub

    Private Sub tsZoomIn_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsZoomIn.MouseEnter
        tsZoomIn.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomIn_Player_Over)
    End Sub

    Private Sub tsZoomIn_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsZoomIn.MouseLeave
        tsZoomIn.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomIn_Player)
    End Sub

    Private Sub tsZoomOut_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tsZoomOut.MouseDown
        tsZoomOut.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomOut_Player_Down)
    End Sub

    Private Sub tsZoomOut_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsZoomOut.MouseEnter
        tsZoomOut.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomOut_Player_Over)
    End Sub

    Private Sub tsZoomOut_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsZoomOut.MouseLeave
        tsZoomOut.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomOut_Player)
    End Sub

    ''' <summary>
    ''' Load reads this, ImageDate, ShowCameraName and ShowDate to decide on the watermark, so set
    ''' them before the form is shown.
    ''' </summary>
    Public Property CameraName() As String
        Get
            Return m_strCameraName
        End Get
        Set(ByVal value As String)
            m_strCameraName = value
        End Set
    End Property

    Public Property ImageDate() As DateTime
        Get
            Return m_dtImageTime
        End Get
        Set(ByVal value As DateTime)
            m_dtImageTime = value
        End Set
    End Property

    Public Property ShowCameraName() As Boolean
        Get
            Return m_bShowCameraName
        End Get
        Set(ByVal value As Boolean)
            m_bShowCameraName = value
        End Set
    End Property

    Public Property ShowDate() As Boolean
        Get
            Return m_bShowTimestamp
        End Get
        Set(ByVal value As Boolean)
            m_bShowTimestamp = value
        End Set
    End Property

    ''' <summary>
    ''' Copies ImageSize bytes from ImageObj into a block it allocates itself, so the image no
    ''' longer depends on the caller's buffer. The expected size drives only the initial window
    ''' size; the image size drives drawing and saving.
    ''' </summary>
    Public Sub New(ByVal ImageWidth As Integer, _
                       ByVal ImageHeight As Integer, _
                       ByVal ImageObj As Object, _
                       ByVal ImageSize As Integer, _
                       ByVal ExpectedWidth As Integer, _
                       ByVal ExpectedHeight As Integer, _
                       Optional ByVal bKeepOriginalResolution As Boolean = True, _
                       Optional ByVal bKeepAspectRatio As Boolean = False, _
                       Optional ByVal bForcedrawdib As Boolean = False)
        'This call is required by the Windows Form Designer.
        MyBase.New()
        InitializeComponent()


        m_bForceAspectRatio = bKeepAspectRatio

        'Add any initialization after the InitializeComponent() call.
        m_bForceDrawdib = bForcedrawdib

        m_isBmpHeaderInit = False

        m_bDoImageStretch = False
        m_bIsImageStretched = False
        m_StretchBuf = IntPtr.Zero
        ' Stretching applies only when the caller gives up the original resolution and the frame
        ' is wider than 2.1:1. For example, 1280x480 gives 2.67 and is stretched, while 1280x720
        ' gives 1.78 and is not.
        If ImageHeight > 0 AndAlso _
            bKeepOriginalResolution = False AndAlso ImageWidth / ImageHeight > 2.1 Then
            m_bDoImageStretch = True
        End If
        m_ImageWidth = ImageWidth
        m_ImageHeight = ImageHeight
        m_ImageSize = ImageSize
        m_ExpectedImageWidth = ExpectedWidth
        m_ExpectedImageHeight = ExpectedHeight
        ' Guards the division; with zero height the ratio stays 1.0.
        If m_ImageHeight > 0 Then
            m_AspectRatio = CDbl(m_ImageHeight) / CDbl(m_ImageWidth)
        End If
        m_CurSrcRect.X = 0
        m_CurSrcRect.Y = 0
        m_CurSrcRect.Width = m_ImageWidth
        m_CurSrcRect.Height = m_ImageHeight
        Dim pImageBuf As System.IntPtr = Nothing
        Dim pImageBufArray As Byte() = Nothing
        ' Accepts either an unmanaged pointer or a byte array. Any other type, or Nothing, leaves
        ' the new block allocated but not filled.
        If Not ImageObj Is Nothing Then
            If TypeOf ImageObj Is IntPtr Then
                pImageBuf = CType(ImageObj, IntPtr)
            ElseIf TypeOf ImageObj Is Byte() Then
                pImageBufArray = CType(ImageObj, Byte())
            End If
        End If
        ' With ImageSize 0 nothing is allocated, so DrawImage, Save and Print all find a zero
        ' pointer and do nothing.
        If (m_ImageBuf = IntPtr.Zero) AndAlso (ImageSize > 0) Then
            m_ImageBuf = Marshal.AllocCoTaskMem(m_ImageSize)
            If Not pImageBuf = IntPtr.Zero Then
                VI.CopyMemory(m_ImageBuf, pImageBuf, ImageSize)
            ElseIf Not pImageBufArray Is Nothing Then
                ' Marshal.Copy throws if the array holds fewer than ImageSize bytes.
                Marshal.Copy(pImageBufArray, 0, m_ImageBuf, ImageSize)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: size the box, burn the watermark, choose the mode, get an HDC for
    ''' DrawDib, draw, and only then start the timer.
    ''' </summary>
    Private Sub ObjectZoom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The timer stays off until the first draw succeeds, because each tick redraws.
        Timer1.Enabled = False
        Me.Icon = My.Resources.OEMManagement.viewer
        picZoom.SizeMode = PictureBoxSizeMode.StretchImage

        tsZoomOut.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomOut_Player)
        tsZoomIn.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ZoomIn_Player)
        tsPrint.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Print)
        tsSave.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Disk)
        tsZoom.Renderer = New FacilityMapCustomToolStripRenderer()

        ' Scales the box by tiers of expected resolution. For 1920x1080, the width is at least
        ' 1600, so the factor is 0.5 and the box is 960x540; for 720x480, neither bound is
        ' exceeded, so the factor is 1.2 and the box is 864x576.
        picZoom.Width = m_ExpectedImageWidth
        picZoom.Height = m_ExpectedImageHeight
        If m_ExpectedImageWidth >= 2048 OrElse m_ExpectedImageHeight >= 1500 Then
            picZoom.Width = m_ExpectedImageWidth * 0.4
            picZoom.Height = m_ExpectedImageHeight * 0.4
        ElseIf m_ExpectedImageWidth >= 1600 OrElse m_ExpectedImageHeight >= 1200 Then
            picZoom.Width = m_ExpectedImageWidth * 0.5
            picZoom.Height = m_ExpectedImageHeight * 0.5
        ElseIf m_ExpectedImageWidth > 1024 OrElse m_ExpectedImageHeight > 960 Then
            picZoom.Width = m_ExpectedImageWidth * 0.7
            picZoom.Height = m_ExpectedImageHeight * 0.7
        ElseIf m_ExpectedImageWidth > 720 OrElse m_ExpectedImageHeight > 480 Then
            picZoom.Width = m_ExpectedImageWidth * 0.8
            picZoom.Height = m_ExpectedImageHeight * 0.8
        Else
            picZoom.Width = m_ExpectedImageWidth * 1.2
            picZoom.Height = m_ExpectedImageHeight * 1.2
        End If

        Dim startX As Integer = Me.Location.X
        Dim startY As Integer = Me.Location.Y
        ' Clamps the box so that the window fits on screen from where it currently sits.
        picZoom.Width = Math.Min(m_Screen.Bounds.Width - startX - m_ScreenCornerMargin, picZoom.Width)
        picZoom.Height = Math.Min(m_Screen.Bounds.Height - startY - m_ScreenCornerMargin, picZoom.Height)

        ' Rebuilds the height from the clamped width, which can undo the height clamp. For
        ' example, 960 times 0.5625 (from 1920x1080) gives 540.
        If m_AspectRatio <> 1.0 Then
            picZoom.Height = picZoom.Width * m_AspectRatio
        End If
        Me.Width = picZoom.Width
        ' Adds the box's top offset, the toolbar height and one pixel, the same layout that Resize
        ' and the zoom buttons use.
        Me.Height = picZoom.Height + picZoom.Location.Y + tsPrint.Height + 1

        Dim w As CameraTitleWatermark = Nothing

        ' The watermark is applied once, to m_ImageBuf, before the first draw.
        If (m_bShowTimestamp OrElse m_bShowCameraName) Then
            w = New CameraTitleWatermark(m_ImageWidth, m_ImageHeight, 24, m_strCameraName, CameraTitleWatermark.WatermarkPosition.BottomRight, Color.White, True)
            w.BurnTitleRGB24(m_ImageBuf, m_dtImageTime, m_ImageWidth, m_ImageHeight, False)
        End If

        ' Only DirectDraw or DirectX3d can be chosen here, so the Direct3d test below always
        ' passes and the timer starts after any successful first draw.
        If m_bForceDrawdib Then
            m_DispMode = VI.DisplayMode.DirectDraw
        Else
            m_DispMode = VI.DisplayMode.DirectX3d
        End If
        If VI.DisplayMode.DirectDraw = m_DispMode Then
            ' DrawDib needs a device context; the Graphics and its HDC are taken once here and
            ' kept for later draws. The DirectX paths draw to the window handle instead.
            m_Graphics = picZoom.CreateGraphics()
            m_H = m_Graphics.GetHdc()
        End If
        Dim retval As Boolean = DrawImage()
        If (retval) Then
            isLoaded = True
            If (VI.DisplayMode.Direct3d <> m_DispMode) Then
                Timer1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the renderer on the first call that has image data, then draws m_CurSrcRect scaled
    ''' to the whole picture box. It returns False for a zero-size box, for a missing image, or when
    ''' Draw throws, because the exception is swallowed.
    ''' </summary>
    Private Function DrawImage() As Boolean

        If picZoom.Width = 0 OrElse picZoom.Height = 0 Then
            Return False
        End If
        Dim retval As Boolean = False
        If (Not (m_ImageBuf = IntPtr.Zero)) AndAlso (m_ImageSize > 0) Then
            If m_Disp Is Nothing Then
                Select Case m_DispMode
                    Case VI.DisplayMode.DirectDraw
                        ''If direct draw is supported then use drawdib
                        m_Disp = New VIDisplayDrawDib
                    Case VI.DisplayMode.Direct3d
                        ' On a 64-bit OS the Direct3d request is rewritten to DirectX3d for good,
                        ' so later calls take the DirectX3d branch of the second Select.
                        If VI.Is64BitOS() Then
                            m_DispMode = VI.DisplayMode.DirectX3d
                            m_Disp = New VIDisplayDX3D(1)
                        Else
                            Dim viType As VITypes.VideoRenderer = VI.DetectDirectXVersion()
                            ' This detected renderer type is replaced by the display class's
                            ' default before the renderer is built.
                            If viType = VITypes.VideoRenderer.VMR9_With_SS_APP Then
                                viType = VIDisplay.DefaultViType
                            End If

                            m_Disp = New VIDisplayDShow(1, viType, False, 0, 0)
                        End If
                    Case VI.DisplayMode.DirectX3d
                        m_Disp = New VIDisplayDX3D(1)
                End Select
            End If
            Try
                Select Case m_DispMode
                    Case VI.DisplayMode.DirectDraw
                        ' DrawDib draws only when Load obtained an HDC; otherwise the result stays
                        ' False.
                        If Not m_Graphics Is Nothing Then
                            If Not System.IntPtr.Zero = m_H Then
                                retval = m_Disp.Draw(m_ImageBuf, m_ImageSize, m_H, 0, 0, picZoom.Width, picZoom.Height, m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height, m_ImageWidth, m_ImageHeight, 0, 24, False)
                            End If
                        End If
                    Case VI.DisplayMode.Direct3d

                        retval = m_Disp.Draw(m_ImageBuf, m_ImageSize, (picZoom.Handle), 0, 0, picZoom.Width, picZoom.Height, m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height, m_ImageWidth, m_ImageHeight, 0, 24, False)
                    Case VI.DisplayMode.DirectX3d

                        retval = m_Disp.Draw(m_ImageBuf, m_ImageSize, (picZoom.Handle), 0, 0, picZoom.Width, picZoom.Height, m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height, m_ImageWidth, m_ImageHeight, 0, 24, False)
                End Select

            Catch ex As Exception

            End Try
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Zero-size events, such as those during minimize, are ignored.
    ''' </summary>
    Private Sub ObjectZoom_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If 0 = Me.Width OrElse 0 = Me.Height Then
            Exit Sub
        End If
        If isLoaded Then
            ' Resizes the box under the lock that Timer1_Tick holds while drawing, so the size
            ' cannot change during a draw.
            SyncLock m_ResizeLock
                picZoom.Width = Me.Width
                picZoom.Height = Me.Height - picZoom.Location.Y - tsPrint.Height - 1
            End SyncLock
        End If
        ' Raised even before loading. The timer ignores it until isLoaded is set, and then uses it
        ' to apply the aspect ratio.
        m_bResize = True
    End Sub
    ''' <summary>
    ''' Builds an image twice as tall as the original by writing each source row twice in a row. The
    ''' block is allocated only on the first call; the rows are recopied on every call.
    ''' </summary>
    Private Function StretchImage() As Boolean

        If m_bIsImageStretched Then
            Return True
        End If
        Dim retval As Boolean = False
        ' Assumes unpadded rows of three bytes per pixel. For 1280x480, a row is 3840 bytes and
        ' the stretched image is 960 rows, or 3,686,400 bytes.
        Dim scan_width As Integer = m_ImageWidth * 3
        If (IntPtr.Zero = m_StretchBuf) Then

            m_StretchImageHeight = m_ImageHeight * 2
            m_StretchBufSize = scan_width * m_StretchImageHeight

            m_StretchBuf = Marshal.AllocCoTaskMem(m_StretchBufSize)
        End If

        If (Not IntPtr.Zero = m_StretchBuf) Then
            Dim addr As Long = m_ImageBuf.ToInt64, addr2 As Long = m_StretchBuf.ToInt64
            Dim count As Integer = 0, count2 As Integer = 0
            Try
                ' Steps one source row per pass until m_ImageSize bytes are consumed; each pass
                ' writes two destination rows.
                Do While count < m_ImageSize
                    Dim pStretchData As IntPtr = New IntPtr(addr2 + count2)
                    Dim pImageData As IntPtr = New IntPtr(addr + count)
                    VI.CopyMemory(pStretchData, pImageData, scan_width)
                    count2 += scan_width
                    pStretchData = New IntPtr(addr2 + count2)
                    pImageData = New IntPtr(addr + count)
                    VI.CopyMemory(pStretchData, pImageData, scan_width)
                    count2 += scan_width
                    count += scan_width
                Loop
                retval = True
            Catch ex As Exception
            End Try
        End If
        Return retval
    End Function
    ''' <summary>
    ''' After the user picks a file, converts the current pixels to JPEG and writes them. Nothing is
    ''' written if any conversion step fails.
    ''' </summary>
    Private Sub tsSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSave.Click
        Dim objSave As New SaveFileDialog
        Dim nJPGSize As Integer = 0
        Dim aJPG As Byte() = Nothing

        objSave.Filter = "Jpeg files (*.jpg)|*.jpg"

        objSave.OverwritePrompt = True

        ' Set the restoring directory in Vista or Windows 7.

        objSave.RestoreDirectory = True

        ' Set the help flag to True in order to display the Help button.

        objSave.ShowHelp = True

        ' Show the SaveFileDialog, and evaluate the result when the user clicks Save.

        If objSave.ShowDialog() = DialogResult.OK Then
            ' Wide frames are saved from the row-doubled buffer, so the file is twice as tall as
            ' the source frame.
            If (m_bDoImageStretch) Then
                If (StretchImage()) Then
                    If (GetJpgImage(m_StretchBuf, m_StretchBufSize, m_ImageWidth, m_StretchImageHeight, aJPG, nJPGSize)) Then
                        If Not aJPG Is Nothing AndAlso aJPG.Length > 0 Then
                            VI.SaveToJPEG(aJPG, objSave.FileName)
                        End If
                    End If
                End If

            Else
                If (GetJpgImage(m_ImageBuf, m_ImageSize, m_ImageWidth, m_ImageHeight, aJPG, nJPGSize)) Then
                    If Not aJPG Is Nothing AndAlso aJPG.Length > 0 Then
                        VI.SaveToJPEG(aJPG, objSave.FileName)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grows the window by 20% and fits the box to it. Resize also fires, so the timer redraws. For
    ''' example, 800 becomes 960, and a later zoom out gives 768, not 800.
    ''' </summary>
    Private Sub tsZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsZoomIn.Click
        Me.Height *= 1.2
        Me.Width *= 1.2
        picZoom.Width = Me.Width - 1
        picZoom.Height = Me.Height - picZoom.Location.Y - tsPrint.Height - 1
    End Sub

    Private Sub tsZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsZoomOut.Click
        Me.Height *= 0.8
        Me.Width *= 0.8
        picZoom.Width = Me.Width - 1
        picZoom.Height = Me.Height - picZoom.Location.Y - tsPrint.Height - 1
    End Sub

    ''' <summary>
    ''' This handler and lblImage_MouseDown both handle picZoom.MouseDown and store the same values.
    ''' Any button records the start point, but only the left button starts a region drag.
    ''' </summary>
    Private Sub picZoom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            m_bZoomRegion = True
        End If
        m_RegionX = e.X
        m_RegionY = e.Y
    End Sub

    ''' <summary>
    ''' Turns the gesture into a zoom type. Dragging left to right zooms to the dragged region (type
    ''' 3), with the end fractions capped at 1.0. Dragging right to left restores the full view
    ''' (type 2). A click without movement, or a drag with another button, does nothing.
    ''' </summary>
    Public Sub lblImage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseUp
        m_bZoomRegion = False
        m_bHighLight = False

        m_Zoomtype = 0
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        Dim drawdib As VIDisplayDrawDib = Nothing
        Dim vid As VIDisplayDShow = Nothing
        Dim x3d As VIDisplayDX3D = Nothing
        If (TypeOf m_Disp Is VIDisplayDrawDib) Then
            drawdib = CType(m_Disp, VIDisplayDrawDib)
        ElseIf (TypeOf m_Disp Is VIDisplayDShow) Then
            vid = CType(m_Disp, VIDisplayDShow)
        ElseIf (TypeOf m_Disp Is VIDisplayDX3D) Then
            x3d = CType(m_Disp, VIDisplayDX3D)
        End If
        If (x <> m_RegionX OrElse y <> m_RegionY) Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Only the horizontal direction picks the type; an upward drag still counts as a
                ' region, and the DrawDib branch orders the Y fractions with Min and Max.
                If (m_RegionX < x) Then
                    m_Zoomtype = 3
                    ' For example, on an 800x600 box, a drag from (200,150) to (600,450) gives
                    ' fractions 0.25, 0.25, 0.75 and 0.75.
                    m_ZoomFactorX = CDbl(m_RegionX) / CDbl(picZoom.Width)
                    m_ZoomFactorY = CDbl(m_RegionY) / CDbl(picZoom.Height)
                    m_ZoomFactorX2 = Math.Min(1.0, CDbl(x) / CDbl(picZoom.Width))
                    m_ZoomFactorY2 = Math.Min(1.0, CDbl(y) / CDbl(picZoom.Height))
                Else
                    m_Zoomtype = 2   'Zoom Out
                    m_ZoomFactorX = 0
                    m_ZoomFactorY = 0
                    m_ZoomFactorX2 = 1.0
                    m_ZoomFactorY2 = 1.0
                    m_bHighLight = False
                End If
            End If
        End If
        If (m_Zoomtype > 0) Then
            Try
                If Not vid Is Nothing Then
                    If (m_Zoomtype = 1) Then
                        vid.ProcessZoomIn(m_ZoomFactorX, m_ZoomFactorY)
                    ElseIf m_Zoomtype = 2 Then
                        vid.ProcessZoomOut(m_ZoomFactorX, m_ZoomFactorY)
                    ElseIf m_Zoomtype = 3 Then
                        vid.ProcessZoomRegion(m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                    End If
                ElseIf Not x3d Is Nothing Then
                    ' Clears any drag highlight before applying the zoom.
                    x3d.SetHighLightRegion(picZoom.Handle, False, 0, 0, 1, 1)
                    If (m_Zoomtype = 1) Then
                        x3d.ProcessZoomIn(picZoom.Handle, m_ZoomFactorX, m_ZoomFactorY)
                    ElseIf m_Zoomtype = 2 Then
                        x3d.ProcessZoomOut(picZoom.Handle, m_ZoomFactorX, m_ZoomFactorY, True)
                    ElseIf m_Zoomtype = 3 Then
                        x3d.ProcessZoomRegion(picZoom.Handle, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                    End If
                ElseIf Not drawdib Is Nothing Then
                    If m_Zoomtype = 1 Then
                    ElseIf m_Zoomtype = 2 Then
                        m_CurSrcRect.X = 0
                        m_CurSrcRect.Y = 0
                        m_CurSrcRect.Width = m_ImageWidth
                        m_CurSrcRect.Height = m_ImageHeight
                    ElseIf m_Zoomtype = 3 Then
                        ' Maps the fractions into the current source rectangle, so repeated region
                        ' zooms nest. From the full 1920x1080 view with fractions 0.25 to 0.75,
                        ' the start is (480,270) and the end is (1440,810), giving a 961x541
                        ' rectangle. The end is capped at the last pixel and the start is raised
                        ' to at least 0.
                        Dim startX As Int32 = CInt(m_CurSrcRect.X + m_ZoomFactorX * m_CurSrcRect.Width)
                        Dim startY As Int32 = CInt(m_CurSrcRect.Y + Math.Min(m_ZoomFactorY, m_ZoomFactorY2) * m_CurSrcRect.Height)
                        Dim endX As Int32 = CInt(Math.Min(m_ImageWidth - 1, m_CurSrcRect.X + m_ZoomFactorX2 * m_CurSrcRect.Width))
                        Dim endY As Int32 = CInt(Math.Min(m_ImageHeight - 1, m_CurSrcRect.Y + Math.Max(m_ZoomFactorY, m_ZoomFactorY2) * m_CurSrcRect.Height))
                        m_CurSrcRect.X = Math.Max(0, startX)
                        m_CurSrcRect.Y = Math.Max(0, startY)
                        m_CurSrcRect.Width = endX - startX + 1
                        m_CurSrcRect.Height = endY - startY + 1
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' While a left drag is active, updates the fractions from the start point to the cursor. The
    ''' highlight is shown only while the cursor is below and to the right of the start. DrawDib has
    ''' no highlight.
    ''' </summary>
    Public Sub lblImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseMove
        Dim drawdib As VIDisplayDrawDib = Nothing
        Dim vid As VIDisplayDShow = Nothing
        Dim x3d As VIDisplayDX3D = Nothing
        If (TypeOf m_Disp Is VIDisplayDrawDib) Then
            drawdib = CType(m_Disp, VIDisplayDrawDib)
        ElseIf (TypeOf m_Disp Is VIDisplayDShow) Then
            vid = CType(m_Disp, VIDisplayDShow)
        ElseIf (TypeOf m_Disp Is VIDisplayDX3D) Then
            x3d = CType(m_Disp, VIDisplayDX3D)
        End If
        If (m_bZoomRegion) Then
            m_bHighLight = True
            m_ZoomFactorX = CDbl(m_RegionX) / CDbl(picZoom.Width)
            m_ZoomFactorY = CDbl(m_RegionY) / CDbl(picZoom.Height)
            m_ZoomFactorX2 = CDbl(e.X) / CDbl(picZoom.Width)
            m_ZoomFactorY2 = CDbl(e.Y) / CDbl(picZoom.Height)
        Else
            m_bHighLight = False
        End If

        If ((m_ZoomFactorX < m_ZoomFactorX2) And (m_ZoomFactorY < m_ZoomFactorY2)) And (m_bHighLight) Then
            If Not vid Is Nothing Then
                vid.HighlightRegion(m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
            ElseIf Not x3d Is Nothing Then
                x3d.SetHighLightRegion(picZoom.Handle, True, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
            End If
        End If

    End Sub

    Public Sub lblImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            m_bZoomRegion = True
        End If
        m_RegionX = e.X
        m_RegionY = e.Y
    End Sub

    ''' <summary>
    ''' Uses the same stretch and JPEG path as Save, then prints the decoded JPEG.
    ''' </summary>
    Private Sub tsPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsPrint.Click
        Dim objSave As New SaveFileDialog
        Dim nJPGSize As Integer = 0
        Dim aJPG As Byte() = Nothing

        If (m_bDoImageStretch) Then
            If (StretchImage()) Then
                If (GetJpgImage(m_StretchBuf, m_StretchBufSize, m_ImageWidth, m_StretchImageHeight, aJPG, nJPGSize)) Then
                    If Not aJPG Is Nothing AndAlso aJPG.Length > 0 Then
                        PrintImage(aJPG, aJPG.Length)
                    End If
                End If
            End If
        Else
            If (GetJpgImage(m_ImageBuf, m_ImageSize, m_ImageWidth, m_ImageHeight, aJPG, nJPGSize)) Then
                If Not aJPG Is Nothing AndAlso aJPG.Length > 0 Then
                    PrintImage(aJPG, aJPG.Length)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Decodes the JPEG bytes into a Bitmap, stores it in m_bmpPrint for PrintPage, and prints once
    ''' if the user confirms the dialog.
    ''' </summary>
    Public Sub PrintImage(ByVal read As Byte(), ByVal read_len As Integer)
        Dim bmp As Bitmap = New Bitmap(New System.IO.MemoryStream(read, False))
        Dim dlgPrint As New PrintDialog
        Dim printDoc As Printing.PrintDocument = New System.Drawing.Printing.PrintDocument
        ' PrintPage reads m_bmpPrint, so the field is assigned before Print can raise the event.
        AddHandler printDoc.PrintPage, AddressOf PrintPage
        m_bmpPrint = bmp
        dlgPrint.Document = printDoc
        If dlgPrint.ShowDialog() = Windows.Forms.DialogResult.OK Then
            printDoc.Print()
        End If
        bmp.Dispose()
        printDoc.Dispose()
        dlgPrint.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the bitmap at the page origin. HasMorePages is never set, so the job is one page. Any
    ''' drawing error is swallowed.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Try
            Dim g As Graphics = e.Graphics
            g.DrawImage(m_bmpPrint, 0, 0)
            m_bmpPrint.Dispose()
            g.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Wraps the raw pixels in a complete BMP file held in memory. The headers and m_BmpData are
    ''' built from the first call's width and height and reused later, so every call on one instance
    ''' must pass the same dimensions; m_bDoImageStretch is fixed per instance, which keeps them
    ''' constant.
    ''' </summary>
    Private Function GetBmpData(ByVal DataAddr As IntPtr, ByVal DataLength As Integer, _
                                ByVal FrameWidth As Integer, ByVal FrameHeight As Integer, _
                                ByRef aDib As Byte()) As Boolean
        Dim Buf As IntPtr
        If (Not DataAddr = IntPtr.Zero) AndAlso (DataLength > 0) Then
            If Not m_isBmpHeaderInit Then
                Try
                    bih.biBitCount = 24
                    bih.biClrImportant = 0
                    bih.biClrUsed = 0
                    bih.biCompression = 0
                    bih.biHeight = FrameHeight
                    bih.biPlanes = 1
                    bih.biSize = 40
                    bih.biWidth = FrameWidth
                    bih.biXPelsPerMeter = 0
                    bih.biYPelsPerMeter = 0

                    ' Pads each row up to a multiple of 4 bytes. A width of 641 gives 1923 bytes,
                    ' padded to 1924; a width of 1920 gives 5760 bytes, so 1080 rows hold
                    ' 6,220,800 bytes.
                    bih.biSizeImage = ((bih.biWidth * 3 + 3) And &HFFFC) * bih.biHeight

                    m_fhSize = 14
                    m_dibSize = bih.biSize + bih.biClrUsed * 4 + bih.biSizeImage


                    ' This is the standard BMP type signature. The total file size is 14 plus 40
                    ' plus the pixel bytes, for example 6,220,854 for 1920x1080.
                    fh.bfType = 19778
                    fh.bfSize = m_fhSize + m_dibSize
                    ' With no palette, the pixels start right after the two headers, at offset 54.
                    fh.bfOffBits = m_fhSize + bih.biSize + bih.biClrUsed * 4

                    If m_BmpData Is Nothing Then
                        ReDim m_BmpData(fh.bfSize - 1)
                    End If
                    ' Pins the array so the file header can be marshalled straight into its start.
                    Dim handleFH As GCHandle = GCHandle.Alloc(m_BmpData, GCHandleType.Pinned)
                    Dim ptrFH As IntPtr = handleFH.AddrOfPinnedObject()
                    Marshal.StructureToPtr(fh, ptrFH, False)
                    handleFH.Free()

                    ' The info header goes through a temporary unmanaged block and is copied in
                    ' after the file header, at offset m_fhSize.
                    Buf = Marshal.AllocCoTaskMem(bih.biSize)
                    Marshal.StructureToPtr(bih, Buf, False)
                    Marshal.Copy(Buf, m_BmpData, m_fhSize, bih.biSize)
                    Marshal.FreeCoTaskMem(Buf)
                    m_isBmpHeaderInit = True
                Catch ex As Exception
                    m_isBmpHeaderInit = False
                End Try
            End If
            Try
                If Not m_isBmpHeaderInit Then
                    Return False
                End If
                ' Copies biSizeImage bytes, so the source must hold at least that many. With a
                ' positive biHeight, BMP readers treat the first buffered row as the bottom row of
                ' the picture.
                Marshal.Copy(DataAddr, m_BmpData, fh.bfOffBits, bih.biSizeImage)
                ' Returns the shared array itself, so the next call overwrites what an earlier
                ' caller received.
                aDib = m_BmpData
                Return True
            Catch ex As Exception
                Return False

            End Try
        End If
    End Function
    ''' <summary>
    ''' Decodes the BMP bytes with GDI+ and re-encodes them with the default JPEG encoder. It
    ''' returns Nothing for input shorter than an info header or on any failure.
    ''' </summary>
    Protected Function GetJPGFromDIB(ByVal aDib As Byte()) As Byte()
        Dim data As Byte()
        Dim ms As System.IO.MemoryStream = Nothing
        Dim bmp As Bitmap = Nothing
        Dim msSave As System.IO.MemoryStream
        If (aDib Is Nothing) OrElse (aDib.Length < 40) Then
            Return Nothing
        End If
        Try
            ms = New System.IO.MemoryStream(aDib)
            bmp = New Bitmap(ms)

            msSave = New System.IO.MemoryStream()
            bmp.Save(msSave, System.Drawing.Imaging.ImageFormat.Jpeg)
            data = msSave.ToArray()

            Return data
        Catch ex As Exception
            Return Nothing
        Finally
            If Not ms Is Nothing Then
                ms.Close()
            End If
            If Not bmp Is Nothing Then
                bmp.Dispose()
            End If
            ms = Nothing
            msSave = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Clears the outputs first, so any failure leaves Nothing and 0 and returns False.
    ''' </summary>
    Private Function GetJpgImage(ByVal DataAddr As IntPtr, ByVal DataLen As Integer, ByVal Width As Integer, ByVal Height As Integer, ByRef DstJpgImage As Byte(), ByRef DstJpgImageSize As Integer) As Boolean
        Dim retval As Boolean = False
        Dim aDIB As Byte() = Nothing
        Dim SrcImageSize As Integer = DataLen
        DstJpgImage = Nothing
        DstJpgImageSize = 0
        Try
            If (GetBmpData(DataAddr, DataLen, Width, Height, aDIB)) Then
                aDIB = GetJPGFromDIB(aDIB)
                If Not aDIB Is Nothing Then
                    DstJpgImage = aDIB
                    DstJpgImageSize = aDIB.Length
                    retval = True
                End If
            End If
        Catch ex As Exception

        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Sizes the timestamp canvas once: 200x16 pixels with a 12-point font, doubled to 400x32 and
    ''' 24 points for images taller than 480 rows.
    ''' </summary>
    Private Sub InitTimeBurner()
        If (m_bInitTimeBurner) Then
            Exit Sub
        End If
        Try
            m_tBurnWidth = 200
            m_tBurnHeight = 16
            m_tfontSize = 12
            If (m_ImageHeight > 480) Then
                m_tBurnWidth *= 2
                m_tBurnHeight *= 2
                m_tfontSize *= 2
            End If
            m_tFont = New Font("Arial", CSng(m_tfontSize), System.Drawing.FontStyle.Bold)
            If m_BlackBrush Is Nothing Then
                m_BlackBrush = New SolidBrush(Color.Black)
            End If
            If m_WhiteBrush Is Nothing Then
                m_WhiteBrush = New SolidBrush(Color.White)
            End If
            m_TimeStampBurnerBGD = New Bitmap(m_tBurnWidth, m_tBurnHeight, Imaging.PixelFormat.Format24bppRgb)
            m_bInitTimeBurner = True
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The canvas width scales with the name length and is held between 160 pixels and one less
    ''' than the image width. For example, 10 characters at 12 points gives 108, raised to 160; 20
    ''' characters at 24 points gives 456. The width is fixed on the first call.
    ''' </summary>
    Private Sub InitCamNameBurner(ByVal camNameLen As Integer)
        If (m_bInitNameBurner) Then
            Exit Sub
        End If
        Try
            m_cBurnHeight = 16
            m_cfontSize = 12
            If (m_ImageHeight > 480) Then

                m_cBurnHeight *= 2
                m_cfontSize *= 2
            End If
            m_cBurnWidth = Math.Min(m_ImageWidth - 1, Math.Max(160, m_cfontSize * (camNameLen - 1)))
            m_cFont = New Font("Arial", CSng(m_cfontSize), System.Drawing.FontStyle.Bold)
            If m_BlackBrush Is Nothing Then
                m_BlackBrush = New SolidBrush(Color.Black)
            End If
            If m_WhiteBrush Is Nothing Then
                m_WhiteBrush = New SolidBrush(Color.White)
            End If

            m_CamNameBurnerBGD = New Bitmap(m_cBurnWidth, m_cBurnHeight, Imaging.PixelFormat.Format24bppRgb)
            m_bInitNameBurner = True
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Draws each enabled text white on a black canvas, finds how wide the drawn text is, and
    ''' copies only its non-black pixels into the image buffer. The timestamp goes at the right end
    ''' of the first buffer rows; the camera name is centred horizontally, just ahead of the last
    ''' buffer row. If either text fails to render, the result is False.
    ''' </summary>
    Private Function Burn_TimeStamp_CamName_RGB24(ByVal ImageAddr As IntPtr, ByVal cTime As DateTime, ByVal camName As String) As Boolean
        If (Not m_bShowTimestamp AndAlso Not m_bShowCameraName) Then
            Return False
        End If
        Dim g As System.Drawing.Graphics = Nothing
        Dim imgData As System.Drawing.Imaging.BitmapData = Nothing
        Dim nHuge As Integer
        Dim nAdj As Integer
        Dim retval As Boolean = False
        Const nBytePerPixel As Integer = 3
        Dim datBits As System.IntPtr
        Dim m, n, offset As Integer
        Dim b, g8, r As Byte
        Dim strTime As String
        Dim scan_width, src_scanwidth, writewidth, img_scan, top As Integer
        Dim orgimageaddr, burneraddr, cur_src_line, top_src As Long
        Dim nBlackY As Integer
        If (m_bShowTimestamp) Then
            strTime = cTime.ToString("MM/dd/yyyy HH:mm:ss:fff")

            If Len(strTime) > 0 Then
                If Not m_bInitTimeBurner Then
                    InitTimeBurner()
                End If
                If Not m_bInitTimeBurner Then
                    Return False
                End If
                g = System.Drawing.Graphics.FromImage(m_TimeStampBurnerBGD)
                nAdj = m_TimeStampBurnerBGD.Height
                nHuge = m_TimeStampBurnerBGD.Width
                g.FillRectangle(m_BlackBrush, New Rectangle(0, 0, m_TimeStampBurnerBGD.Width, m_TimeStampBurnerBGD.Height))
                g.DrawString(strTime, m_tFont, m_WhiteBrush, 0, 0)
                Try

                    imgData = m_TimeStampBurnerBGD.LockBits(New Rectangle(0, 0, nHuge, nAdj), System.Drawing.Imaging.ImageLockMode.ReadOnly, m_TimeStampBurnerBGD.PixelFormat)
                    scan_width = imgData.Stride
                    src_scanwidth = m_ImageWidth * nBytePerPixel
                    ' Scans columns from right to left, walking each column down its rows; the
                    ' first lit pixel ends the scan. Its column plus one is rounded up to an even
                    ' number, so a lit column 150 gives a width of 152. With no lit pixel the
                    ' width stays 0 and the whole stride is copied.
                    cur_src_line = imgData.Scan0.ToInt64 + (nHuge - 1) * 3
                    For m = nHuge - 1 To 0 Step -1
                        datBits = New IntPtr(cur_src_line)
                        n = 0
                        Do While n < nAdj
                            b = Marshal.ReadByte(datBits)
                            g8 = Marshal.ReadByte(datBits + 1)
                            r = Marshal.ReadByte(datBits + 2)

                            If (b <> 0) OrElse (g8 <> 0) OrElse (r <> 0) Then
                                nBlackY = m + 1
                                If (nBlackY Mod 2 = 0) Then
                                    Exit For
                                Else
                                    nBlackY += 1
                                    Exit For
                                End If
                            End If
                            datBits += scan_width
                            n += 1
                        Loop
                        cur_src_line -= 3
                    Next m
                    If nBlackY > 0 Then
                        writewidth = nBlackY * nBytePerPixel
                    Else
                        writewidth = scan_width
                    End If
                    ' Reads canvas rows from last to first while writing image rows from first to
                    ' last. The text is therefore flipped in buffer order and reads upright when
                    ' the buffer is displayed bottom-up, as the BMP header treats it.
                    cur_src_line = imgData.Scan0.ToInt64 + (nAdj - 1) * scan_width
                    ' Right-aligns the text on the first image row. At width 1920 the row is 5760
                    ' bytes, and a 152-pixel text span starts at byte 5304.
                    orgimageaddr = src_scanwidth - writewidth
                    For m = 0 To nAdj - 1
                        n = 0
                        datBits = New IntPtr(cur_src_line)
                        Do While n < writewidth
                            b = Marshal.ReadByte(datBits, n)
                            g8 = Marshal.ReadByte(datBits, n + 1)
                            r = Marshal.ReadByte(datBits, n + 2)

                            If (b <> 0) OrElse (g8 <> 0) OrElse (r <> 0) Then
                                Marshal.WriteByte(ImageAddr, CInt(orgimageaddr + n), b)     'blue
                                Marshal.WriteByte(ImageAddr, CInt(orgimageaddr + n + 1), r)     'red
                                Marshal.WriteByte(ImageAddr, CInt(orgimageaddr + (n + 2)), g8)  'green
                            End If
                            n += nBytePerPixel
                        Loop
                        orgimageaddr += src_scanwidth
                        cur_src_line -= scan_width
                    Next m
                    retval = True
                Catch ex As Exception
                    retval = False
                Finally
                    m_TimeStampBurnerBGD.UnlockBits(imgData)
                    If Not g Is Nothing Then
                        g.Dispose()
                        g = Nothing
                    End If
                End Try
            End If
        End If
        If (m_bShowCameraName) Then
            strTime = camName
            If Len(strTime) Then
                If Not m_bInitNameBurner Then
                    InitCamNameBurner(Len(strTime))
                End If
                If Not m_bInitNameBurner Then
                    Return False
                End If
                g = System.Drawing.Graphics.FromImage(m_CamNameBurnerBGD)

                nAdj = m_CamNameBurnerBGD.Height
                nHuge = m_CamNameBurnerBGD.Width
                g.FillRectangle(m_BlackBrush, New Rectangle(0, 0, m_CamNameBurnerBGD.Width, m_CamNameBurnerBGD.Height))
                g.DrawString(strTime, m_cFont, m_WhiteBrush, 0, 0)
                Try

                    imgData = m_CamNameBurnerBGD.LockBits(New Rectangle(0, 0, nHuge, nAdj), System.Drawing.Imaging.ImageLockMode.ReadOnly, m_CamNameBurnerBGD.PixelFormat)
                    scan_width = imgData.Stride
                    src_scanwidth = m_ImageWidth * nBytePerPixel
                    cur_src_line = imgData.Scan0.ToInt64 + (nHuge - 1) * 3
                    For m = nHuge - 1 To 0 Step -1
                        datBits = New IntPtr(cur_src_line)
                        n = 0
                        Do While n < nAdj
                            b = Marshal.ReadByte(datBits)
                            g8 = Marshal.ReadByte(datBits + 1)
                            r = Marshal.ReadByte(datBits + 2)

                            If (b <> 0) OrElse (g8 <> 0) OrElse (r <> 0) Then
                                nBlackY = m + 1
                                If (nBlackY Mod 2 = 0) Then
                                    Exit For
                                Else
                                    nBlackY += 1
                                    Exit For
                                End If
                            End If
                            datBits += scan_width
                            n += 1
                        Loop
                        cur_src_line -= 3
                    Next m
                    If nBlackY > 0 Then
                        writewidth = nBlackY * nBytePerPixel
                    Else
                        writewidth = scan_width
                    End If
                    cur_src_line = imgData.Scan0.ToInt64 + (nAdj - 1) * scan_width
                    ' Starts nAdj + 1 rows before the buffer's last row. With 1080 rows and a
                    ' 32-row canvas that is row 1047, and a 160-pixel name on a 1920-pixel image
                    ' starts 880 pixels in.
                    top = src_scanwidth * (m_ImageHeight - 1 - nAdj)
                    orgimageaddr = top + ((m_ImageWidth - nBlackY) >> 1) * 3
                    For m = 0 To nAdj - 1
                        n = 0
                        datBits = New IntPtr(cur_src_line)
                        Do While n < writewidth
                            b = Marshal.ReadByte(datBits, n)
                            g8 = Marshal.ReadByte(datBits, n + 1)
                            r = Marshal.ReadByte(datBits, n + 2)
                            If (b <> 0) OrElse (g8 <> 0) OrElse (r <> 0) Then
                                Marshal.WriteByte(ImageAddr, CInt(orgimageaddr + n), b)     'blue
                                Marshal.WriteByte(ImageAddr, CInt(orgimageaddr + n + 1), r)     'red
                                Marshal.WriteByte(ImageAddr, CInt(orgimageaddr + (n + 2)), g8)  'green
                            End If
                            n += nBytePerPixel
                        Loop
                        orgimageaddr += src_scanwidth
                        cur_src_line -= scan_width
                    Next m
                    retval = True
                Catch ex As Exception
                    retval = False
                Finally
                    m_CamNameBurnerBGD.UnlockBits(imgData)
                End Try
                If Not g Is Nothing Then
                    g.Dispose()
                    g = Nothing
                End If

            End If
        End If
        Return retval
    End Function
    ''' <summary>
    ''' Each tick redraws under the resize lock. When a resize is pending and the aspect ratio is
    ''' enforced, the window height is reset from its width plus the toolbar layout. Setting the
    ''' height raises Resize again, but the next tick finds the height already on target and leaves
    ''' it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not isLoaded Then
            Exit Sub
        End If
        Dim nTargetAspectHeight As Integer
        Dim nTargetAspectWidth As Integer
        SyncLock m_ResizeLock
            If m_bResize Then
                m_bResize = False
                If m_bForceAspectRatio AndAlso m_AspectRatio <> 1.0 Then
                    ' For example, a width of 800 with a ratio of 0.75 gives a picture height of
                    ' 600, to which the box offset, the toolbar height and one pixel are added.
                    nTargetAspectWidth = m_AspectRatio * Me.Width
                    nTargetAspectHeight = nTargetAspectWidth + picZoom.Location.Y + tsPrint.Height + 1
                    If nTargetAspectHeight > 0 AndAlso Me.Height <> nTargetAspectHeight Then
                        Me.Height = nTargetAspectHeight
                    End If
                End If
            End If
            DrawImage()
        End SyncLock
    End Sub
End Class
